' Stand-in for the nqBASIC compiler nqbasic12.exe (an outside program, not rebuilt): given a
' project file, it checks each source line's brackets and writes <project>.err as the IDE's
' ErrorParse reads it; a clean project also gets <project>.sim (its statements, for the simulator
' stand-in) and <project>.S2 (S2 records of those statements at the fixed page, linear &HFC000).
Module Compiler
    Function Main(ByVal args() As String) As Integer
        Dim Project As String = args(0)
        Dim Folder As String = Project.Substring(0, Project.LastIndexOfAny({"\"c, "/"c}) + 1)
        Dim Base As String = Project.Substring(0, Project.Length - 4)
        Dim Errors As New List(Of String)
        Dim Statements As New List(Of String)
        For Each Source As String In SourceFiles(Project)
            ' Errors name the file as the IDE does, with backslashes.
            Dim Name As String = (Folder & Source).Replace("/"c, "\"c)
            Dim Found As String = Folder & Source
            If Not File.Exists(Found) Then Found = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "include", Source)
            If Not File.Exists(Found) Then
                Errors.Add("ERROR """ & Name & """ line 1: source file not found")
                Continue For
            End If
            Dim Lines As String() = File.ReadAllLines(Found)
            For i As Integer = 0 To Lines.Length - 1
                Dim Code As String = WithoutComment(Lines(i))
                If Not Balanced(Code) Then Errors.Add("ERROR """ & Name & """ line " & (i + 1) & ": brackets do not balance")
                If Code.Trim() <> "" Then Statements.Add(Source & ":" & (i + 1) & ": " & Code.Trim())
            Next
        Next
        If Errors.Count > 0 Then
            File.WriteAllLines(Base & ".err", Errors)
            Return 1
        End If
        File.WriteAllLines(Base & ".err", {"Compilation succesfull!"})
        File.WriteAllLines(Base & ".sim", Statements)
        File.WriteAllLines(Base & ".S2", S2Records(Text.Encoding.ASCII.GetBytes(String.Join(vbLf, Statements)), &HFC000))
        Return 0
    End Function

    ''' <summary>The values of the [source] section, in file order.</summary>
    Function SourceFiles(ByVal Project As String) As List(Of String)
        Dim Files As New List(Of String)
        Dim Section As String = ""
        For Each Line As String In File.ReadAllLines(Project)
            Line = Line.Trim()
            If Line.StartsWith("[") Then
                Section = Line.Trim("["c, "]"c).ToLower()
            ElseIf Section = "source" AndAlso Line.Contains("=") Then
                Files.Add(Line.Substring(Line.IndexOf("="c) + 1).Trim().Trim(""""c))
            End If
        Next
        Return Files
    End Function

    ''' <summary>The line up to a // that is not inside a string.</summary>
    Function WithoutComment(ByVal Line As String) As String
        Dim InString As Boolean = False
        For i As Integer = 0 To Line.Length - 2
            If Line(i) = """"c Then InString = Not InString
            If Not InString AndAlso Line(i) = "/"c AndAlso Line(i + 1) = "/"c Then Return Line.Substring(0, i)
        Next
        Return Line
    End Function

    ''' <summary>True when no ")" comes before its "(" and every "(" is closed, strings aside.</summary>
    Function Balanced(ByVal Code As String) As Boolean
        Dim Depth As Integer = 0
        Dim InString As Boolean = False
        For Each c As Char In Code
            If c = """"c Then InString = Not InString
            If InString Then Continue For
            If c = "("c Then Depth += 1
            If c = ")"c Then Depth -= 1
            If Depth < 0 Then Return False
        Next
        Return Depth = 0
    End Function

    ''' <summary>S2 records of 16 bytes each from Address, then an S8 end record.</summary>
    Function S2Records(ByVal Data As Byte(), ByVal Address As Integer) As List(Of String)
        Dim Records As New List(Of String)
        For Start As Integer = 0 To Data.Length - 1 Step 16
            Dim Part As Byte() = Data.Skip(Start).Take(16).ToArray()
            Records.Add(Record("S2", Address + Start, Part))
        Next
        Records.Add(Record("S8", Address, New Byte() {}))
        Return Records
    End Function

    Function Record(ByVal Type As String, ByVal Address As Integer, ByVal Data As Byte()) As String
        Dim Body As New List(Of Byte) From {CByte(4 + Data.Length), CByte(Address >> 16 And &HFF), CByte(Address >> 8 And &HFF), CByte(Address And &HFF)}
        Body.AddRange(Data)
        Body.Add(CByte(Not Body.Sum(Function(b) CInt(b)) And &HFF))
        Return Type & String.Concat(Body.Select(Function(b) b.ToString("X2")))
    End Function
End Module
