' Stand-in for the commercial SyntaxEditor control (not served by any registry), written from the
' IDE's calls: a RichTextBox with a document model, named undo and redo, highlighting from the
' language's styles, trigger characters, a member list popup, file, RTF and HTML output and
' printing through a PrintDocument.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions

Namespace ActiproSoftware.SyntaxEditor

    Public Class DocumentModificationEventArgs
        Inherits EventArgs
    End Class

    Public Class SelectionEventArgs
        Inherits EventArgs
    End Class

    Public Class TriggerEventArgs
        Inherits EventArgs
        Public ReadOnly Trigger As Trigger
        Public Sub New(ByVal Trigger As Trigger)
            Me.Trigger = Trigger
        End Sub
    End Class

    Public Class IntelliPromptQuickInfoEventArgs
        Inherits EventArgs
        Public ReadOnly TokenRange As TextRange
    End Class

    Public Class FindReplaceOptions
        Public FindText As String = ""
        Public ReplaceText As String = ""
        Public MatchCase As Boolean
    End Class

    Public Class PrintSettings
        Public DocumentTitle As String = ""
        Public ReadOnly PrintDocument As New PrintDocument
    End Class

    Public Class Caret
        Private ReadOnly Editor As SyntaxEditor
        Friend Sub New(ByVal Editor As SyntaxEditor)
            Me.Editor = Editor
        End Sub
        ''' <summary>Zero-based line and character of the caret.</summary>
        Public ReadOnly Property Position() As Position
            Get
                Return Editor.Document.PositionOf(Editor.SelectionStart + Editor.SelectionLength)
            End Get
        End Property
        ''' <summary>One-based line and character, as shown to the user.</summary>
        Public ReadOnly Property DisplayPosition() As Position
            Get
                Return New Position(Position.Line + 1, Position.Character + 1)
            End Get
        End Property
        ''' <summary>One-based column, with tabs taken to the next multiple of four.</summary>
        Public ReadOnly Property DisplayCharacterColumn() As Integer
            Get
                Dim Here As Position = Position
                Dim Column As Integer = 0
                For Each c As Char In Editor.Document.Lines(Here.Line).Text.Substring(0, Here.Character)
                    If c = vbTab Then Column = (Column \ 4 + 1) * 4 Else Column += 1
                Next
                Return Column + 1
            End Get
        End Property
    End Class

    Public Class IntelliPromptMemberListItem
        Public ReadOnly Text As String
        Public ReadOnly Description As String
        Public ReadOnly AutoCompletePreText As String
        Public ReadOnly AutoCompletePostText As String
        Public Sub New(ByVal Text As String, ByVal ImageIndex As Integer, ByVal Description As String)
            Me.New(Text, ImageIndex, Description, Text, "")
        End Sub
        Public Sub New(ByVal Text As String, ByVal ImageIndex As Integer, ByVal Description As String, ByVal PreText As String)
            Me.New(Text, ImageIndex, Description, PreText, "")
        End Sub
        Public Sub New(ByVal Text As String, ByVal ImageIndex As Integer, ByVal Description As String, ByVal PreText As String, ByVal PostText As String)
            Me.Text = Text
            Me.Description = Description
            AutoCompletePreText = PreText
            AutoCompletePostText = PostText
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' A list shown under the caret; Up and Down choose, Enter or Tab insert the item's pre-text
    ''' and post-text over what was typed since it opened, Escape closes it.
    ''' </summary>
    Public Class IntelliPromptMemberList
        Private ReadOnly Editor As SyntaxEditor
        Private ReadOnly Items As New List(Of IntelliPromptMemberListItem)
        Friend ReadOnly Popup As New ListBox
        Private Start As Integer
        Private mSelected As IntelliPromptMemberListItem

        Friend Sub New(ByVal Editor As SyntaxEditor)
            Me.Editor = Editor
            Popup.Visible = False
            Popup.IntegralHeight = False
            Popup.Size = New Size(260, 120)
            AddHandler Popup.SelectedIndexChanged, AddressOf PopupSelected
            AddHandler Popup.DoubleClick, Sub() Accept()
        End Sub

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Sub Add(ByVal Item As IntelliPromptMemberListItem)
            Items.Add(Item)
        End Sub

        Public ReadOnly Property SelectedItem() As IntelliPromptMemberListItem
            Get
                Return mSelected
            End Get
        End Property

        Friend ReadOnly Property Visible() As Boolean
            Get
                Return Popup.Visible
            End Get
        End Property

        Public Sub Show()
            If Items.Count = 0 Then Return
            Start = Editor.SelectionStart
            If Popup.Parent Is Nothing AndAlso Editor.Parent IsNot Nothing Then Editor.Parent.Controls.Add(Popup)
            Popup.Items.Clear()
            Popup.Items.AddRange(Items.ToArray())
            Dim At As Point = Editor.GetPositionFromCharIndex(Math.Max(0, Start - 1))
            Popup.Location = New Point(Editor.Left + At.X, Editor.Top + At.Y + Editor.Font.Height + 2)
            Popup.Visible = True
            Popup.BringToFront()
            Popup.SelectedIndex = 0
        End Sub

        Private Sub PopupSelected(ByVal sender As Object, ByVal e As EventArgs)
            If Popup.SelectedItem Is Nothing Then Return
            mSelected = CType(Popup.SelectedItem, IntelliPromptMemberListItem)
            Editor.OnMemberListSelectedItemChanged()
        End Sub

        ''' <summary>Selects the first item that starts with what was typed since the list opened.</summary>
        Friend Sub Typed()
            If Editor.SelectionStart < Start Then
                Close(True)
                Return
            End If
            Dim Word As String = Editor.Text.Substring(Start, Editor.SelectionStart - Start)
            For i As Integer = 0 To Popup.Items.Count - 1
                If Popup.Items(i).ToString().StartsWith(Word, StringComparison.OrdinalIgnoreCase) Then
                    Popup.SelectedIndex = i
                    Return
                End If
            Next
        End Sub

        Friend Sub Move(ByVal Steps As Integer)
            Popup.SelectedIndex = Math.Max(0, Math.Min(Popup.Items.Count - 1, Popup.SelectedIndex + Steps))
        End Sub

        Friend Sub Accept()
            If Not Popup.Visible Then Return
            Dim Item As IntelliPromptMemberListItem = mSelected
            If Not Close(False) Then Return
            Editor.Select(Start, Math.Max(0, Editor.SelectionStart - Start))
            Editor.Replace("Auto Complete", Item.AutoCompletePreText & Item.AutoCompletePostText)
            Editor.Select(Start + Item.AutoCompletePreText.Length, 0)
            Editor.OnMemberListClosed(New CancelEventArgs(False))
        End Sub

        ''' <summary>Raises Closing; returns False when a handler keeps the list open.</summary>
        Friend Function Close(ByVal Cancel As Boolean) As Boolean
            Dim Args As New CancelEventArgs(Cancel)
            Editor.OnMemberListClosing(Args)
            If Args.Cancel AndAlso Not Cancel Then Return False
            Popup.Visible = False
            Editor.Focus()
            If Cancel Then Editor.OnMemberListClosed(New CancelEventArgs(True))
            Return True
        End Function
    End Class

    Public Class IntelliPrompt
        Public ReadOnly MemberList As IntelliPromptMemberList
        Friend Sub New(ByVal Editor As SyntaxEditor)
            MemberList = New IntelliPromptMemberList(Editor)
        End Sub
    End Class

    Public Class SyntaxEditor
        Inherits RichTextBox

        Public Shadows Event TextChanged(ByVal sender As Object, ByVal e As DocumentModificationEventArgs)
        Public Shadows Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs)
        Public Event Trigger(ByVal sender As Object, ByVal e As TriggerEventArgs)
        ''' <summary>
        ''' This event is declared but never raised here, so its handlers never run; the control
        ''' raises it when the pointer rests over text.
        ''' </summary>
        Public Event IntelliPromptQuickInfoRequested(ByVal sender As Object, ByVal e As IntelliPromptQuickInfoEventArgs)
        Public Event IntelliPromptMemberListSelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event IntelliPromptMemberListClosing(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event IntelliPromptMemberListClosed(ByVal sender As Object, ByVal e As CancelEventArgs)

        Public ReadOnly Document As Document
        Public ReadOnly Caret As Caret
        Public ReadOnly IntelliPrompt As IntelliPrompt
        Public ReadOnly PrintSettings As New PrintSettings
        ''' <summary>
        ''' These flags are only stored here and change nothing on screen, whereas the control uses
        ''' them to highlight matching brackets and to show the indicator and line number margins.
        ''' </summary>
        Public BracketHighlightingVisible As Boolean
        Public IndicatorMarginVisible As Boolean
        Public LineNumberMarginVisible As Boolean
        Public AutoScroll As Boolean

        Private mLanguage As SyntaxLanguageDomain
        Private mWordWrap As WordWrapType = WordWrapType.None
        ' The text before the change being reported, the name it is recorded under, and whether
        ' the last step was typing that the next typed character may join.
        Private LastText As String = ""
        Private PendingName As String
        Private Typing As Boolean
        Private Busy As Integer
        Private PrintLine As Integer

        Public Sub New()
            Document = New Document(Me)
            Caret = New Caret(Me)
            IntelliPrompt = New IntelliPrompt(Me)
            MyBase.WordWrap = False
            MyBase.AcceptsTab = True
            AddHandler PrintSettings.PrintDocument.BeginPrint, Sub() PrintLine = 0
            AddHandler PrintSettings.PrintDocument.PrintPage, AddressOf PrintPage
        End Sub

        Public Property LanguageDomain() As SyntaxLanguageDomain
            Get
                Return mLanguage
            End Get
            Set(ByVal Value As SyntaxLanguageDomain)
                If mLanguage IsNot Nothing Then RemoveHandler mLanguage.Updated, AddressOf LanguageUpdated
                mLanguage = Value
                If mLanguage IsNot Nothing Then AddHandler mLanguage.Updated, AddressOf LanguageUpdated
                Rehighlight()
            End Set
        End Property

        Private Sub LanguageUpdated(ByVal sender As Object, ByVal e As EventArgs)
            Rehighlight()
        End Sub

        Public Shadows Property WordWrap() As WordWrapType
            Get
                Return mWordWrap
            End Get
            Set(ByVal Value As WordWrapType)
                mWordWrap = Value
                MyBase.WordWrap = (Value = WordWrapType.Word)
            End Set
        End Property

        ''' <summary>Reads the stand-in's XML language file.</summary>
        Public Sub LoadLanguageDomainFromBinary(ByVal Stream As IO.Stream)
            LanguageDomain = SyntaxLanguageDomain.Load(Stream)
        End Sub

        Public Shadows Sub LoadFile(ByVal Path As String, ByVal Encoding As Text.Encoding)
            Restore(IO.File.ReadAllText(Path, Encoding).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf))
            Document.UndoRedo.UndoStack.Clear()
            Document.UndoRedo.RedoStack.Clear()
            Me.Select(0, 0)
        End Sub

        Private Shared Function LineEnd(ByVal Style As LineEndStyle) As String
            Select Case Style
                Case LineEndStyle.LF : Return vbLf
                Case LineEndStyle.CR : Return vbCr
                Case Else : Return vbCrLf
            End Select
        End Function

        Public Shadows Sub SaveFile(ByVal Path As String, ByVal Style As LineEndStyle)
            IO.File.WriteAllText(Path, Text.Replace(vbLf, LineEnd(Style)))
        End Sub

        Public Sub SaveFileAsRtf(ByVal Path As String, ByVal Style As LineEndStyle)
            ' Style is ignored here and the RichTextBox's own RTF is written as it stands; the
            ' control writes the lines with the line ends that Style names.
            IO.File.WriteAllText(Path, Rtf)
        End Sub

        ''' <summary>Writes the text as HTML, each highlighted span in its style's colours.</summary>
        Public Sub SaveFileAsHtml(ByVal Path As String, ByVal Style As LineEndStyle)
            Dim Styles As HighlightingStyle() = StyleMap(Text)
            Dim Html As New Text.StringBuilder("<html><head><title>" & Net.WebUtility.HtmlEncode(PrintSettings.DocumentTitle) & "</title></head><body><pre>")
            Dim i As Integer = 0
            While i < Text.Length
                Dim j As Integer = i
                While j < Text.Length AndAlso Styles(j) Is Styles(i)
                    j += 1
                End While
                Dim Part As String = Net.WebUtility.HtmlEncode(Text.Substring(i, j - i)).Replace(vbLf, LineEnd(Style))
                If Styles(i) Is Nothing Then
                    Html.Append(Part)
                Else
                    Html.Append("<span style=""color:" & ColorTranslator.ToHtml(Styles(i).ForeColor) & If(Styles(i).Bold, ";font-weight:bold", "") & """>" & Part & "</span>")
                End If
                i = j
            End While
            Html.Append("</pre></body></html>")
            IO.File.WriteAllText(Path, Html.ToString())
        End Sub

        ' Mono's preview leaves its own controller on the document, so each job sets the one it needs.
        Public Shadows Sub Print(ByVal ShowDialog As Boolean)
            PrintSettings.PrintDocument.DocumentName = PrintSettings.DocumentTitle
            PrintSettings.PrintDocument.PrintController = New StandardPrintController
            If ShowDialog Then
                Dim Dialog As New PrintDialog
                Dialog.Document = PrintSettings.PrintDocument
                If Dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            End If
            PrintSettings.PrintDocument.Print()
        End Sub

        Public Sub PrintPreview()
            PrintSettings.PrintDocument.DocumentName = PrintSettings.DocumentTitle
            PrintSettings.PrintDocument.PrintController = New StandardPrintController
            Dim Dialog As New PrintPreviewDialog
            Dialog.Document = PrintSettings.PrintDocument
            Dialog.ShowDialog(Me)
        End Sub

        ''' <summary>
        ''' Pages come out in black with no highlighting, line numbers or wrapping, so a line wider
        ''' than the margins runs past the right margin; the control's printout keeps the
        ''' highlighting colours.
        ''' </summary>
        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim Lines As LineCollection = Document.Lines
            Dim Y As Single = e.MarginBounds.Top
            e.Graphics.DrawString(PrintSettings.DocumentTitle, Font, Brushes.Black, e.MarginBounds.Left, Y)
            Y += Font.GetHeight(e.Graphics) * 2
            While PrintLine < Lines.Count AndAlso Y + Font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                e.Graphics.DrawString(Lines(PrintLine).Text.Replace(vbTab, "    "), Font, Brushes.Black, e.MarginBounds.Left, Y)
                Y += Font.GetHeight(e.Graphics)
                PrintLine += 1
            End While
            e.HasMorePages = PrintLine < Lines.Count
        End Sub

        ' ---- editing ----

        ''' <summary>Replaces the selection as one undo step named Name.</summary>
        Friend Sub Replace(ByVal Name As String, ByVal NewText As String)
            If [ReadOnly] Then Return
            PendingName = Name
            SelectedText = NewText
            PendingName = Nothing
        End Sub

        ''' <summary>Sets the whole text as one undo step named Name.</summary>
        Friend Sub Edit(ByVal Name As String, ByVal NewText As String)
            If [ReadOnly] OrElse NewText = Text Then Return
            PendingName = Name
            Text = NewText
            PendingName = Nothing
        End Sub

        ''' <summary>Puts back a text from the undo or redo stack.</summary>
        Friend Sub Restore(ByVal NewText As String)
            Dim Old As String = Text
            Busy += 1
            Text = NewText
            Busy -= 1
            LastText = Text
            Typing = False
            Dim At As Integer = 0
            While At < Old.Length AndAlso At < NewText.Length AndAlso Old(At) = NewText(At)
                At += 1
            End While
            Me.Select(At, 0)
            Rehighlight()
            RaiseEvent TextChanged(Me, New DocumentModificationEventArgs)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            If Busy > 0 Then Return
            If Text = LastText Then Return
            Dim Name As String = If(PendingName, "Typing")
            Dim Stack As UndoStack = Document.UndoRedo.UndoStack
            If Not (Name = "Typing" AndAlso Typing AndAlso Stack.Count > 0) Then Stack.Push(Name, LastText)
            Typing = (Name = "Typing")
            Document.UndoRedo.RedoStack.Clear()
            LastText = Text
            Rehighlight()
            RaiseEvent TextChanged(Me, New DocumentModificationEventArgs)
        End Sub

        ' Colours set before the control has its window are lost, so they are set again.
        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rehighlight()
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If Busy = 0 Then RaiseEvent SelectionChanged(Me, New SelectionEventArgs)
        End Sub

        ''' <summary>
        ''' Typed characters are inserted here, so that each is one step of the undo stack and a
        ''' trigger character of the language raises Trigger once it stands in the text.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse [ReadOnly] Then Return
            Dim c As Char = e.KeyChar
            e.Handled = True
            If c = ControlChars.Back Then
                If SelectionLength = 0 AndAlso SelectionStart > 0 Then Me.Select(SelectionStart - 1, 1)
                Replace("Delete", "")
            ElseIf c = ControlChars.Cr OrElse c = ControlChars.Lf Then
                Typing = False
                Replace("Typing", vbLf)
            ElseIf Not Char.IsControl(c) OrElse c = ControlChars.Tab Then
                If IntelliPrompt.MemberList.Visible AndAlso Not (Char.IsLetterOrDigit(c) OrElse c = "_"c) Then IntelliPrompt.MemberList.Close(True)
                If Char.IsWhiteSpace(c) Then Typing = False
                Replace("Typing", c)
                If IntelliPrompt.MemberList.Visible Then IntelliPrompt.MemberList.Typed()
                If mLanguage IsNot Nothing Then
                    For Each Item As Trigger In mLanguage(0).Triggers
                        If Item.Character = c Then RaiseEvent Trigger(Me, New TriggerEventArgs(Item))
                    Next
                End If
            Else
                e.Handled = False
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim List As IntelliPromptMemberList = IntelliPrompt.MemberList
            If List.Visible Then
                Select Case e.KeyCode
                    Case Keys.Up : List.Move(-1)
                    Case Keys.Down : List.Move(1)
                    Case Keys.Enter, Keys.Tab : List.Accept()
                    Case Keys.Escape : List.Close(True)
                    Case Else : Return
                End Select
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Delete AndAlso Not [ReadOnly] Then
                Document.CurrentView.Delete()
                e.Handled = True
            ElseIf e.KeyData = Keys.Tab Then
                ' The tab goes in here, where the key always arrives: Mono does not always send its
                ' character, and a character that comes is suppressed, as is Mono's own key handling.
                Typing = False
                Replace("Typing", vbTab)
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode >= Keys.PageUp AndAlso e.KeyCode <= Keys.Down Then
                Typing = False
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Typing = False
            If IntelliPrompt.MemberList.Visible Then IntelliPrompt.MemberList.Close(True)
            MyBase.OnMouseDown(e)
        End Sub

        Friend Sub OnMemberListSelectedItemChanged()
            RaiseEvent IntelliPromptMemberListSelectedItemChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnMemberListClosing(ByVal e As CancelEventArgs)
            RaiseEvent IntelliPromptMemberListClosing(Me, e)
        End Sub

        Friend Sub OnMemberListClosed(ByVal e As CancelEventArgs)
            RaiseEvent IntelliPromptMemberListClosed(Me, e)
        End Sub

        ' ---- highlighting ----

        ''' <summary>The style that colours each character, Nothing where none does.</summary>
        Private Function StyleMap(ByVal Source As String) As HighlightingStyle()
            Dim Map(Source.Length) As HighlightingStyle
            If mLanguage Is Nothing Then Return Map
            For Each Style As HighlightingStyle In mLanguage(0).HighlightingStyles
                Dim Expression As String = Style.Expression()
                If String.IsNullOrEmpty(Expression) Then Continue For
                For Each Found As Match In Regex.Matches(Source, Expression, RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                    For i As Integer = Found.Index To Found.Index + Found.Length - 1
                        Map(i) = Style
                    Next
                Next
            Next
            Return Map
        End Function

        ''' <summary>Colours the text after the styles, and marks indicator spans.</summary>
        Friend Sub Rehighlight()
            If Not IsHandleCreated AndAlso TextLength = 0 Then Return
            Busy += 1
            Dim Start As Integer = SelectionStart
            Dim Length As Integer = SelectionLength
            Dim Source As String = Text
            Dim Styles As HighlightingStyle() = StyleMap(Source)
            MyBase.SelectAll()
            SelectionColor = ForeColor
            SelectionBackColor = BackColor
            SelectionFont = Font
            Dim i As Integer = 0
            While i < Source.Length
                Dim j As Integer = i
                While j < Source.Length AndAlso Styles(j) Is Styles(i)
                    j += 1
                End While
                If Styles(i) IsNot Nothing Then
                    MyBase.Select(i, j - i)
                    SelectionColor = Styles(i).ForeColor
                    If Not Styles(i).BackColor.IsEmpty Then SelectionBackColor = Styles(i).BackColor
                    Dim FontStyle As FontStyle = If(Styles(i).Bold, FontStyle.Bold, 0) Or If(Styles(i).Italic, FontStyle.Italic, 0) Or If(Styles(i).Underline, FontStyle.Underline, 0)
                    If FontStyle <> FontStyle.Regular Then SelectionFont = New Font(Font, FontStyle)
                End If
                i = j
            End While
            For Each Indicator As SpanIndicator In Document.IndicatorList
                If Indicator.Offset + Indicator.Length > Source.Length Then Continue For
                MyBase.Select(Indicator.Offset, Indicator.Length)
                ' Indicators show here as a tinted, underlined span, whereas the control draws a
                ' compiler error indicator as a red wavy line under the text.
                SelectionBackColor = Color.MistyRose
                SelectionFont = New Font(Font, FontStyle.Underline)
            Next
            MyBase.Select(Start, Length)
            Busy -= 1
        End Sub
    End Class

End Namespace
