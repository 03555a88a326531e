Imports ActiproSoftware.SyntaxEditor

''' <summary>
''' Find and replace in one editor. The texts and Match case are kept in the options passed in,
''' so the next search starts with them.
''' </summary>
Public Class frmFindReplace
    Inherits System.Windows.Forms.Form

    Private editor As SyntaxEditor
    ''' <summary>
    ''' The caller's object: whatever KeepOptions writes here is what the caller sees afterwards.
    ''' </summary>
    Private Options As FindReplaceOptions
    Friend WithEvents txtFind As New TextBox
    Friend WithEvents txtReplace As New TextBox
    Friend WithEvents chkMatchCase As New CheckBox
    Friend WithEvents btnFindNext As New Button
    Friend WithEvents btnReplace As New Button
    Friend WithEvents btnReplaceAll As New Button
    Friend WithEvents btnClose As New Button

    Public Sub New(ByVal Owner As frmMain, ByVal editor As SyntaxEditor, ByVal Options As FindReplaceOptions)
        MyBase.New()
        InitializeComponent()
        Me.Owner = Owner
        Me.editor = editor
        Me.Options = Options
        txtFind.Text = Options.FindText
        txtReplace.Text = Options.ReplaceText
        chkMatchCase.Checked = Options.MatchCase
        ' A selection on one line is the text to find.
        If editor.Document.Selection.Length > 0 AndAlso Not editor.SelectedText.Contains(vbLf) Then txtFind.Text = editor.SelectedText
    End Sub

    Private Sub InitializeComponent()
        Dim lblFind As New Label With {.Text = "Find what:", .Location = New Point(8, 12), .Size = New Size(80, 16)}
        Dim lblReplace As New Label With {.Text = "Replace with:", .Location = New Point(8, 40), .Size = New Size(80, 16)}
        txtFind.SetBounds(92, 8, 200, 20)
        txtReplace.SetBounds(92, 36, 200, 20)
        chkMatchCase.SetBounds(92, 64, 200, 20)
        chkMatchCase.Text = "Match case"
        btnFindNext.SetBounds(304, 6, 90, 23)
        btnFindNext.Text = "Find Next"
        btnReplace.SetBounds(304, 34, 90, 23)
        btnReplace.Text = "Replace"
        btnReplaceAll.SetBounds(304, 62, 90, 23)
        btnReplaceAll.Text = "Replace All"
        btnClose.SetBounds(304, 90, 90, 23)
        btnClose.Text = "Close"
        Controls.AddRange(New Control() {lblFind, lblReplace, txtFind, txtReplace, chkMatchCase, btnFindNext, btnReplace, btnReplaceAll, btnClose})
        AcceptButton = btnFindNext
        CancelButton = btnClose
        ClientSize = New Size(402, 120)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Find and Replace"
    End Sub

    ''' <summary>
    ''' Each action calls this first, so Comparison and every search use the boxes as they are now.
    ''' </summary>
    Private Sub KeepOptions()
        Options.FindText = txtFind.Text
        Options.ReplaceText = txtReplace.Text
        Options.MatchCase = chkMatchCase.Checked
    End Sub

    Private ReadOnly Property Comparison() As StringComparison
        Get
            ' Both choices are ordinal, so no culture rules apply; unchecked only ignores case.
            Return If(Options.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>
    ''' Selects the next match after the selection, going round to the start once; False when
    ''' there is none.
    ''' </summary>
    Private Function FindNext() As Boolean
        KeepOptions()
        ' An empty find text stops here, since IndexOf with "" would match at every offset.
        If Options.FindText = "" Then Return False
        ' The search starts at the selection's end, so the match already selected is skipped: with
        ' "ab" selected at 10 to 12, it resumes at 12.
        Dim Found As Integer = editor.Text.IndexOf(Options.FindText, editor.Document.Selection.EndOffset, Comparison)
        ' Going round from the start can find the selected match again when it is the only one.
        If Found < 0 Then Found = editor.Text.IndexOf(Options.FindText, 0, Comparison)
        If Found < 0 Then Return False
        editor.Select(Found, Options.FindText.Length)
        editor.ScrollToCaret()
        Return True
    End Function

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindNext.Click
        If Not FindNext() Then MessageBox.Show(Me, "The text was not found.", Application.ProductName)
    End Sub

    ''' <summary>Replaces the selection when it is a match, then finds the next one.</summary>
    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplace.Click
        KeepOptions()
        ' Only a selection equal to the find text, under the same comparison, is replaced; any
        ' other selection is left as it is.
        If String.Equals(editor.SelectedText, Options.FindText, Comparison) AndAlso Options.FindText <> "" Then
            editor.Document.CurrentView.ReplaceSelectedText(Options.ReplaceText)
        End If
        If Not FindNext() Then MessageBox.Show(Me, "The text was not found.", Application.ProductName)
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReplaceAll.Click
        KeepOptions()
        Dim Count As Integer = 0
        ' An empty find text gives -1, so the loop is skipped and the count shown is 0.
        Dim Found As Integer = If(Options.FindText = "", -1, editor.Text.IndexOf(Options.FindText, 0, Comparison))
        While Found >= 0
            editor.Select(Found, Options.FindText.Length)
            editor.Document.CurrentView.ReplaceSelectedText(Options.ReplaceText)
            Count += 1
            ' Searching resumes after the inserted text, so a replacement containing the find text
            ' is not matched again: "a" to "aa" at 3 resumes at 5.
            Found = editor.Text.IndexOf(Options.FindText, Found + Options.ReplaceText.Length, Comparison)
        End While
        MessageBox.Show(Me, Count & " occurrence(s) replaced.", Application.ProductName)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Closing keeps the current texts too, so they carry over to the next search.
        KeepOptions()
        Close()
    End Sub
End Class
