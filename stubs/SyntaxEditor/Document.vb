' Stand-in for the document model of the commercial SyntaxEditor control (not served by any
' registry): lines, offsets, selection, named undo and redo stacks, indicators and text streams
' over the text of the SyntaxEditor stand-in. Only the members the IDE calls are here.
Imports System.Text.RegularExpressions

Namespace ActiproSoftware.SyntaxEditor

    Public Enum LineEndStyle
        CRLF
        LF
        CR
    End Enum

    Public Enum WordWrapType
        None
        Word
    End Enum

    Public Class Position
        Public ReadOnly Line As Integer
        Public ReadOnly Character As Integer
        Public Sub New(ByVal Line As Integer, ByVal Character As Integer)
            Me.Line = Line
            Me.Character = Character
        End Sub
    End Class

    Public Class TextRange
        Public ReadOnly Min As Integer
        Public ReadOnly Max As Integer
        Public Sub New(ByVal Min As Integer, ByVal Max As Integer)
            Me.Min = Min
            Me.Max = Max
        End Sub
    End Class

    Public Class Character
        Public ReadOnly LanguageIndex As Integer
    End Class

    ''' <summary>A marked span of the text, such as a compiler error.</summary>
    Public Class SpanIndicator
        Public Offset As Integer
        Public Length As Integer
    End Class

    Public Class CompilerErrorIndicator
        Inherits SpanIndicator
    End Class

    Public Class IndicatorCollection
        Private ReadOnly Owner As Document
        Private ReadOnly Items As List(Of SpanIndicator)
        Private ReadOnly Filter As Predicate(Of SpanIndicator)

        Friend Sub New(ByVal Owner As Document, ByVal Items As List(Of SpanIndicator), ByVal Filter As Predicate(Of SpanIndicator))
            Me.Owner = Owner
            Me.Items = Items
            Me.Filter = Filter
        End Sub

        Public Sub Add(ByVal Indicator As SpanIndicator, ByVal Offset As Integer, ByVal Length As Integer)
            Indicator.Offset = Offset
            Indicator.Length = Length
            Items.Add(Indicator)
            Owner.Editor.Rehighlight()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.FindAll(Filter).Count
            End Get
        End Property

        Public Sub Clear()
            Items.RemoveAll(Filter)
            Owner.Editor.Rehighlight()
        End Sub
    End Class

    Public Class Line
        Public ReadOnly Text As String
        Public ReadOnly StartOffset As Integer
        Private ReadOnly Owner As Document
        Friend Sub New(ByVal Owner As Document, ByVal Text As String, ByVal StartOffset As Integer)
            Me.Owner = Owner
            Me.Text = Text
            Me.StartOffset = StartOffset
        End Sub
        Public ReadOnly Property EndOffset() As Integer
            Get
                Return StartOffset + Text.Length
            End Get
        End Property
        Public ReadOnly Property Indicators() As IndicatorCollection
            Get
                Return New IndicatorCollection(Owner, Owner.IndicatorList, Function(i) i.Offset <= EndOffset AndAlso i.Offset + i.Length >= StartOffset)
            End Get
        End Property
    End Class

    Public Class LineCollection
        Implements IEnumerable(Of Line)
        Private ReadOnly Items As New List(Of Line)

        Friend Sub New(ByVal Owner As Document, ByVal Text As String)
            Dim Start As Integer = 0
            For Each Part As String In Text.Split(ControlChars.Lf)
                Items.Add(New Line(Owner, Part, Start))
                Start += Part.Length + 1
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Line
            Get
                Return Items(Index)
            End Get
        End Property

        ''' <summary>The index of the line that holds Offset.</summary>
        Public Function IndexOf(ByVal Offset As Integer) As Integer
            For i As Integer = Items.Count - 1 To 0 Step -1
                If Items(i).StartOffset <= Offset Then Return i
            Next
            Return 0
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Line) Implements IEnumerable(Of Line).GetEnumerator
            Return Items.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Selection
        Private ReadOnly Editor As SyntaxEditor
        Friend Sub New(ByVal Editor As SyntaxEditor)
            Me.Editor = Editor
        End Sub
        ''' <summary>Setting it moves the caret there and empties the selection.</summary>
        Public Property StartOffset() As Integer
            Get
                Return Editor.SelectionStart
            End Get
            Set(ByVal Value As Integer)
                Editor.Select(Value, 0)
            End Set
        End Property
        Public ReadOnly Property EndOffset() As Integer
            Get
                Return Math.Min(Editor.SelectionStart + Editor.SelectionLength, Editor.TextLength)
            End Get
        End Property
        Public ReadOnly Property EndPosition() As Position
            Get
                Return Editor.Document.PositionOf(EndOffset)
            End Get
        End Property
        Public ReadOnly Property Length() As Integer
            Get
                Return EndOffset - Editor.SelectionStart
            End Get
        End Property
        Public Sub SelectAll()
            Editor.SelectAll()
        End Sub
    End Class

    ''' <summary>Named undo or redo steps; the last one is the next to be taken.</summary>
    Public Class UndoStack
        Friend ReadOnly Names As New List(Of String)
        Friend ReadOnly Texts As New List(Of String)
        Public ReadOnly Property Count() As Integer
            Get
                Return Names.Count
            End Get
        End Property
        Public Function GetName(ByVal Index As Integer) As String
            Return Names(Index)
        End Function
        Friend Sub Push(ByVal Name As String, ByVal Text As String)
            Names.Add(Name)
            Texts.Add(Text)
        End Sub
        Friend Function Pop() As String
            Dim Text As String = Texts(Texts.Count - 1)
            Names.RemoveAt(Names.Count - 1)
            Texts.RemoveAt(Texts.Count - 1)
            Return Text
        End Function
        Friend Sub Clear()
            Names.Clear()
            Texts.Clear()
        End Sub
    End Class

    Public Class UndoRedoManager
        Public ReadOnly UndoStack As New UndoStack
        Public ReadOnly RedoStack As New UndoStack
        Private ReadOnly Editor As SyntaxEditor
        Friend Sub New(ByVal Editor As SyntaxEditor)
            Me.Editor = Editor
        End Sub
        Public ReadOnly Property CanUndo() As Boolean
            Get
                Return UndoStack.Count > 0
            End Get
        End Property
        Public ReadOnly Property CanRedo() As Boolean
            Get
                Return RedoStack.Count > 0
            End Get
        End Property
        Public Sub Undo()
            If CanUndo Then Move(UndoStack, RedoStack)
        End Sub
        Public Sub Redo()
            If CanRedo Then Move(RedoStack, UndoStack)
        End Sub
        Private Sub Move(ByVal From As UndoStack, ByVal Target As UndoStack)
            Dim Name As String = From.GetName(From.Count - 1)
            Target.Push(Name, Editor.Text)
            Editor.Restore(From.Pop())
        End Sub
    End Class

    ''' <summary>
    ''' Walks the text from an offset; a word is a run of letters, digits and underscores, and
    ''' any other character that is not white space is a word of its own.
    ''' </summary>
    Public Class TextStream
        Private ReadOnly Text As String
        Public Position As Integer
        Friend Sub New(ByVal Text As String, ByVal Position As Integer)
            Me.Text = Text
            Me.Position = Math.Max(0, Math.Min(Position, Text.Length))
        End Sub
        Private Shared Function IsWord(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c
        End Function
        Public Function ReadReverse() As Char
            If Position = 0 Then Return Nothing
            Position -= 1
            Return Text(Position)
        End Function
        Public Sub GoToPreviousWordStart()
            While Position > 0 AndAlso Char.IsWhiteSpace(Text(Position - 1))
                Position -= 1
            End While
            If Position = 0 Then Return
            If IsWord(Text(Position - 1)) Then
                While Position > 0 AndAlso IsWord(Text(Position - 1))
                    Position -= 1
                End While
            Else
                Position -= 1
            End If
        End Sub
        Public Sub GoToCurrentWordEnd()
            If Position >= Text.Length Then Return
            If IsWord(Text(Position)) Then
                While Position < Text.Length AndAlso IsWord(Text(Position))
                    Position += 1
                End While
            ElseIf Not Char.IsWhiteSpace(Text(Position)) Then
                Position += 1
            End If
        End Sub
    End Class

    Public Class Document
        Friend ReadOnly Editor As SyntaxEditor
        Friend ReadOnly IndicatorList As New List(Of SpanIndicator)
        Public ReadOnly CurrentView As EditorView
        Public ReadOnly Selection As Selection
        Public ReadOnly UndoRedo As UndoRedoManager
        Public ReadOnly Indicators As IndicatorCollection

        Friend Sub New(ByVal Editor As SyntaxEditor)
            Me.Editor = Editor
            Selection = New Selection(Editor)
            CurrentView = New EditorView(Editor, Selection)
            UndoRedo = New UndoRedoManager(Editor)
            Indicators = New IndicatorCollection(Me, IndicatorList, Function(i) True)
        End Sub

        Public ReadOnly Property Lines() As LineCollection
            Get
                ' Each read splits the current text again, so a LineCollection or Line kept across
                ' an edit keeps the old text and offsets; the control's own Lines collection
                ' follows every edit.
                Return New LineCollection(Me, Editor.Text)
            End Get
        End Property

        Public Function GetSubString(ByVal Offset As Integer, ByVal Length As Integer) As String
            Return Editor.Text.Substring(Offset, Length)
        End Function

        Public Function GetTextStream(ByVal Offset As Integer) As TextStream
            Return New TextStream(Editor.Text, Offset)
        End Function

        ''' <summary>There is one language, so every character belongs to language 0.</summary>
        Public ReadOnly Property Characters(ByVal Offset As Integer) As Character
            Get
                Return New Character
            End Get
        End Property

        Friend Function PositionOf(ByVal Offset As Integer) As Position
            Dim All As LineCollection = Lines
            Offset = Math.Max(0, Math.Min(Offset, Editor.TextLength))
            Dim Index As Integer = All.IndexOf(Offset)
            Return New Position(Index, Offset - All(Index).StartOffset)
        End Function
    End Class

    ''' <summary>Line and clipboard commands on the selected text.</summary>
    Public Class EditorView
        Private ReadOnly Editor As SyntaxEditor
        Public ReadOnly Selection As Selection
        Friend Sub New(ByVal Editor As SyntaxEditor, ByVal Selection As Selection)
            Me.Editor = Editor
            Me.Selection = Selection
        End Sub

        Public Sub CommentLines(ByVal Prefix As String)
            EachLine("Comment", Function(l) Prefix & l)
        End Sub

        Public Sub UncommentLines(ByVal Prefix As String)
            EachLine("Uncomment", Function(l) Regex.Replace(l, "^(\s*)" & Regex.Escape(Prefix), "$1"))
        End Sub

        Public Sub Indent()
            EachLine("Indent", Function(l) vbTab & l)
        End Sub

        Public Sub Outdent()
            ' The width taken off is fixed here at one tab or up to four spaces, whereas the
            ' control outdents by its tab size setting.
            EachLine("Outdent", Function(l) Regex.Replace(l, "^(\t| {1,4})", ""))
        End Sub

        ''' <summary>Rewrites each line the selection touches as one undo step, and selects them.</summary>
        Private Sub EachLine(ByVal Name As String, ByVal Change As Func(Of String, String))
            Dim Lines As LineCollection = Editor.Document.Lines
            Dim First As Integer = Lines.IndexOf(Selection.StartOffset)
            Dim Last As Integer = Lines.IndexOf(Math.Max(Selection.StartOffset, Selection.EndOffset - 1))
            Dim Parts As New List(Of String)
            For Each Item As Line In Lines
                Parts.Add(Item.Text)
            Next
            For i As Integer = First To Last
                Parts(i) = Change(Parts(i))
            Next
            Editor.Edit(Name, String.Join(vbLf, Parts))
            Dim Changed As LineCollection = Editor.Document.Lines
            Editor.Select(Changed(First).StartOffset, Changed(Last).EndOffset - Changed(First).StartOffset)
        End Sub

        Public Sub Delete()
            If Editor.SelectionLength = 0 AndAlso Editor.SelectionStart < Editor.TextLength Then Editor.SelectionLength = 1
            Editor.Replace("Delete", "")
        End Sub

        Public Sub ReplaceSelectedText(ByVal Text As String)
            Editor.Replace("Replace", Text)
        End Sub

        Public Sub CopyToClipboard()
            If Editor.SelectionLength > 0 Then Clipboard.SetDataObject(Editor.SelectedText, True)
        End Sub

        Public Sub CutToClipboard()
            If Editor.SelectionLength = 0 Then Return
            CopyToClipboard()
            Editor.Replace("Cut", "")
        End Sub

        Public Sub PasteFromClipboard()
            If Clipboard.ContainsText() Then Editor.Replace("Paste", Clipboard.GetText().Replace(vbCrLf, vbLf))
        End Sub
    End Class

End Namespace
