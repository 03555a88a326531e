' Holds a 1 MB image of S-record data that is filled from S2 lines. It hands the image out as
' words or 256-byte blocks, each tagged with a 16 KB page number and an offset within that page.
' The constructor marks every byte &HFF. LoadS2 then reads a file line by line through LoadS2Line
' and raises LineLoaded after each line. GetWord and GetWordBlock report only regions that hold at
' least one byte other than &HFF.
Imports System.IO
Public Class LinearS2

#Region "Public Structures Definition"
    Public Structure WordToProgramType
        Public Programmable As Boolean
        Public Addresss As Integer
        Public PPage As Byte
        Public Data0 As Byte
        Public Data1 As Byte
    End Structure
    Public Structure WordBlockType
        Public Programmable As Boolean
        Public Data() As Byte
        Public StartAddress As Integer
        Public PPage As Byte
        Public ByteCount As Integer
    End Structure
#End Region

    Const c1MB As Integer = 1048576
    ''' <summary>
    ''' Indexed directly by the 24-bit S2 address, and &amp;HFF marks a byte that no S2 line has
    ''' written.
    ''' </summary>
    Public S2Data(c1MB) As Byte
    Public BlockCount As Integer 'Number of 64K Blocks
    Private BlockCountInt(c1MB / 256) As Short         'Array to track line count for each block
    Public Event LineLoaded(ByVal Source As LinearS2)

    Public Sub New()
        Dim Cnt As Integer
        'Initialize data block to not loaded
        For Cnt = 0 To c1MB
            S2Data(Cnt) = &HFF
        Next
    End Sub
    ''' <summary>
    ''' Lines that do not start with S2 are ignored. The count field covers the three address bytes,
    ''' the data and the checksum, so the loop stops before the checksum: with count &amp;H14 (20),
    ''' Cnt runs 11, 13 ... 41 and stores 16 data bytes.
    ''' </summary>
    Public Function LoadS2Line(ByVal S2LineData As String)
        Dim Count, StartAdd, ByteCount, Cnt As Integer
        Dim ReturnValue As Object
        If Mid(S2LineData, 1, 2) = "S2" Then    'For S2 line, load it
            ByteCount = HexToInt(Mid(S2LineData, 3, 2))
            ' The address is used unchanged as an array index, so the address plus the data length
            ' must stay within S2Data.
            StartAdd = HexToInt(Mid(S2LineData, 5, 6))
            For Cnt = 11 To (ByteCount + 1) * 2 Step 2
                S2Data(StartAdd) = HexToInt(Mid(S2LineData, Cnt, 2))
                StartAdd = StartAdd + 1
            Next Cnt
        End If
        Return ReturnValue
    End Function
    Public Function LoadS2(ByVal S2Filename As String)
        Dim S2Line As String     'S2 Line for import
        Dim Temp
        Dim Count As Integer
        Dim ReturnValue As Object
        Try
            Count = FreeFile()                'Load S2 File
            FileOpen(Count, S2Filename, OpenMode.Input)
            Do While Not EOF(Count)
                ' S-record lines hold no commas, so each Input call yields one whole line.
                Input(Count, S2Line)
                LoadS2Line(S2Line)
                RaiseEvent LineLoaded(Me)
            Loop
        Catch
            ' The exception is rethrown only after Finally has closed the file.
            Throw
        Finally
            FileClose(Count)
        End Try
        Return ReturnValue
    End Function
    Public Function GetWord(ByVal LinearS2Address As Integer) As WordToProgramType
        Dim CurrentWord As WordToProgramType
        CurrentWord.Programmable = False
        ' An odd address returns a word with Programmable left False.
        If LinearS2Address Mod 2 = 0 Then
            If S2Data(LinearS2Address) <> &HFF Or S2Data(LinearS2Address + 1) <> &HFF Then
                CurrentWord.Programmable = True
                CurrentWord.Data0 = S2Data(LinearS2Address)
                CurrentWord.Data1 = S2Data(LinearS2Address + 1)
                ' Pages are 16 KB, so address &H4A002 gives PPage &H12 and Addresss &H2002.
                CurrentWord.PPage = CByte(LinearS2Address \ 16384)
                CurrentWord.Addresss = LinearS2Address Mod 16384
            End If
        End If
        Return (CurrentWord)
    End Function
    Public Function GetWordBlock(ByVal LinearS2Address As Integer) As WordBlockType
        Dim CurrentPage(256) As Byte
        Dim Cnt As Integer
        Dim CurrentBlock As WordBlockType
        CurrentBlock.Programmable = False
        ' Only 256-aligned addresses are examined; any other address returns Programmable False
        ' with no Data.
        If LinearS2Address Mod 256 = 0 Then
            For Cnt = 0 To 255
                If S2Data(LinearS2Address + Cnt) <> &HFF Then
                    CurrentBlock.Programmable = True
                    ' Setting Cnt to 255 ends the scan right after the first byte that is not
                    ' &HFF.
                    Cnt = 255
                End If
            Next
            If CurrentBlock.Programmable Then
                For Cnt = 0 To 255
                    CurrentPage(Cnt) = S2Data(LinearS2Address + Cnt)
                Next Cnt
                CurrentBlock.ByteCount = 255
                ' For example, &H7C100 gives PPage &H1F and StartAddress &H100.
                CurrentBlock.PPage = CByte(LinearS2Address \ 16384)
                CurrentBlock.StartAddress = LinearS2Address Mod 16384
                CurrentBlock.Data = CurrentPage
            End If
        End If
        Return (CurrentBlock)
    End Function
End Class
