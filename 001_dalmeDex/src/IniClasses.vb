''' <summary>
''' Holds the contents of an INI file in memory as a flat list of section, key and value records,
''' and reads and writes them as text. LoadIniFile replaces IniData with a new list and passes each
''' line to IniParse, which remembers the last section header and records each assignment as a
''' string key (quoted value) or an integer key. GetKey, SetKey and DelKey find records by matching
''' section, key name and key type together. SaveIniFile sorts the list by section and then by key,
''' so each section header is written once, and rewrites the file from scratch.
''' </summary>
Public Class IniDataList
    Inherits System.Collections.CollectionBase
    Sub New()
        ' constructor
    End Sub

    Public Sub Add(ByVal aKey As IniKey)
        List.Add(aKey)
    End Sub
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index, including any index on an empty list, is ignored without raising
        ' an error.
        If index > Count - 1 Or index < 0 Then
            Exit Sub
        Else
            List.RemoveAt(index)
        End If
    End Sub
    Default Public Property Item(ByVal index As Integer) As IniKey
        Get
            Item = CType(List(index), IniKey)
        End Get
        Set(ByVal Value As IniKey)
            List(index) = Value
        End Set
    End Property

    Function IndexOf(ByVal aKey As IniKey) As Integer
        IndexOf = List.IndexOf(aKey)
    End Function

    ''' <summary>
    ''' Bubble sort by Section, then by Key within a section, over Count-1 passes, so a list of zero
    ''' or one item is left as it is; for example (b,x),(a,y) swap because b &gt; a.
    ''' </summary>
    Sub Sort()
        Dim i As Integer
        Dim j As Integer
        Dim p0 As IniKey
        Dim p1 As IniKey

        For j = 0 To List.Count - 2
            For i = 0 To List.Count - 2
                p0 = List.Item(i)
                p1 = List.Item(i + 1)
                If p0.Section > p1.Section Then
                    ' Swap in place: removing i shifts p1 down to i, inserting p1 gives p1,p1, and
                    ' the second remove and insert turns that into p1,p0.
                    List.RemoveAt(i)
                    List.Insert(i, p1)
                    List.RemoveAt(i + 1)
                    List.Insert(i + 1, p0)
                ElseIf p0.Section = p1.Section Then
                    If p0.Key > p1.Key Then
                        List.RemoveAt(i)
                        List.Insert(i, p1)
                        List.RemoveAt(i + 1)
                        List.Insert(i + 1, p0)
                    End If
                End If
            Next
        Next
    End Sub
End Class
Public Class IniKey

    Private sSection As String
    Private sKey As String
    ''' <summary>
    ''' Holds the enum's number, 1 for string keys and 2 for integer keys; KeyType converts it back.
    ''' </summary>
    Private iKeyType As Integer
    Private sValue As String

    Enum KeyTypeEnum
        KeyString = 1
        KeyInteger = 2
    End Enum


    Public Sub New()
        ' constructor
    End Sub
    Public Sub New(ByVal Key As String, ByVal Section As String, ByVal sKeytype As KeyTypeEnum)
        sKey = Key
        sSection = Section
        iKeyType = sKeytype
    End Sub
    Public Sub New(ByVal Key As String, ByVal Section As String, ByVal sKeytype As KeyTypeEnum, ByVal Value As String)
        sKey = Key
        sSection = Section
        iKeyType = sKeytype
        sValue = Value
    End Sub

    Public Property Section() As String
        Get
            Section = sSection
        End Get
        Set(ByVal Value As String)
            sSection = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Key = sKey
        End Get
        Set(ByVal Value As String)
            sKey = Value
        End Set
    End Property
    Public Property KeyType() As KeyTypeEnum
        Get
            KeyType = CType(iKeyType, KeyTypeEnum)
        End Get
        Set(ByVal Value As KeyTypeEnum)
            iKeyType = Value
        End Set
    End Property
    Public Property Value() As String
        Get
            Value = sValue
        End Get
        Set(ByVal Value As String)
            sValue = Value
        End Set
    End Property
    Sub DebugPrint()

    End Sub

End Class

Public Class IniFileHandler

    Private sFilename As String

    Private xFile As System.IO.File

    Private CurrentSection As String
    Private KeyIndex As Integer

    ''' <summary>
    ''' LoadIniFile replaces this list, so a list passed to the second constructor is discarded when
    ''' a file is loaded.
    ''' </summary>
    Public IniData As New IniDataList

    Public Sub New()
        ' constructor
    End Sub
    Public Sub New(ByVal xIniData As IniDataList)
        ' constructor
        IniData = xIniData
    End Sub

    Public Sub LoadIniFile(ByVal Filename As String)
        Dim line As String
        Try
            ' A reload starts from an empty list, but CurrentSection keeps its old value, so keys
            ' that come before the first header get the last section seen.
            IniData = New IniDataList
            Using sr As System.IO.StreamReader = System.IO.File.OpenText(Filename)
                Do While sr.Peek() <> -1
                    line = sr.ReadLine()
                    IniParse(line)
                    Console.WriteLine(line)
                Loop
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub SaveIniFile(ByVal Filename As String)
        ' make sure the data is sorted...
        IniData.Sort()
        Dim OldSection As String

        Try
            ' The file is deleted and then opened for append, so it is always written fresh.
            System.IO.File.Delete(Filename)
            ' Create the StreamWriter object, sw in append mode.
            Dim sw As System.IO.StreamWriter = System.IO.File.AppendText(Filename)
            ' Cycle through the collection and write it to disk  
            Dim ini1 As IniKey
            For Each ini1 In IniData
                ' OldSection starts as Nothing, which VB compares as equal to an empty string, so
                ' keys with an empty section get no header; every change of section writes a blank
                ' line and then [Section].
                If OldSection <> ini1.Section Then
                    sw.WriteLine(vbCrLf & "[" & ini1.Section & "]")
                    OldSection = ini1.Section
                End If
                If OldSection = ini1.Section Then
                    ' Quotes mark string keys, which is how IniParse tells the two types apart on
                    ' reload: name = "abc" against size = 10.
                    If ini1.KeyType = IniKey.KeyTypeEnum.KeyString Then
                        sw.WriteLine(ini1.Key & " = " & ControlChars.Quote & ini1.Value & ControlChars.Quote)
                    Else
                        sw.WriteLine(ini1.Key & " = " & ini1.Value)
                    End If
                End If
            Next ini1
            ' Close the stream and dispose of the StreamWriter object.
            sw.Flush()
            sw.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of the first match; if nothing matches, the function ends without a Return
    ''' and yields Nothing.
    ''' </summary>
    Public Function GetKey(ByVal Key As IniKey) As String
        ' find the requested key and return the value
        Dim ini2 As New IniKey
        For Each ini2 In IniData
            ' find the first match
            If ini2.Section = Key.Section And ini2.Key = Key.Key _
                        And ini2.KeyType = Key.KeyType Then
                Return ini2.Value()
            End If
        Next

    End Function

    ''' <summary>
    ''' Only the first match is updated; with no match nothing is added and the result is False.
    ''' </summary>
    Public Function SetKey(ByVal Key As IniKey) As Boolean
        ' update an existing key
        Dim ini2 As New IniKey
        For Each ini2 In IniData
            ' find the first match
            If ini2.Section = Key.Section And ini2.Key = Key.Key _
                        And ini2.KeyType = Key.KeyType Then
                ini2.Value = Key.Value
                Return True
            End If
        Next

    End Function

    ''' <summary>
    ''' Nothing checks for an existing match, so duplicates can be added, and GetKey and SetKey then
    ''' see only the first of them.
    ''' </summary>
    Public Function NewKey(ByVal Key As IniKey) As Boolean
        ' we simply add the key
        IniData.Add(Key)
        Return True
    End Function

    Public Function DelKey(ByVal Key As IniKey) As Boolean
        Dim ini2 As New IniKey
        Dim found As Boolean = False
        Dim index As Integer = -1
        ' The loop continues after a match, so index ends at the last matching record, and only
        ' that one is removed.
        For Each ini2 In IniData
            If ini2.Section = Key.Section And ini2.Key = Key.Key _
                 And ini2.KeyType = Key.KeyType Then
                index = IniData.IndexOf(ini2)
                found = True
            End If
        Next
        If index > -1 Then
            IniData.Remove(index)
        End If
        Return found
    End Function

    Public Property Filename() As String
        Get
            Filename = sFilename
        End Get
        Set(ByVal Value As String)
            sFilename = Value
        End Set
    End Property

    ''' <summary>
    ''' A line starting with [ sets CurrentSection to the text before the last ]; lines with no '=',
    ''' or with '=' first, are skipped.
    ''' </summary>
    Private Sub IniParse(ByVal Line As String)
        Dim Ini As IniKey
        Line = Trim(Line)
        If Line = "" Then
            Exit Sub
        End If
        ' really just get the key and put it together...
        If Line(0) = "[" Then
            ' then this is the section of the file
            CurrentSection = Line.Substring(1, Line.LastIndexOf("]") - 1)
        ElseIf Line.IndexOf("=") > 0 Then
            ' Any double quote makes a string key whose value is the text between the first and
            ' last quotes, e.g. title = "a b" gives a b.
            If Line.IndexOf(ControlChars.Quote) > -1 Then
                ' this is a string key.
                Ini = New IniKey
                Ini.Section = CurrentSection
                Ini.KeyType = IniKey.KeyTypeEnum.KeyString
                Ini.Key = Trim(Line.Substring(0, Line.IndexOf("=")))
                Ini.Value = Trim(Line.Substring(Line.IndexOf(ControlChars.Quote) + 1, Line.LastIndexOf(ControlChars.Quote) - Line.IndexOf(ControlChars.Quote) - 1))
                IniData.Add(Ini)
            Else
                ' this is an Integer key
                Ini = New IniKey
                Ini.Section = CurrentSection
                Ini.KeyType = IniKey.KeyTypeEnum.KeyInteger
                Ini.Key = Trim(Line.Substring(0, Line.IndexOf("=")))
                ' The text after the first '=' is stored as it is, without checking that it is a
                ' number.
                Ini.Value = Trim(Line.Substring(Line.IndexOf("=") + 1))
                IniData.Add(Ini)
            End If
        End If
    End Sub
End Class
