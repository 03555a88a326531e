' Stand-in for the language definitions of the commercial SyntaxEditor control: highlighting styles
' and trigger characters, read from the stand-in's own plain XML language file:
'   <Language Key="..."><Style Key="..." ForeColor="Blue" BackColor="" Bold="True" Italic="False"
'   Underline="False" Pattern="regex"><Word>dim</Word>...</Style>
'   <Trigger Key="MemberListTrigger" Character="." /></Language>
' A style matches its words (whole words, any case) or its pattern; later styles win.
Imports System.Xml

Namespace ActiproSoftware.SyntaxEditor

    Public Class HighlightingStyle
        Public Key As String
        Public ForeColor As Color = Color.Black
        Public BackColor As Color = Color.Empty
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Boolean
        Public Pattern As String
        Public Words As New List(Of String)

        Public Function Clone() As Object
            Dim Copy As HighlightingStyle = CType(MemberwiseClone(), HighlightingStyle)
            Copy.Words = New List(Of String)(Words)
            Return Copy
        End Function

        Public Overrides Function ToString() As String
            Return Key
        End Function

        Friend Function Expression() As String
            If Words.Count > 0 Then Return "\b(" & String.Join("|", Words.ConvertAll(Function(w) Text.RegularExpressions.Regex.Escape(w))) & ")\b"
            Return Pattern
        End Function
    End Class

    Public Class HighlightingStyleCollection
        Implements IEnumerable(Of HighlightingStyle)
        Private ReadOnly Items As New List(Of HighlightingStyle)

        ''' <summary>A style whose key is already there replaces the one with that key.</summary>
        Public Sub Add(ByVal Style As HighlightingStyle)
            Dim Index As Integer = Items.FindIndex(Function(s) s.Key = Style.Key)
            If Index >= 0 Then Items(Index) = Style Else Items.Add(Style)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As HighlightingStyle
            Get
                Return Items(Index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of HighlightingStyle) Implements IEnumerable(Of HighlightingStyle).GetEnumerator
            Return Items.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Trigger
        Public ReadOnly Key As String
        Public ReadOnly Character As Char
        Public Sub New(ByVal Key As String, ByVal Character As Char)
            Me.Key = Key
            Me.Character = Character
        End Sub
    End Class

    Public Class SyntaxLanguage
        Public Key As String
        Public ReadOnly HighlightingStyles As New HighlightingStyleCollection
        Public ReadOnly Triggers As New List(Of Trigger)
    End Class

    Public Class SyntaxLanguageDomain
        Friend ReadOnly Languages As New List(Of SyntaxLanguage)
        Friend Event Updated As EventHandler

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SyntaxLanguage
            Get
                Return Languages(Index)
            End Get
        End Property

        ''' <summary>
        ''' The body is empty in this stub, so nothing is deferred. EndUpdate raises Updated on
        ''' every call, with or without a matching BeginUpdate. The real domain holds back change
        ''' notifications from BeginUpdate until its EndUpdate.
        ''' </summary>
        Public Sub BeginUpdate()
        End Sub

        ''' <summary>Editors showing this domain highlight their text again.</summary>
        Public Sub EndUpdate()
            RaiseEvent Updated(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Only this stub's own layout is read. A language definition in the library's own schema
        ''' has no Language elements in the empty namespace, so it loads here as a domain with no
        ''' languages and no styles, whereas the library would read its styles from it.
        ''' </summary>
        Friend Shared Function Load(ByVal Stream As IO.Stream) As SyntaxLanguageDomain
            Dim Domain As New SyntaxLanguageDomain
            Dim Xml As New XmlDocument
            Xml.Load(Stream)
            For Each LanguageNode As XmlElement In Xml.SelectNodes("//Language")
                Dim Language As New SyntaxLanguage
                Language.Key = LanguageNode.GetAttribute("Key")
                For Each Node As XmlElement In LanguageNode.SelectNodes("Style")
                    Dim Style As New HighlightingStyle
                    Style.Key = Node.GetAttribute("Key")
                    If Node.GetAttribute("ForeColor") <> "" Then Style.ForeColor = ColorTranslator.FromHtml(Node.GetAttribute("ForeColor"))
                    If Node.GetAttribute("BackColor") <> "" Then Style.BackColor = ColorTranslator.FromHtml(Node.GetAttribute("BackColor"))
                    Style.Bold = Node.GetAttribute("Bold") = "True"
                    Style.Italic = Node.GetAttribute("Italic") = "True"
                    Style.Underline = Node.GetAttribute("Underline") = "True"
                    Style.Pattern = Node.GetAttribute("Pattern")
                    For Each Word As XmlNode In Node.SelectNodes("Word")
                        Style.Words.Add(Word.InnerText)
                    Next
                    Language.HighlightingStyles.Add(Style)
                Next
                For Each Node As XmlElement In LanguageNode.SelectNodes("Trigger")
                    Language.Triggers.Add(New Trigger(Node.GetAttribute("Key"), Node.GetAttribute("Character")(0)))
                Next
                Domain.Languages.Add(Language)
            Next
            Return Domain
        End Function
    End Class

End Namespace

Namespace ActiproSoftware.WinUICore.ColorPicker
    Public Class ColorChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Color As Color
        Public Sub New(ByVal Color As Color)
            Me.Color = Color
        End Sub
    End Class
End Namespace
