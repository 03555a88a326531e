' Holds one source file of a project: its name, its folder, its position number and a flag for
' unsaved changes. The location checks build full paths by joining folder and name as plain
' strings, so a folder value must end in a backslash. They look in up to three places: the stored
' folder, and the targets and include folders under the application's base directory.
Option Explicit On
Option Strict On

Public Class File
    Private sName As String
    Private iID As Integer
    Private sPath As String
    Private bIsDirty As Boolean
    Public FileWindowHandle As IntPtr
    Public Open As Boolean = False

    Sub New()
        bIsDirty = False
    End Sub

    Sub New(ByVal Name As String)
        sName = Name
        bIsDirty = False
    End Sub

    Sub New(ByVal Name As String, ByVal Path As String)
        sName = Name
        sPath = Path
        bIsDirty = False
    End Sub

    ''' <summary>
    ''' True when the name is found in any of the three folders; all three are checked even after an
    ''' earlier match.
    ''' </summary>
    Public ReadOnly Property Exist() As Boolean
        Get
            Exist = False

            Dim fiSource As New System.IO.FileInfo(sPath & sName)
            If fiSource.Exists Then
                Exist = True
            End If

            Dim fiTargets As New System.IO.FileInfo(AppDomain.CurrentDomain.BaseDirectory & "targets\" & sName)
            If fiTargets.Exists Then
                Exist = True
            End If

            Dim fiInclude As New System.IO.FileInfo(AppDomain.CurrentDomain.BaseDirectory & "include\" & sName)
            If fiInclude.Exists Then
                Exist = True
            End If

        End Get
    End Property


    ''' <summary>
    ''' Only the stored folder counts here, so a file found only in targets\ or include\ exists but
    ''' is not editable.
    ''' </summary>
    Public ReadOnly Property Editable() As Boolean
        Get
            Dim fiSource As New System.IO.FileInfo(sPath & sName)
            Return fiSource.Exists
        End Get
    End Property


    ''' <summary>
    ''' Looks only in include\ under the base directory and ignores the stored folder.
    ''' </summary>
    Public ReadOnly Property Viewable() As Boolean
        Get
            Dim fiSource As New System.IO.FileInfo(AppDomain.CurrentDomain.BaseDirectory & "include\" & sName)
            Return fiSource.Exists
        End Get
    End Property

    Public Property Name() As String
        Get
            Return sName
        End Get
        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return sPath
        End Get
        Set(ByVal Value As String)
            sPath = Value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return bIsDirty
        End Get
        Set(ByVal Value As Boolean)
            bIsDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' Files sets this to the list position; assigning it directly does not move the file.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return iID
        End Get
        Set(ByVal Value As Integer)
            iID = Value
        End Set
    End Property
End Class
