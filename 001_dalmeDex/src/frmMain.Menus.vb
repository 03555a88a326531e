' Handles the main MDI window's menus, context menus and project tree. Most click handlers pass an
' AppAction value to ExecuteAppAction. The Popup handlers enable or disable items just before a
' menu opens, based on the active editor, the clipboard and CurrentProject, and then copy those
' states through ShowMenuStates onto the menu that opened. The undo and redo submenus list up to
' five names from the active editor's stacks and replay that many steps when one is chosen.
' Opening files, creating files and the Load handler all split paths into a folder and a name,
' then build frmEdit windows around File objects using aLang, which Load must fill before any
' editor is created. Recent projects are kept in four registry values mirrored in sProj, and
' Option Strict Off lets ActiveMdiChild be assigned to frmEdit variables without a cast.
Option Strict Off
Option Explicit On
Imports System.IO
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens project settings; the same action also runs from the Project menu and from a
    ''' right-click on the project's root node.
    ''' </summary>
    Private Sub cmProj_Prop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmProj_Prop.Click
        ExecuteAppAction(AppAction.ProjectSettings)
    End Sub
    Private Sub cmProj_Build_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmProj_Build.Click
        ExecuteAppAction(AppAction.Build)
    End Sub
    ''' <summary>
    ''' The selected node's Index, its position among its siblings, is passed straight to RemoveFile
    ''' as the file's position in the project, and the tree is then rebuilt from CurrentProject so
    ''' the two agree. With no selection nothing happens.
    ''' </summary>
    Private Sub cmProj_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmProj_Remove.Click
        If Not tvProjectTree.SelectedNode Is Nothing Then
            Call CurrentProject.RemoveFile(tvProjectTree.SelectedNode.Index)
            DisplayProjectTree()
        End If
    End Sub
    Private Sub cmProj_AddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmProj_AddFile.Click
        ExecuteAppAction(AppAction.AddFile)
    End Sub
	
    Private Sub mnuSaveToRtf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToRtf.Click
        ExecuteAppAction(AppAction.SaveToRTF)
    End Sub
    Private Sub mnuNewProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewProject.Click
        ' The dialog starts in an nqBasic projects folder inside the user's Documents folder.
        NewProjectDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My nqBasic Projects"

        If NewProjectDialog.ShowDialog = DialogResult.OK Then
            ' Forward slashes become backslashes so code that splits paths on the backslash also
            ' works on paths written with forward slashes.
            Dim sName As String = NewProjectDialog.FileName.Replace("/", "\")
            Dim o As New frmNewProject(Me, sName)
            o.Show()
            ' Show is not modal, so ProjectNotBlank is set as soon as the new-project form
            ' appears, and the Build and Project items are enabled on their next popup.
            ProjectNotBlank = True
        End If
    End Sub
    Private Sub mnuOptionsStyleEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsStyleEditor.Click
        ExecuteAppAction(AppAction.OptionsStyleEditor)
    End Sub
    Private Sub mnuOptionsEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsEditor.Click
        ExecuteAppAction(AppAction.OptionsEditor)
    End Sub
	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close()
	End Sub
	Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        ExecuteAppAction(AppAction.NewFile)
	End Sub
	
	Private Sub mnuTileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTileVertical.Click
        ' LayoutMdi is called on whichever form is active, so the children are arranged when that
        ' form is this main window.
        Form.ActiveForm.LayoutMdi(MdiLayout.TileVertical)
	End Sub
	
	Private Sub mnuTileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTileHorizontal.Click
        Form.ActiveForm.LayoutMdi(MdiLayout.TileHorizontal)
	End Sub
	
	Private Sub mnuCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCascade.Click
        Form.ActiveForm.LayoutMdi(MdiLayout.Cascade)
	End Sub
	
    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click

        ExecuteAppAction(AppAction.Copy)

    End Sub
	
    Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click

        ExecuteAppAction(AppAction.Cut)

    End Sub
	
    Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click

        ExecuteAppAction(AppAction.Paste)

    End Sub
	
    Private Sub mnuEdit_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Select

    End Sub
	
    Private Sub mnuEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUndo.Click
        ExecuteAppAction(AppAction.Undo)

    End Sub
	
    Private Sub mnuEditRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRedo.Click
        ExecuteAppAction(AppAction.Redo)

    End Sub
	
    Private Sub mnuBuildProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBuildProject.Click
        ExecuteAppAction(AppAction.Build)
    End Sub
	
    Private Sub mnuFile_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.Popup
        ' ED stays Nothing unless the active child's type is exactly frmEdit, because GetType is
        ' compared for identity and a derived type would not match.
        Dim ED As frmEdit = Nothing
        Dim bIsEdit As Boolean = False
        If Not ActiveMdiChild Is Nothing Then
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then
                ED = Form.ActiveForm.ActiveMdiChild
                bIsEdit = True
            End If
        End If
        ' Without an editor every item that works on a single document is disabled, Save included.
        If bIsEdit = False Then 'not in an edit window
            mnuSaveFile.Enabled = False
            mnuSaveFileAs.Enabled = False
            mnuFilePrintPreview.Enabled = False
            mnuFilePrint.Enabled = False
            mnuFilePageSetup.Enabled = False
            mnuSaveToRtf.Enabled = False
            mnuSaveToHTML.Enabled = False
        Else 'we in an edit window
            mnuSaveFileAs.Enabled = True
            mnuFilePrintPreview.Enabled = True
            mnuFilePrint.Enabled = True
            mnuFilePageSetup.Enabled = True
            mnuSaveToRtf.Enabled = True
            mnuSaveToHTML.Enabled = True
            ' Save is enabled only when the editor's File reports unsaved changes, while Save As
            ' stays available either way.
            If ED.xFile.IsDirty Then
                mnuSaveFile.Enabled = True
            Else
                mnuSaveFile.Enabled = False
            End If
        End If
        ' Save All depends on the project rather than the active window: any DirtyFileID above -1
        ' enables it, even when no editor is open.
        If CurrentProject.DirtyFileID > -1 Then
            mnuFileSaveAll.Enabled = True
        Else
            mnuFileSaveAll.Enabled = False
        End If
        ' This runs last so that the states just set are the ones copied onto the menu that
        ' actually opened.
        ShowMenuStates(sender, mnuFile)
    End Sub
	Private Sub mnuEdit_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        ' With no child window every edit item is disabled. A child that is not an frmEdit falls
        ' through both branches, so the items keep whatever states they already had.
        If ActiveMdiChild Is Nothing Then
            mnuEditUndo.Enabled = False
            mnuEditRedo.Enabled = False
            mnuEditCut.Enabled = False
            mnuEditCopy.Enabled = False
            mnuEditPaste.Enabled = False
            mnuEditDelete.Enabled = False
            mnuEditSelectAll.Enabled = False
            mnuEditComment.Enabled = False
            mnuEditUncomment.Enabled = False
        ElseIf ActiveMdiChild.GetType Is GetType(frmEdit) Then
            Dim ED As frmEdit = frmMain.ActiveForm.ActiveMdiChild
            'ugly hack because MDI code reference design time selected file and shows properties on
            'opened non activated file
            If ED Is Form.ActiveForm.ActiveMdiChild Then
                mnuEditRedo.Enabled = ED.seMain.Document.UndoRedo.CanRedo
                mnuEditUndo.Enabled = ED.seMain.Document.UndoRedo.CanUndo
                ' Cut, Copy, Delete, Comment and Uncomment need a non-empty selection, while Undo
                ' and Redo follow the editor's own stacks.
                If ED.seMain.Document.Selection.Length > 0 Then
                    mnuEditCut.Enabled = True
                    mnuEditCopy.Enabled = True
                    mnuEditDelete.Enabled = True
                    mnuEditComment.Enabled = True
                    mnuEditUncomment.Enabled = True
                Else
                    mnuEditCut.Enabled = False
                    mnuEditCopy.Enabled = False
                    mnuEditDelete.Enabled = False
                    mnuEditComment.Enabled = False
                    mnuEditUncomment.Enabled = False
                End If

            End If
            ' Select All and Paste are set even when the identity check above fails, as long as
            ' the active child is an frmEdit.
            mnuEditSelectAll.Enabled = True
            ' Paste is enabled whenever the clipboard holds any data object, whatever its format.
            If System.Windows.Forms.Clipboard.GetDataObject Is Nothing Then
                mnuEditPaste.Enabled = False
            Else
                mnuEditPaste.Enabled = True
            End If

        End If
        ShowMenuStates(sender, mnuEdit)
	End Sub
	
    Private Sub mnuGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoTo.Click
        ExecuteAppAction(AppAction.EditGoTo)
    End Sub
	
    Private Sub mnuProjectSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProjectSettings.Click
        ExecuteAppAction(AppAction.ProjectSettings)
    End Sub
	Private Sub mnuEditComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditComment.Click
        ExecuteAppAction(AppAction.Comment)
    End Sub

    Private Sub mnuEditUncomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUncomment.Click
        ExecuteAppAction(AppAction.UnComment)
    End Sub

    Private Sub mnuEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditDelete.Click
        ExecuteAppAction(AppAction.Delete)
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditSelectAll.Click
        ExecuteAppAction(AppAction.SelectAll)
    End Sub

    Private Sub mnuFileSaveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAll.Click
        ExecuteAppAction(AppAction.SaveAll)
    End Sub

    Private Sub mnuFilePrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrintPreview.Click
        ExecuteAppAction(AppAction.PrintPreview)
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
        ExecuteAppAction(AppAction.Print)
    End Sub

    Private Sub mnuFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePageSetup.Click
        ExecuteAppAction(AppAction.PageSetup)
    End Sub

    Private Sub mnuBuild_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBuild.Popup
        ' Build and its load item can be used only after a project has been opened or created.
        If ProjectNotBlank Then
            mnuBuildProject.Enabled = True
            mnuBuildLoad.Enabled = True
        Else
            mnuBuildProject.Enabled = False
            mnuBuildLoad.Enabled = False
        End If
        ShowMenuStates(sender, mnuBuild)
    End Sub
    Private Sub mnuProject_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProject.Popup
        If ProjectNotBlank Then
            mnuProjectSettings.Enabled = True
            ' Save Project follows the project's isDirty flag, which renaming the root node in the
            ' tree also sets.
            If CurrentProject.isDirty Then
                mnuSaveProject.Enabled = True
            Else
                mnuSaveProject.Enabled = False
            End If

        Else
            mnuSaveProject.Enabled = False
            mnuProjectSettings.Enabled = False
        End If

        ShowMenuStates(sender, mnuProject)
    End Sub
    ''' <summary>
    ''' Over a maximized editor Mono shows a merged copy of the main menu, so the states the Popup
    ''' handlers set on the designer's items are copied onto the items of the menu that opened.
    ''' </summary>
    Private Sub ShowMenuStates(ByVal sender As Object, ByVal Source As MenuItem)
        ' sender is the item that opened, which may be the merged copy rather than Source. Items
        ' are paired by position only, up to the shorter of the two lists, and any extra items on
        ' either side are left untouched.
        Dim Shown As MenuItem = CType(sender, MenuItem)
        For i As Integer = 0 To Math.Min(Shown.MenuItems.Count, Source.MenuItems.Count) - 1
            Shown.MenuItems(i).Enabled = Source.MenuItems(i).Enabled
        Next
    End Sub
	
    Private Sub mnuSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveFile.Click

        ExecuteAppAction(AppAction.SaveFile)

    End Sub
	
    Private Sub mnuSaveFileAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveFileAs.Click

        ExecuteAppAction(AppAction.SaveFileAs)

    End Sub
    Private Sub mnuSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveProject.Click

        ExecuteAppAction(AppAction.SaveProject)

    End Sub

    Private Sub mnuOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenProject.Click
        ExecuteAppAction(AppAction.OpenProject)
    End Sub
	
    Private Sub mnuOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenFile.Click
        ExecuteAppAction(AppAction.OpenFile)
    End Sub
	
    Private Sub mnuTerminal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTerminal.Click
        ExecuteAppAction(AppAction.Terminal)
    End Sub
    Private Sub mnuEditFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindReplace.Click
        ExecuteAppAction(AppAction.FindReplace)
    End Sub

    ''' <summary>
    ''' Fills the redo submenu each time it opens. Only the five newest entries are listed, so older
    ''' redo steps cannot be reached from this submenu.
    ''' </summary>
    Private Sub redoNames_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoNames.Popup
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                Dim redoNamesCount As Integer = frmEditBox.seMain.Document.UndoRedo.RedoStack.Count 'Find the number of possible redos

                If redoNamesCount = 0 Then 'If there are no redos 

                    redoName1MenuItem.Visible = True 'Show the first redo menu item

                    redoName1MenuItem.Enabled = False 'Disable it as it is empty

                    redoName1MenuItem.Text = "(No Actions)" 'Set it's text to no actions

                    redoName2MenuItem.Visible = False 'Show no other menu item
                    redoName3MenuItem.Visible = False
                    redoName4MenuItem.Visible = False
                    redoName5MenuItem.Visible = False

                Else 'There is at least 1 item in the redo stack

                    ' Visibility follows the count: with three entries, items 1 to 3 are shown and
                    ' items 4 and 5 are hidden.
                    redoName1MenuItem.Visible = (redoNamesCount >= 1) 'Under SE internal redos are stored backwards
                    redoName1MenuItem.Enabled = True
                    redoName2MenuItem.Visible = (redoNamesCount >= 2) 'So we start from the end and work up to redoNames(0)
                    redoName3MenuItem.Visible = (redoNamesCount >= 3) 'This is necessary as we would rather the first item be
                    redoName4MenuItem.Visible = (redoNamesCount >= 4) 'the next redo and the last the furthest away in history
                    redoName5MenuItem.Visible = (redoNamesCount >= 5)

                    ' The newest entry is at index Count - 1, so item k shows GetName(Count - k).
                    ' With a count of 7, item 1 shows index 6 and item 3 shows index 4.
                    If redoNamesCount >= 1 Then redoName1MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.RedoStack.GetName(redoNamesCount - 1)
                    If redoNamesCount >= 2 Then redoName2MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.RedoStack.GetName(redoNamesCount - 2)
                    If redoNamesCount >= 3 Then redoName3MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.RedoStack.GetName(redoNamesCount - 3)
                    If redoNamesCount >= 4 Then redoName4MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.RedoStack.GetName(redoNamesCount - 4)
                    If redoNamesCount >= 5 Then redoName5MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.RedoStack.GetName(redoNamesCount - 5)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Each numbered redo item replays that many steps. Choosing item 3 redoes the three newest
    ''' entries, ending with the one it named; a loop from 0 To n - 1 runs n times.
    ''' </summary>
    Private Sub redoName1MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoName1MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 0 'Redo 1 times
                    frmEditBox.seMain.Document.UndoRedo.Redo() 'Redo the editor once
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same as the first item, but with two Redo calls, which reach the second name listed.
    ''' </summary>
    Private Sub redoName2MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoName2MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 1 'Redo 2 times
                    frmEditBox.seMain.Document.UndoRedo.Redo() 'Redo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub redoName3MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoName3MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 2 'Redo 3 times
                    frmEditBox.seMain.Document.UndoRedo.Redo() 'Redo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub redoName4MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoName4MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 3 'Redo 4 times
                    frmEditBox.seMain.Document.UndoRedo.Redo() 'Redo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub redoName5MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redoName5MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 4 'Redo 5 times
                    frmEditBox.seMain.Document.UndoRedo.Redo() 'Redo the editor once
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the redo popup for the undo stack: it lists up to five of the newest entries, newest
    ''' first, and shows a disabled (No Actions) line when the stack is empty.
    ''' </summary>
    Private Sub undoNames_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoNames.Popup
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                Dim undoNamesCount As Integer   'Define a count variable for undos

                undoNamesCount = frmEditBox.seMain.Document.UndoRedo.UndoStack.Count    'Set this variable to the available undos

                If undoNamesCount = 0 Then 'If there are no undos

                    undoName1MenuItem.Visible = True 'Show the first undo menu item

                    undoName1MenuItem.Enabled = False 'Disable it as it is empty

                    undoName1MenuItem.Text = "(No Actions)" 'Set it's text to no actions

                    undoName2MenuItem.Visible = False 'Show no other menu item
                    undoName3MenuItem.Visible = False
                    undoName4MenuItem.Visible = False
                    undoName5MenuItem.Visible = False

                Else 'There is at least 1 item in the undo stack

                    undoName1MenuItem.Visible = (undoNamesCount >= 1) 'Under SE internal undos are stored backwards
                    undoName1MenuItem.Enabled = True
                    undoName2MenuItem.Visible = (undoNamesCount >= 2) 'So we start from the end and work up to undoNames(0)
                    undoName3MenuItem.Visible = (undoNamesCount >= 3) 'This is necessary as we would rather the first item be
                    undoName4MenuItem.Visible = (undoNamesCount >= 4) 'the next undo and the last the furthest away in history
                    undoName5MenuItem.Visible = (undoNamesCount >= 5)

                    ' With an undo count of 2, item 1 reads GetName(1) and item 2 reads
                    ' GetName(0), the oldest entry.
                    If undoNamesCount >= 1 Then undoName1MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.UndoStack.GetName(undoNamesCount - 1)
                    If undoNamesCount >= 2 Then undoName2MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.UndoStack.GetName(undoNamesCount - 2)
                    If undoNamesCount >= 3 Then undoName3MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.UndoStack.GetName(undoNamesCount - 3)
                    If undoNamesCount >= 4 Then undoName4MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.UndoStack.GetName(undoNamesCount - 4)
                    If undoNamesCount >= 5 Then undoName5MenuItem.Text = frmEditBox.seMain.Document.UndoRedo.UndoStack.GetName(undoNamesCount - 5)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Choosing undo item n calls Undo n times, which reverses every action from the newest down to
    ''' the one shown on that item.
    ''' </summary>
    Private Sub undoName1MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoName1MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 0 'Undo 1 time
                    frmEditBox.seMain.Document.UndoRedo.Undo() 'Undo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub undoName2MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoName2MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 1 'Undo 2 times
                    frmEditBox.seMain.Document.UndoRedo.Undo() 'Undo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub undoName3MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoName3MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 2 'Undo 3 times
                    frmEditBox.seMain.Document.UndoRedo.Undo() 'Undo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub undoName4MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoName4MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 3 'Undo 4 times
                    frmEditBox.seMain.Document.UndoRedo.Undo() 'Undo the editor once
                Next
            End If
        End If

    End Sub

    Private Sub undoName5MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles undoName5MenuItem.Click
        If ActiveMdiChild IsNot Nothing Then 'Check that the active window is an mdi child (frmEdit)
            If ActiveMdiChild.GetType Is GetType(frmEdit) Then  'Ensure file is frmEdit

                Dim frmEditBox As frmEdit = CType(ActiveMdiChild, frmEdit) 'Define an edit-box as the active mdi child document window

                For i As Integer = 0 To 4 'Undo 5 times
                    frmEditBox.seMain.Document.UndoRedo.Undo() 'Undo the editor once
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a node opens the FilesList entry at the node's sibling position, using the
    ''' OpenFile overload that takes a File instead of the dialog-based OpenFile below.
    ''' </summary>
    Private Sub tvProjectTree_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvProjectTree.DoubleClick
        Call OpenFile(CurrentProject.FilesList.Item(tvProjectTree.SelectedNode.Index))
    End Sub

    Private Sub tvProjectTree_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvProjectTree.MouseDown
        ' A right click does not move the TreeView selection by itself, so the node under the
        ' pointer is selected first, and the context-menu handlers above then act on that node.
        ' Clicking empty space sets the selection to Nothing.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim tv As TreeView = CType(sender, TreeView)
            Dim sn As TreeNode = tv.GetNodeAt(New Point(e.X, e.Y))
            tv.SelectedNode = sn
            If Not sn Is Nothing Then
                ' The root is recognised only by its text matching the project name; a right-click
                ' on it opens the project settings at once.
                If sn.Text = CurrentProject.Name Then
                    ExecuteAppAction(AppAction.ProjectSettings)
                End If
            End If
        End If

    End Sub

    Private Sub tvProjectTree_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvProjectTree.BeforeLabelEdit

        ' Only a node without a parent, the project root, may be renamed; an edit on any other
        ' node is cancelled before it starts.
        If Not (tvProjectTree.SelectedNode.Parent Is Nothing) Then e.CancelEdit = True

    End Sub

    Private Sub tvProjectTree_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvProjectTree.AfterLabelEdit
        ' Label is Nothing when the edit was cancelled or the text was left unchanged, so the name
        ' and dirty flag stay as they were.
        If e.Label Is Nothing Then Exit Sub
        Dim tv As TreeView = CType(sender, TreeView)
        Dim n As TreeNode = tv.SelectedNode

        ' The new text becomes the project name and marks the project dirty, so Save Project is
        ' enabled on the next Project menu popup.
        n.Text = e.Label
        CurrentProject.Name = e.Label
        CurrentProject.isDirty = True
    End Sub

    ''' <summary>
    ''' Compares xFile.Name with FileName exactly, so callers must pass the name in the same form
    ''' the File objects hold. The loop does not stop at the first hit; the result is True if any
    ''' editor matches.
    ''' </summary>
    Private Function FileAllreadyOpen(ByVal FileName As String) As Boolean
        Dim ED As frmEdit
        FileAllreadyOpen = False
        If Not MdiChildren Is Nothing Then
            For Each ED In MdiChildren.OfType(Of frmEdit)()
                If ED.xFile.Name = FileName Then FileAllreadyOpen = True
            Next
        End If
    End Function
    ''' <summary>
    ''' With a project open, the user first picks Yes to add the file to the project, No to open it
    ''' alone, or Cancel; with no project, No is assumed. The open dialog is shown in every case,
    ''' and after Cancel the chosen file is ignored.
    ''' </summary>
    Private Sub OpenFile()
        Dim iDoOpen As Integer
        If ProjectNotBlank Then
            iDoOpen = MsgBox("Add file to project?", MsgBoxStyle.YesNoCancel, Application.ProductName)
        Else
            iDoOpen = MsgBoxResult.No
        End If
        OpenFileDialog.InitialDirectory = CurrentProject.Path
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            Dim sName As String = OpenFileDialog.FileName.Replace("/", "\")
            ' Splits at the last backslash. For C:\p\a.nqb, InStrRev gives 5, so the folder is
            ' C:\p\ with its trailing separator and the name is a.nqb. A path with no backslash
            ' gives an empty folder and the whole string as the name.
            Dim psPath As String = Mid(sName, 1, InStrRev(sName, "\"))
            sName = Mid(sName, Len(psPath) + 1)
            If iDoOpen = MsgBoxResult.Yes Then
                ' Folders are compared as exact strings, so the chosen folder must be written
                ' exactly as the project path is, including case and trailing backslash, for the
                ' file to be accepted.
                If psPath <> CurrentProject.Path Then
                    ' OKOnly is zero, so OKOnly Xor Exclamation gives just the Exclamation style
                    ' with an OK button.
                    MsgBox("Path of new file must be the same as the project!", MsgBoxStyle.OKOnly Xor MsgBoxStyle.Exclamation, Application.ProductName)
                    Exit Sub
                End If
                Call CurrentProject.AddFile(New File(sName, psPath))
                Call DisplayProjectTree()
                ' The editor is built on the last FilesList entry, taken as the file AddFile just
                ' added, instead of a new File, and then loads its text from the full path.
                Dim o As New frmEdit(Me, CurrentProject.FilesList.Item(CurrentProject.FileCount - 1), aLang)
                o.OpenFile(psPath & sName)
                o.Show()
            ElseIf iDoOpen = MsgBoxResult.No Then
                ' A file opened outside the project gets its own File object and does not appear
                ' in the tree.
                Dim o As New frmEdit(Me, New File(sName, psPath), aLang)
                o.OpenFile(psPath & sName)
                o.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the Yes branch of OpenFile, this adds the chosen file without checking its folder
    ''' against the project path, and it opens no editor.
    ''' </summary>
    Friend Sub AddFileToProject()
        OpenFileDialog.InitialDirectory = CurrentProject.Path
        If OpenFileDialog.ShowDialog = DialogResult.OK Then
            Dim sName As String = OpenFileDialog.FileName.Replace("/", "\")
            Dim psPath As String = Mid(sName, 1, InStrRev(sName, "\"))
            sName = Mid(sName, Len(psPath) + 1)
            CurrentProject.AddFile(New File(sName, psPath))
            Call DisplayProjectTree()
        End If
    End Sub

	
	Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim sWork As String
		Dim LangEditor As New ActiproSoftware.SyntaxEditor.SyntaxEditor
		' The nqBasic language definition is read from a resource embedded in this assembly into a
		' temporary SyntaxEditor, and only its LanguageDomain is kept in aLang, which every later
		' editor receives. It is loaded before the argument loop because that loop may already
		' open editors.
		LangEditor.LoadLanguageDomainFromBinary(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("dalmeDex.nqBasic.lang"))
		aLang = LangEditor.LanguageDomain
		' Arguments are handled in order. -log and -edit are switches; any other argument is
		' checked for a project or source extension, ignoring case, and is ignored if it has
		' neither.
		For Each sWork In Args
			Select Case sWork
                Case "-log"
                    EnableLog = True
                Case "-edit"
                    mnuSaveToRtf.Visible = True
                    mnuSaveToHTML.Visible = True
                Case Else
                    If sWork.ToLower.EndsWith(".nqp") Then
                        OpenProject(sWork)
                    End If
                    If sWork.ToLower.EndsWith(".nqb") Then
                        ' For C:\p\a.nqb the name is a.nqb and the folder is C:\p\. With no
                        ' backslash LastIndexOf returns -1, which gives the whole argument as the
                        ' name and an empty folder.
                        Dim sName As String = sWork.Substring(sWork.LastIndexOf("\"c) + 1)
                        Dim spName As String = sWork.Substring(0, sWork.LastIndexOf("\"c) + 1)
                        Dim frm As New frmEdit(Me, New File(sName, spName), aLang)
                        Call frm.OpenFile(spName & sName)
                        frm.Show()
                    End If
            End Select
		Next
		' Without -log the log tab is disposed, which also removes it from its parent control,
		' instead of being hidden.
		If EnableLog Then
			tpLog.Enabled = True
		Else
			tpLog.Dispose()
		End If
		' The mode and device come from the nqbasic registry settings, with built-in defaults used
		' when nothing is stored.
		aContLister.sMode = GetSetting("nqbasic", "setting", "emode", "port")
		aContLister.sDevice = GetSetting("nqbasic", "setting", "edevice", "nanocore12dx")
        Call RecentProjectsFill()
	End Sub
    ''' <summary>
    ''' Reads the four recent-project values into sProj and shows a menu item for each non-empty
    ''' one. bAnyProject starts True and is cleared by any entry found; if it stays True, the first
    ''' item shows a disabled None. Items are shown here but never hidden, and only the first item's
    ''' Enabled state is set.
    ''' </summary>
    Private Sub RecentProjectsFill()
        Dim bAnyProject As Boolean = True
        If GetSetting("nqbasic", "recent", "proj1", "") <> "" Then
            sProj(0) = GetSetting("nqbasic", "recent", "proj1", "")
            mnuRecentProject1.Text = sProj(0)
            mnuRecentProject1.Enabled = True
            mnuRecentProject1.Visible = True
            bAnyProject = False
        End If
        If GetSetting("nqbasic", "recent", "proj2", "") <> "" Then
            sProj(1) = GetSetting("nqbasic", "recent", "proj2", "")
            mnuRecentProject2.Text = sProj(1)
            mnuRecentProject2.Visible = True
            bAnyProject = False
        End If
        If GetSetting("nqbasic", "recent", "proj3", "") <> "" Then
            sProj(2) = GetSetting("nqbasic", "recent", "proj3", "")
            mnuRecentProject3.Text = sProj(2)
            mnuRecentProject3.Visible = True
            bAnyProject = False
        End If
        If GetSetting("nqbasic", "recent", "proj4", "") <> "" Then
            sProj(3) = GetSetting("nqbasic", "recent", "proj4", "")
            mnuRecentProject4.Text = sProj(3)
            mnuRecentProject4.Visible = True
            bAnyProject = False
        End If
        If bAnyProject Then
            mnuRecentProject1.Text = "None"
            mnuRecentProject1.Enabled = False
            mnuRecentProject1.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Keeps sProj as a list of four names, most recent first. A new name pushes the others down
    ''' and drops the fourth, so A,B,C,D plus E gives E,A,B,C. A name already in the list moves to
    ''' the top, and the rest close up behind it.
    ''' </summary>
    Private Sub AddToRecentProjects(ByVal filename As String)
        Dim iWork As Integer
        Dim iFound As Integer = -1
        For iWork = 0 To 3
            If sProj(iWork) = filename Then iFound = iWork
        Next
        If iFound = -1 Then
            'shift all back and add at top
            sProj(3) = sProj(2)
            sProj(2) = sProj(1)
            sProj(1) = sProj(0)
            sProj(0) = filename
        Else
            ' i is the next slot to fill, counting up from the bottom. With A,B,C,D and C found at
            ' 2, D stays in slot 3, B moves to 2 and A to 1, then C goes to 0, giving C,A,B,D.
            Dim i As Integer = 3
            For iWork = 3 To 0 Step -1
                If iWork <> iFound Then
                    sProj(i) = sProj(iWork)
                    i -= 1
                End If
            Next
            sProj(0) = filename
        End If
        ' Only non-empty slots are written, so the registry value for an empty slot keeps its old
        ' contents. The menu is then rebuilt from the registry rather than from sProj.
        If sProj(0) <> Nothing Then
            SaveSetting("nqbasic", "recent", "proj1", sProj(0))
        End If
        If sProj(1) <> Nothing Then
            SaveSetting("nqbasic", "recent", "proj2", sProj(1))
        End If
        If sProj(2) <> Nothing Then
            SaveSetting("nqbasic", "recent", "proj3", sProj(2))
        End If
        If sProj(3) <> Nothing Then
            SaveSetting("nqbasic", "recent", "proj4", sProj(3))
        End If
        Call RecentProjectsFill()
    End Sub
    ''' <summary>
    ''' With a project open, Yes creates a file in the project folder, No opens an untitled editor
    ''' outside the project and Cancel does nothing. With no project, an untitled editor opens
    ''' directly.
    ''' </summary>
    Private Sub NewFile()
        Dim iDoOpen As Integer
        If ProjectNotBlank Then
            iDoOpen = MsgBox("Add new file to project?", MsgBoxStyle.YesNoCancel, Application.ProductName)

            If iDoOpen = MsgBoxResult.Yes Then
                NewFileDialog.InitialDirectory = CurrentProject.Path

                If NewFileDialog.ShowDialog = DialogResult.OK Then
                    Dim sName As String = NewFileDialog.FileName.Replace("/", "\")
                    Dim psPath As String = Mid(sName, 1, InStrRev(sName, "\"))
                    sName = Mid(sName, Len(psPath) + 1)
                    ' The same exact-folder rule as in OpenFile applies; on a mismatch nothing is
                    ' added to the project or created on disk.
                    If psPath <> CurrentProject.Path Then
                        MsgBox("Path of new file must be the same as the project!", MsgBoxStyle.OKOnly Xor MsgBoxStyle.Exclamation, Application.ProductName)
                        Exit Sub
                    End If
                    Call CurrentProject.AddFile(New File(sName, psPath))
                    Call DisplayProjectTree()
                    ' Create makes the file on disk, emptying it if it already exists, and Close
                    ' releases the stream it returns straight away. The file is added to the
                    ' project and the tree before it exists on disk.
                    Dim fi As New IO.FileInfo(psPath & sName)
                    fi.Create().Close()
                    ' OpenFile is not called here because the new file is empty, so the editor
                    ' starts blank on the project's last FilesList entry.
                    Dim o As New frmEdit(Me, CurrentProject.FilesList.Item(CurrentProject.FileCount - 1), aLang)
                    o.Show()
                End If
            ElseIf iDoOpen = MsgBoxResult.No Then
                Dim o As New frmEdit(Me, New File("Untitled"), aLang)
                o.Show()
            End If
        Else
            Dim o As New frmEdit(Me, New File("Untitled"), aLang)
            o.Show()
        End If
	End Sub
	
End Class
