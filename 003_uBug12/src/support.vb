' Holds a memory image built from S2 records, plus a splitter for command lines. LinearS2 fills a
' byte buffer with 255. LoadS2 passes each item read from a file to LoadS2Line, which writes the
' record's data bytes at their 24-bit addresses. GetWord and GetWordBlock then read the buffer
' back as words or 256-byte blocks, split into a page number and a 16 KB offset. Parser splits a
' space-separated line into Command and Param when it is constructed.
Option Explicit On

Public Class LinearS2

    Const c1MB As Integer = 1024 * 1024
    ''' <summary>
    ''' Holds c1MB + 1 bytes, indexed 0 through c1MB; 255 marks a byte that no record has written.
    ''' </summary>
    Public S2Data(c1MB) As Byte
    Dim BlockCountInt(4096) As Short
    Public BlockCount As Integer

    Public Event LineLoaded(ByVal Source As LinearS2)
    Public Structure WordToProgramType
        Dim Programmable As Boolean
        Dim Addresss As Integer
        Dim PPage As Byte
        Dim Data0 As Byte
        Dim Data1 As Byte
    End Structure

    Public Structure WordBlockType
        Dim Programmable As Boolean
        Dim Data() As Byte
        Dim StartAddress As Integer
        Dim PPage As Byte
        Dim ByteCount As Integer
    End Structure


    Public Sub New()
        Dim i As Integer
        For i = 0 To c1MB
            S2Data(i) = 255
        Next
    End Sub
    Public Function LoadS2Line(ByVal S2LineData As String)
        Dim AddressWidth As Integer
        Dim Address As Integer
        Dim i As Integer
        If Mid(S2LineData, 1, 2) = "S2" Then
            ' The two characters after "S2" hold the record's byte count, which covers the three
            ' address bytes, the data and the checksum.
            AddressWidth = VelreLinMath.HexToInt(Mid(S2LineData, 3, 2))
            Address = VelreLinMath.HexToInt(Mid(S2LineData, 5, 6))
            ' Data starts at character 11; with a count of 20 the loop ends at 42 and reads
            ' characters 11 to 42, which are the 16 data bytes, leaving the checksum unread.
            For i = 11 To (AddressWidth + 1) * 2 Step 2
                ' An address outside the buffer ends the record instead of raising an index error.
                If Address < 0 OrElse Address > S2Data.GetUpperBound(0) Then
                    Exit For
                End If
                S2Data(Address) = CType(VelreLinMath.HexToInt(Mid(S2LineData, i, 2)), Byte)
                Address = Address + 1
            Next
        End If
    End Function
    Public Function LoadS2(ByVal S2Filename As String)
        Dim Filehandle As Integer
        Dim strBuffer As String
        Try
            Filehandle = FreeFile()
            FileOpen(Filehandle, S2Filename, OpenMode.Input)
            Do Until EOF(Filehandle)
                Input(Filehandle, strBuffer)
                LoadS2Line(strBuffer)
                ' Raised once per item after it is stored, so listeners can track progress.
                RaiseEvent LineLoaded(Me)
            Loop
        Catch
            Throw
        Finally
            FileClose(Filehandle)
        End Try
    End Function
    Public Function GetWord(ByVal LinearS2Address As Integer) As WordToProgramType

        GetWord.Programmable = False
        ' Odd addresses, and words whose two bytes are both 255, come back with Programmable
        ' False.
        If LinearS2Address Mod 2 = 0 Then
            If S2Data(LinearS2Address) <> 255 Or S2Data(LinearS2Address + 1) <> 255 Then
                GetWord.Programmable = True
                GetWord.Data0 = S2Data(LinearS2Address)
                GetWord.Data1 = S2Data(LinearS2Address + 1)
                ' Address &H1C002 gives PPage 7 and Addresss 2.
                GetWord.PPage = CType(LinearS2Address \ &H4000, Byte)
                GetWord.Addresss = LinearS2Address Mod &H4000
            End If
        End If
    End Function
    Public Function GetWordBlock(ByVal LinearS2Address As Integer) As WordBlockType
        Dim i As Integer
        Dim FF(256) As Byte
        GetWordBlock.Programmable = False
        ' An address that is not a multiple of 256 returns a block with Programmable False and no
        ' Data.
        If LinearS2Address Mod 256 = 0 Then
            For i = 0 To 255
                If S2Data(LinearS2Address + i) <> 255 Then
                    GetWordBlock.Programmable = True
                    ' Setting i to 255 makes this the last pass, so the scan ends at the first
                    ' written byte.
                    i = 255
                End If
            Next
            If GetWordBlock.Programmable = True Then
                For i = 0 To 255
                    FF(i) = S2Data(LinearS2Address + i)
                Next
                GetWordBlock.ByteCount = 255
                GetWordBlock.PPage = CType(LinearS2Address \ &H4000, Byte)
                GetWordBlock.StartAddress = LinearS2Address Mod &H4000
                GetWordBlock.Data = FF
            End If
        End If
    End Function
End Class
Public Class Parser
    Public Command As String
    Public Param(10) As String
    Public ParamCount As Integer

    Public Sub New(ByVal data As String)
        Parse(data)
    End Sub
    Private Sub Parse(ByVal data As String)
        Dim i As Integer
        Dim Saw_space As Boolean = False
        Dim j As Integer

        ' Each run of spaces moves to the next field only once; a leading space leaves Param(0)
        ' empty, and characters past the eleventh field are dropped.
        For i = 1 To data.Length
            If Mid(data, i, 1) = " " Then
                If Not Saw_space Then
                    j = j + 1
                End If
                Saw_space = True
            Else
                If j <= Param.GetUpperBound(0) Then
                    Param(j) = Param(j) & Mid(data, i, 1)
                End If
                Saw_space = False
            End If
        Next
        If j > Param.GetUpperBound(0) Then
            j = Param.GetUpperBound(0)
        End If
        ' ParamCount is the index of the last field, so "SET  A 5" gives Command "SET", Param(2)
        ' "5" and ParamCount 2.
        ParamCount = j
        For i = 0 To j
            Param(i) = LTrim(RTrim(Param(i)))
        Next i
        Command = Param(0)
    End Sub
End Class
