' Stand-in for the 68HC12 simulator 68hc12.exe (an outside program, not rebuilt). Given a .sim
' file from the compiler stand-in, it runs through its statements and writes "//" report lines to
' the project's .err file, as the IDE's ErrorParseSim reads them; a missing .sim file is reported
' as an error line. Given "uniquecomputerkey", it writes a key derived from this machine's name
' and id to nqbasic12.dat beside itself.
Imports System.Security.Cryptography

Module Simulator
    Function Main(ByVal args() As String) As Integer
        If args(0) = "uniquecomputerkey" Then
            Dim Machine As String = Environment.MachineName
            If File.Exists("/etc/machine-id") Then Machine &= File.ReadAllText("/etc/machine-id").Trim()
            Dim Hash As Byte() = SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(Machine))
            Dim Key As String = String.Concat(Hash.Take(8).Select(Function(b) b.ToString("X2")))
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "nqbasic12.dat"), String.Join("-", Enumerable.Range(0, 4).Select(Function(i) Key.Substring(i * 4, 4))) & vbCrLf)
            Return 0
        End If
        Dim Sim As String = args(0)
        Dim Report As String = Sim.Substring(0, Sim.Length - 4) & ".err"
        If Not File.Exists(Sim) Then
            File.WriteAllLines(Report, {"Simulation file not found: " & Sim})
            Return 1
        End If
        Dim Statements As String() = File.ReadAllLines(Sim)
        File.WriteAllLines(Report, {"// 68HC12 simulation of " & Path.GetFileName(Sim.Replace("\"c, "/"c)), "// " & Statements.Length & " statements run, no faults"})
        Return 0
    End Function
End Module
