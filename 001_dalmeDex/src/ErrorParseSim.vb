' Loads a compiler output file as lines and keeps each non-blank line that does not start with //
' as an error line, counting these lines in ErrorCount. The constructor reads the file and calls
' Parse. If reading fails, it parses the exception message as the only line.
Option Strict Off
Option Explicit On 

Imports System.IO

Public Class ErrorParseSim
    Private xFileReader As StreamReader
    Public LineError() As String
    Private LineErrors() As String
    Public ErrorCount As Integer
    Public Sub New(ByVal ErrorFile As String)
        Dim I As Integer
        Dim X As Integer
        Try
        xFileReader = IO.File.OpenText(ErrorFile)
        While xFileReader.Peek <> -1
            xFileReader.ReadLine()
            X = X + 1
        End While
        xFileReader.Close()
        ReDim LineErrors(X)
        I = 0
        xFileReader = IO.File.OpenText(ErrorFile)
        While xFileReader.Peek <> -1
            LineErrors(I) = xFileReader.ReadLine()
            I = I + 1
        End While
        xFileReader.Close()
        Parse()
        Catch Ex As Exception
            If Not xFileReader Is Nothing Then
                xFileReader.Close()
            End If
            ' The failure is reported as the one error line.
            LineErrors = New String() {Ex.Message}
            Parse()
        End Try
    End Sub
    Private Sub Parse()
        Dim I As Integer
        Dim X As Integer
        For I = 0 To LineErrors.GetUpperBound(0)
            If Left(LineErrors(I), 2) <> "//" Then
                ' Blank lines are skipped. So is the extra Nothing slot at the end of LineErrors,
                ' since Trim of Nothing gives an empty string.
                If Trim(LineErrors(I)) <> "" Then
                    ' LineError stays Nothing when no line passes, and ErrorCount then stays 0.
                    ReDim Preserve LineError(X)
                    LineError(X) = LineErrors(I)
                    X = X + 1
                    ErrorCount = ErrorCount + 1
                End If
            End If
        Next
    End Sub
End Class
