' Represents a project as a name, a target device and an ordered list of source files, loaded from
' and saved to an INI file through IniFileHandler. The project folder is pushed onto each file so
' that File can check its own location. File positions in Files become the numbered file keys of
' the source section, and those keys are read back into the same order. Renaming and adding,
' removing or moving files set isDirty; OpenProject and SaveProject clear it.
Option Explicit On
Option Strict On

Public Class Project
    Private sName As String
    Private sPath As String
    Private sFileName As String
    ''' <summary>
    ''' Updated only by the AddFile and RemoveFile methods, not by changes made straight through
    ''' FilesList.
    ''' </summary>
    Private iFileCount As Integer
    Private sDevice As String
    Private sOutputType As String
    Private fFiles As New Files
    Public isDirty As Boolean

    ' Events
    Public Event NameChanged(ByVal sender As Object)

    Sub New()
    End Sub

    Sub New(ByVal FileName As String, ByVal FilePath As String)
        sPath = FilePath
        sFileName = FileName
    End Sub


    Public Property Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Value As String)
            sName = Value
            isDirty = True
            ' Only this setter raises the event; OpenProject assigns sName directly, so loading
            ' does not fire it.
            RaiseEvent NameChanged(Me)
        End Set
    End Property

    Public ReadOnly Property FileCount() As Integer
        Get
            Return iFileCount
        End Get
    End Property

    Public Property FileName() As String
        Get
            Return sFileName
        End Get
        Set(ByVal Value As String)
            sFileName = Value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return sPath
        End Get
        Set(ByVal Value As String)
            ' Setting the folder also rewrites the folder of every file already in the list.
            sPath = Value
            For Each File As File In fFiles
                File.Path = Value
            Next
        End Set
    End Property

    Public ReadOnly Property FilesList() As Files
        Get
            Return fFiles
        End Get
    End Property

    Public Property Device() As String
        Get
            Return sDevice
        End Get
        Set(ByVal Value As String)
            sDevice = Value
        End Set
    End Property

    Public Sub OpenProject(ByVal FileNameWithPath As String)
        Dim ini As New IniFileHandler
        ' Splits at the last backslash: for C:\work\demo.prj the name becomes demo.prj and the
        ' folder C:\work\ keeps its trailing backslash, which File needs for its path joins.
        sFileName = Microsoft.VisualBasic.Right$(FileNameWithPath, Len(FileNameWithPath) - InStrRev(FileNameWithPath, "\"))
        sPath = Strings.Left(FileNameWithPath, InStrRev(FileNameWithPath, "\"))
        Path = sPath

        ini.LoadIniFile(FileNameWithPath)
        FilesList.Clear()
        ' !!!! Loose all files when loading another project

        For Each Pair As IniKey In ini.IniData
            If Pair.Section = "source" Then
                If Strings.Left(Pair.Key, 4) = "file" Then
                    ' Each source key starting with file becomes a file, taken in the order
                    ' IniData yields them; the number in the key is not kept, because Add numbers
                    ' from zero.
                    AddFile(New File(Pair.Value, sPath))
                End If
            End If

            If Pair.Section = "target" Then
                If Pair.Key = "device" Then
                    sDevice = Pair.Value
                End If

            End If

            If Pair.Section = "project" Then
                If Pair.Key = "projectname" Then
                    sName = Pair.Value
                End If
            End If

        Next
        ' Cleared last because AddFile marks the project dirty for every loaded file.
        isDirty = False
    End Sub

    ''' <summary>
    ''' Writes the same content as SaveProject to another location, but keeps the stored file name
    ''' and folder and leaves isDirty unchanged.
    ''' </summary>
    Public Sub SaveProjectAs(ByVal FileNameWithPath As String)
        Dim il As New IniDataList
        il.Add(New IniKey("projectname", "project", IniKey.KeyTypeEnum.KeyString, sName))
        ' Write target section
        il.Add(New IniKey("device", "target", IniKey.KeyTypeEnum.KeyString, sDevice))


        For Each File As File In fFiles
            ' Keys come from positions, giving file0, file1 and so on, so OpenProject rebuilds the
            ' same order.
            il.Add(New IniKey("file" & File.ID.ToString, "source", IniKey.KeyTypeEnum.KeyString, File.Name))
        Next

        Dim ini As New IniFileHandler(il)

        ini.SaveIniFile(FileNameWithPath)

    End Sub

    Public Sub SaveProject()
        Dim il As New IniDataList
        il.Add(New IniKey("projectname", "project", IniKey.KeyTypeEnum.KeyString, sName))
        ' Write target section
        il.Add(New IniKey("device", "target", IniKey.KeyTypeEnum.KeyString, sDevice))


        For Each File As File In fFiles
            il.Add(New IniKey("file" & File.ID.ToString, "source", IniKey.KeyTypeEnum.KeyString, File.Name))
        Next

        Dim ini As New IniFileHandler(il)

        ini.SaveIniFile(sPath & sFileName)

        isDirty = False

    End Sub

    Public Sub AddFile(ByVal NewFile As File)
        NewFile.Path = sPath
        FilesList.Add(NewFile)
        iFileCount = FilesList.Count
        isDirty = True
    End Sub

    Public Sub AddFile(ByVal NewFile As File, ByVal ID As Integer)
        NewFile.Path = sPath
        FilesList.Insert(ID, NewFile)
        iFileCount = FilesList.Count
        isDirty = True
    End Sub

    Public Sub RemoveFile(ByVal FileID As Integer)
        FilesList.Remove(FileID)
        iFileCount = FilesList.Count
        isDirty = True
    End Sub

    Public Sub MoveFile(ByVal OriginalID As Integer, ByVal NewID As Integer)
        ' Remove and Insert each renumber the list, e.g. moving 0 to 2 in A,B,C gives B,C then
        ' B,C,A with IDs 0,1,2; the count does not change, so iFileCount is left alone.
        Dim File As File = FilesList(OriginalID)
        FilesList.Remove(OriginalID)
        FilesList.Insert(NewID, File)
        isDirty = True
    End Sub

    ''' <summary>
    ''' Returns the ID of the last dirty file in list order, or -1 when none is dirty.
    ''' </summary>
    Public Function DirtyFileID() As Integer
        DirtyFileID = -1
        For Each file As File In FilesList
            If file.IsDirty Then
                DirtyFileID = file.ID
            End If
        Next
    End Function


End Class
