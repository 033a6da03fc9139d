' Main window of a tool that renames and moves files and folders. On load it creates the message
' and service helpers, resets the session history, points the ini file next to the executable and
' applies the saved settings. Checking a mode radio button refreshes each undo button from the
' matching history array. Drag-drop, the folder browser and typing all set the rename input
' folder, which is mirrored into History.RenameFolder. Text-change handlers on the before and
' after boxes show warnings through Messages, so Messages and Resources must exist before the user
' edits them.
Option Explicit On
Option Strict On
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Friend Messages As MessageDialog
    Friend Resources As FileRenameService
    ''' <summary>
    ''' History holds the undo arrays for each mode, plus RenameFolder and the HeadMacroWarned flag
    ''' that the handlers below read and write.
    ''' </summary>
    Friend History As FileRenameService.SessionState
    Friend Options As FileRenameService.RenameSettings
    Friend _renameRequest As FileRenameService.RenameSettings
    Friend IsRunning As Boolean

    Private _components As System.ComponentModel.IContainer

    Friend WithEvents PanelDiffMovFile As System.Windows.Forms.Panel
    Friend WithEvents ButtonDiffMovUndo As System.Windows.Forms.Button
    Friend WithEvents ButtonDiffMov As System.Windows.Forms.Button
    Friend WithEvents ButtonDiffMovTarFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxDiffMovTarFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDiffMovTarDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelDupMovTarFolder As System.Windows.Forms.Label
    Friend WithEvents ButtonDiffMovInFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxDiffMovInFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDiffMovInFolderDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelDupMovInFolder As System.Windows.Forms.Label
    Friend WithEvents ButtonDiffMovMovFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxDiffMovMovFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonDiffMovMovDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelDupMovMovFolder As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for OLE drag-drop and the common dialogs
    ''' such as FolderBrowserDialog.
    ''' </summary>
    <System.STAThread()>
    Public Shared Sub Main()
        Application.Run(New MainForm())
    End Sub

    Private Sub HandleFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception ends the remaining setup steps without a message, because the Catch block
        ' below is empty.
        Try
            ' Messages and Resources both receive this form and are created first, because every
            ' later step and handler calls through them.
            Me.Messages = New MessageDialog(Me)
            Me.Resources = New FileRenameService(Me)
            Resources.ResetRenameSettings(Options)
            Resources.ResetSession(History)
            ' Builds the ini path from the executable's folder and the product name, for example
            ' C:\Tools\App.exe with product App gives C:\Tools\App.ini.
            Messages.IniFile.FileName = System.IO.Path.GetDirectoryName(Application.ExecutablePath) & "\" & Application.ProductName & ".ini"
            Me.Text = Application.ProductName & " Ver" & Application.ProductVersion
            InitializeToolTips()
            Icon = AppIcons.Normal
            RadioButtonWorkFileName.Checked = True
            ' Called directly so the undo buttons match the freshly reset history before the user
            ' changes mode.
            UpdateUndoButtons(Nothing, Nothing)
            IsRunning = False
            TimerLimit.Stop()
            Size = MinimumSize
            RadioButtonWorkFileName.Checked = True
            ' All three panels are placed at the same point and overlap, so the visible panel is
            ' the only thing that tells them apart.
            PanelRen.Location = New Point(5, 115)
            PanelMov.Location = New Point(5, 115)
            PanelDiffMovFile.Location = New Point(5, 115)
            ' Loaded settings are copied into Options before they are applied, so Options holds
            ' the saved values from then on.
            Resources.CopyRenameSettings(Resources.LoadRenameSettings(), Options)
            ApplySettings(Options, False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateUndoButtons(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonWorkFolderMov.CheckedChanged, RadioButtonWorkFolderName.CheckedChanged, RadioButtonWorkFileMov.CheckedChanged, RadioButtonWorkFileName.CheckedChanged
        Try
            If RadioButtonWorkFileName.Checked Then
                ' A history of length 0 or 1 leaves the button disabled. The count shown is one
                ' less than the length, so a length of 4 shows 元に戻す(3).
                If IsNothing(History.FileRenameHistory) OrElse History.FileRenameHistory.Length <= 1 Then
                    ButtonRenUndo.Enabled = False
                    ButtonRenUndo.Text = "元に戻す"
                Else
                    ButtonRenUndo.Enabled = True
                    ButtonRenUndo.Text = "元に戻す(" & (History.FileRenameHistory.Length - 1) & ")"
                End If
            ElseIf RadioButtonWorkFileMov.Checked Then
                ' The shared move label is reworded for file mode here and for folder mode in the
                ' folder-move branch.
                LabelMov.Text = "移動対象ファイル名の部分指定"
                If IsNothing(History.FileMoveHistory) OrElse History.FileMoveHistory.Length <= 1 Then
                    ButtonMovUndo.Enabled = False
                    ButtonMovUndo.Text = "元に戻す"
                Else
                    ButtonMovUndo.Enabled = True
                    ButtonMovUndo.Text = "元に戻す(" & (History.FileMoveHistory.Length - 1) & ")"
                End If
            ElseIf RadioButtonWorkFolderName.Checked Then
                If IsNothing(History.FolderRenameHistory) OrElse History.FolderRenameHistory.Length <= 1 Then
                    ButtonRenUndo.Enabled = False
                    ButtonRenUndo.Text = "元に戻す"
                Else
                    ButtonRenUndo.Enabled = True
                    ButtonRenUndo.Text = "元に戻す(" & (History.FolderRenameHistory.Length - 1) & ")"
                End If
            ElseIf RadioButtonWorkFolderMov.Checked Then
                LabelMov.Text = "移動対象フォルダー名の部分指定"
                If IsNothing(History.FolderMoveHistory) OrElse History.FolderMoveHistory.Length <= 1 Then
                    ButtonMovUndo.Enabled = False
                    ButtonMovUndo.Text = "元に戻す"
                Else
                    ButtonMovUndo.Enabled = True
                    ButtonMovUndo.Text = "元に戻す(" & (History.FolderMoveHistory.Length - 1) & ")"
                End If
            ElseIf RadioButtonDiffFileMov.Checked Then
                ' This branch uses its own button, ButtonDiffMovUndo, because the
                ' differential-move panel has a separate undo control.
                If IsNothing(History.DiffMoveHistory) OrElse History.DiffMoveHistory.Length <= 1 Then
                    ButtonDiffMovUndo.Enabled = False
                    ButtonDiffMovUndo.Text = "元に戻す"
                Else
                    ButtonDiffMovUndo.Enabled = True
                    ButtonDiffMovUndo.Text = "元に戻す(" & (History.DiffMoveHistory.Length - 1) & ")"
                End If
            End If
            ' Runs after the buttons are updated, whichever mode is checked.
            UpdatePanelVisibility()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub HandleFileDragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ButtonRenDragDrop.DragEnter
        Try
            ' Copy is the only effect offered, so the drop only reads the dropped paths.
            e.Effect = DragDropEffects.Copy

        Catch ex As Exception
        End Try
    End Sub
    Private Sub HandleFileDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ButtonRenDragDrop.DragDrop
        Try
            ' "FileNameW" carries the dropped paths as a Unicode string array. Only the first path
            ' is used.
            If e.Data.GetDataPresent("FileNameW") Then
                Dim files() As String
                files = CType(e.Data.GetData("FileNameW"), String())
                If files.Length > 0 Then
                    ' A dropped file gives its containing folder. Any other path, such as a
                    ' folder, is used as it stands.
                    If System.IO.File.Exists(files(0)) Then
                        TextBoxRenInFolder.Text = System.IO.Path.GetDirectoryName(files(0))
                    Else
                        TextBoxRenInFolder.Text = files(0)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BrowseFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRenInFolder.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog
        dialog.Description = "フォルダーを選択してください。"
        dialog.ShowNewFolderButton = True
        ' The text box changes only on OK, so cancelling keeps the current folder.
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            TextBoxRenInFolder.Text = dialog.SelectedPath
        End If
    End Sub
    Private Sub HandleRenInFolderKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxRenInFolder.KeyDown
        ' Ctrl+A selects all the text, and SuppressKeyPress stops the keystroke from reaching the
        ' box as input.
        If e.KeyCode = Keys.A And e.Control Then
            TextBoxRenInFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub
    Private Sub HandleRenBeforeKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxRenBef.KeyDown
        If e.KeyCode = Keys.A And e.Control Then
            TextBoxRenBef.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub
    Private Sub HandleRenAfterKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxRenAft.KeyDown
        If e.KeyCode = Keys.A And e.Control Then
            TextBoxRenAft.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub
    ''' <summary>
    ''' Fires on programmatic changes as well, so drag-drop and the browser also update
    ''' History.RenameFolder.
    ''' </summary>
    Private Sub OnRenInFolderTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRenInFolder.TextChanged
        ' RenameFolder follows every edit, even a partial path that does not exist yet.
        History.RenameFolder = TextBoxRenInFolder.Text
    End Sub
    Private Sub ValidateRenBeforeText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRenBef.TextChanged
        ' Once HeadMacroWarned is set, this handler never shows the warning again.
        If Not History.HeadMacroWarned Then
            Dim beforeText As String
            beforeText = TextBoxRenBef.Text
            ' Only a "[^]" after the first character warns: "ab[^]" finds index 2 and warns, while
            ' "[^]ab" finds index 0 and does not.
            If beforeText.IndexOf("[^]") > 0 Then
                ' The flag is set before the message is shown, so the warning appears at most once
                ' per session state.
                History.HeadMacroWarned = True
                Messages.ShowMessage(Resources.GetMessage(202), MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub
    Private Sub ValidateRenAfterText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxRenAft.TextChanged
        Dim invalidChars() As Char
        ' Invalid file-name characters include path separators, so typing a backslash also
        ' triggers the message.
        invalidChars = System.IO.Path.GetInvalidFileNameChars()

        ' Checked on every change, so each keystroke shows the message again while any invalid
        ' character remains.
        If TextBoxRenAft.Text.IndexOfAny(invalidChars) >= 0 Then
            Messages.ShowMessage(Resources.GetMessage(200), MessageBoxIcon.Hand)
        End If
    End Sub
End Class
