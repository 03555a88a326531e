' Typed list of File objects whose ID values track their positions: adding stamps the next free
' index, and removing or inserting renumbers every entry from its current place in the list.
Option Explicit On
Option Strict On

Public Class Files
    Inherits CollectionBase

    Public Function IndexOf(ByVal afile As File) As Integer
        Return (List.IndexOf(afile))
    End Function

    ''' <summary>
    ''' Scans the whole list without stopping, so with duplicate names the index of the last match
    ''' wins; gives -1 when nothing matches.
    ''' </summary>
    Public Function IndexOfFilenamed(ByVal Filename As String) As Integer
        IndexOfFilenamed = -1
        For Each File As File In List
            If File.Name = Filename Then
                IndexOfFilenamed = List.IndexOf(File)
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns Nothing when no name matches, and the last match when several do.
    ''' </summary>
    Public Function Filenamed(ByVal Filename As String) As File
        For Each File As File In List
            If File.Name = Filename Then
                Filenamed = File
            End If
        Next
    End Function

    Public Sub Add(ByVal afile As File)
        ' The count before adding is the new entry's index, e.g. a third file gets ID 2.
        afile.ID = List.Count
        List.Add(afile)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' An index outside 0 to Count-1 is ignored without raising.
        If index > Count - 1 Or index < 0 Then
        Else
            List.RemoveAt(index)
            For Each File As File In List
                File.ID = List.IndexOf(File)
            Next
        End If
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal aFile As File)
        ' Every entry after the insertion point shifts up by one, so all IDs are recomputed.
        List.Insert(index, aFile)
        For Each File As File In List
            File.ID = List.IndexOf(File)
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As File
        Get
            Return CType(List.Item(index), File)
        End Get
    End Property

    Public Property EditFile(ByVal index As Integer) As File
        Get
            Return CType(List.Item(index), File)
        End Get
        Set(ByVal Value As File)
            List.Item(index) = Value
        End Set
    End Property
End Class
