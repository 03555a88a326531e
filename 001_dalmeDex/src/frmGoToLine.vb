' Dialog that moves a SyntaxEditor caret to a line number the user types, checked against the
' document's line count.
Imports ActiproSoftware.SyntaxEditor
Public Class frmGoToLine

    Public Sub New(ByVal Owner As frmMain, ByVal editor As SyntaxEditor)
        MyBase.New()

        InitializeComponent()

        Me.editor = editor

        Me.Owner = Owner

        Me.lineNumberLabel.Text = "Line number (1 - " & editor.Document.Lines.Count.ToString & "):"

        ' Fills in the 1-based number of the line that holds the end of the selection.
        Me.lineNumberTextBox.Text = (editor.Document.Lines.IndexOf(editor.Document.CurrentView.Selection.EndOffset) + 1).ToString

        Me.lineNumberTextBox.SelectAll()

    End Sub

    Private editor As SyntaxEditor

    Private Sub closeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeButton.Click
        Me.Close()
    End Sub

    Private Sub okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okButton.Click
        Dim lineNumber As Integer

        Try
            ' Empty or non-numeric text makes Parse throw, which shows a message and leaves the
            ' dialog open.
            lineNumber = Int32.Parse(Me.lineNumberTextBox.Text.Trim)
        Catch
            MessageBox.Show(Me, "Please enter a valid number.", Application.ProductName)
            Exit Sub
        End Try

        ' Accepts 1 to the line count; Lines starts at 0, so entering 5 moves to Lines(4).
        If lineNumber < 1 Or lineNumber > editor.Document.Lines.Count Then
            MessageBox.Show(Me, "Please enter a valid line number within the range.", Application.ProductName)
            Exit Sub
        End If

        editor.Document.CurrentView.Selection.StartOffset = editor.Document.Lines(lineNumber - 1).StartOffset

        Me.Close()
    End Sub
    Private Sub frmGoToLine_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

    End Sub
End Class
