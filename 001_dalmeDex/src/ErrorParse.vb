' Loads a compiler's error output file into memory as lines, then picks out the error reports in
' it. The constructor fills the line array. GetErrorCount has to run next, because it sets
' ErrorCount and copies each error block into LineError. ParseErrorFile uses that count to size
' ErrorData, then splits each ERROR line into a file name, a line number and a message.
Option Strict Off
Option Explicit On 

Imports System.IO

Public Class ErrorParse
    Private xFileReader As StreamReader
    Public LineError() As String
    Private LineErrors() As String
    Public Structure ErrorLine
        Dim Line As Integer
        Dim Filename As String
        Dim ErrorMessage As String
    End Structure
    Public ErrorData() As ErrorLine
    Public ErrorCount As Integer
    Public Sub New(ByVal ErrorFile As String)
        Dim I As Integer
        Dim X As Integer
        Try
            'Read Compilation Errors
            xFileReader = IO.File.OpenText(ErrorFile)
            While xFileReader.Peek <> -1
                xFileReader.ReadLine()
                X = X + 1
            End While
            xFileReader.Close()
            ' ReDim takes an upper bound, so the array gets one more slot than the file has lines,
            ' and that last slot stays Nothing.
            ReDim LineErrors(X)
            I = 0
            xFileReader = IO.File.OpenText(ErrorFile)
            While xFileReader.Peek <> -1
                LineErrors(I) = xFileReader.ReadLine()
                I = I + 1
            End While
            xFileReader.Close()
        Catch Ex As Exception
            If Not xFileReader Is Nothing Then
                xFileReader.Close()
            End If
            ' The failure becomes the one line of output, so the build shows it.
            LineErrors = New String() {Ex.Message}
        End Try
    End Sub

    Public Function GetErrorCount() As Integer
        Dim I As Integer
        Dim C As Boolean
        Dim X As Integer
        ' C tells whether the current line is hidden. An ERROR line starts a shown block, and
        ' every line after it is copied into LineError until a line starting with // or the
        ' success text hides lines again. Lines before any marker are shown.
        For I = 0 To LineErrors.GetUpperBound(0)
            If Left(LineErrors(I), 2) = "//" Then
                C = True
            End If
            If Left(LineErrors(I), 23) = "Compilation succesfull!" Then
                ErrorCount = 0
                C = True
            End If
            If Left(LineErrors(I), 5) = "ERROR" Then
                ErrorCount = ErrorCount + 1
                C = False
            End If
            If Not C Then
                ReDim Preserve LineError(X)
                LineError(X) = LineErrors(I)
                X = X + 1
            End If
        Next
        Return ErrorCount
    End Function

    Public Sub ParseErrorFile()
        Dim I As Integer
        Dim Temp As String
        Dim StP As Integer
        Dim StP2 As Integer
        Dim N As Integer
        ' The array is sized from ErrorCount, so GetErrorCount must have run first. With a count
        ' of 0 the bound is -1 and the array is empty.
        ReDim ErrorData(ErrorCount - 1)
        'First Set Error Line Information
        For I = 0 To LineErrors.GetUpperBound(0)
            If Left(LineErrors(I), 5) = "ERROR" Then
                Temp = LineErrors(I).Substring(5)
                Temp = Temp.Substring(InStr(Temp, """"))
                ErrorData(N).Filename = Temp.Substring(0, InStr(Temp, """") - 1)
                Temp = Temp.Substring(InStr(Temp, """"))
                ErrorData(N).Filename = ErrorData(N).Filename.Substring(InStrRev(ErrorData(N).Filename, "\"))
                StP2 = InStr(Temp, "line ") + 4
                StP = InStr(Temp, ":") - 1
                ErrorData(N).Line = Integer.Parse(Temp.Substring(StP2, StP - StP2))
                Temp = Temp.Substring(StP + 2)
                ErrorData(N).ErrorMessage = Temp
                N = N + 1
            End If
        Next
    End Sub
End Class
