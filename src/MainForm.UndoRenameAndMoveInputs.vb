' Undoes the newest recorded batch of file or folder renames, and handles the move-tab inputs
' (drag-drop, folder browsing, Ctrl+A) and the rename option combos. UndoRename takes the last
' dictionary in History.FileRenameHistory or History.FolderRenameHistory, moves each key path to
' its mapped value, and removes each entry that moves successfully. It then drops the batch from
' the history array once the batch is empty, appends a log to a daily file and reports the counts.
' The input handlers copy text box and combo values straight into History and Options as they
' change.
Option Strict On
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub UndoRename(sender As System.Object, e As System.EventArgs) Handles ButtonRenUndo.Click
        ' Guards against re-entry: Application.DoEvents inside the loop below processes clicks, so
        ' a second press of the undo button could otherwise start another undo mid-run.
        If IsRunning = True Then
            Exit Sub
        End If
        IsRunning = True

        ' The loop re-reads the mode radio buttons on every item, so they and the other rename
        ' inputs stay disabled until the run ends.
        RadioButtonWorkFileName.Enabled = False
        RadioButtonWorkFileMov.Enabled = False
        RadioButtonWorkFolderName.Enabled = False
        RadioButtonWorkFolderMov.Enabled = False
        RadioButtonDiffFileMov.Enabled = False

        TextBoxRenInFolder.Enabled = False
        TextBoxRenBef.Enabled = False
        TextBoxRenAft.Enabled = False

        ComboRenZero.Enabled = False
        ComboRenSort.Enabled = False
        ComboRenAscending.Enabled = False

        ButtonRenDragDrop.Enabled = False
        ButtonRenInFolder.Enabled = False
        ButtonRen.Enabled = False
        ButtonRenUndo.Enabled = False

        Dim successCount As Integer = 0
        Dim errorCount As Integer = 0
        Dim lastTarget As String = String.Empty

        ' Starts with one empty string so that, when neither rename mode is checked, the loop runs
        ' once, skips that entry and only "UNDO:Unknown" is logged.
        Dim targets() As String = {String.Empty}
        ' One log file per calendar day, appended to on every run.
        Dim logFileName As String = String.Concat(Date.Now.ToString("yyyyMMdd"), ".log")
        Dim logText As String = String.Concat("DTM:", Date.Now.ToString("yyyy/MM/dd HH:mm"), Environment.NewLine)

        If RadioButtonWorkFileName.Checked = True Then
            ' Keys are copied with ToArray because the loop removes entries from this same
            ' dictionary, and changing a dictionary while enumerating its live Keys throws.
            targets = History.FileRenameHistory(History.FileRenameHistory.Length - 1).Keys.ToArray
            logText &= String.Concat("UNDO:FILE_RENAME", Environment.NewLine)
        ElseIf RadioButtonWorkFolderName.Checked = True Then
            targets = History.FolderRenameHistory(History.FolderRenameHistory.Length - 1).Keys.ToArray
            logText &= String.Concat("UNDO:FOLDER_RENAME", Environment.NewLine)
        Else
            logText &= String.Concat("UNDO:Unknown", Environment.NewLine)
        End If

        For Each target As String In targets
            Try
                If String.IsNullOrEmpty(target) = True Then
                    Continue For
                End If
                ' Keeps the form responsive while a large batch is moved.
                Application.DoEvents()
                If RadioButtonWorkFileName.Checked = True Then
                    ' The key is the path to move from and its value is the destination. The entry
                    ' is removed only after both the move and the log line succeed, so failed
                    ' items stay in the batch for a later undo.
                    File.Move(target, History.FileRenameHistory(History.FileRenameHistory.Length - 1)(target))
                    logText &= String.Concat("""", target, """", Space(1), """", History.FileRenameHistory(History.FileRenameHistory.Length - 1)(target), """", Environment.NewLine)
                    History.FileRenameHistory(History.FileRenameHistory.Length - 1).Remove(target)

                ElseIf RadioButtonWorkFolderName.Checked = True Then
                    Directory.Move(target, History.FolderRenameHistory(History.FolderRenameHistory.Length - 1)(target))
                    logText &= String.Concat("""", target, """", Space(1), """", History.FolderRenameHistory(History.FolderRenameHistory.Length - 1)(target), """", Environment.NewLine)
                    History.FolderRenameHistory(History.FolderRenameHistory.Length - 1).Remove(target)
                End If

                successCount += 1
            Catch ex As Exception
                ' On failure the entry stays in history. The count and the last target feed the
                ' final message, and newlines in the exception text become spaces so each ERR:MSG
                ' record fits on one log line.
                errorCount += 1
                lastTarget = target
                If RadioButtonWorkFileName.Checked = True Then
                    logText &= String.Concat("ERR:IN:", target, Environment.NewLine, "ERR:OUT:", History.FileRenameHistory(History.FileRenameHistory.Length - 1)(target), Environment.NewLine, "ERR:MSG:", Replace(ex.Message, Environment.NewLine, Space(1)), Environment.NewLine)

                ElseIf RadioButtonWorkFolderName.Checked = True Then
                    logText &= String.Concat("ERR:IN:", target, Environment.NewLine, "ERR:OUT:", History.FolderRenameHistory(History.FolderRenameHistory.Length - 1)(target), Environment.NewLine, "ERR:MSG:", Replace(ex.Message, Environment.NewLine, Space(1)), Environment.NewLine)
                End If
            End Try
        Next


        If RadioButtonWorkFileName.Checked = True Then
            If IsNothing(History.FileRenameHistory) = False Then
                ' Once every entry in the newest batch has been undone, the batch is dropped. With
                ' Length 3, ReDim Preserve to upper bound 1 leaves 2 batches and keeps undo
                ' enabled. With Length 1 or 2, the whole history is set to Nothing and undo is
                ' disabled. If any entries remain, the array is left as it is.
                If History.FileRenameHistory(History.FileRenameHistory.Length - 1).Count < 1 Then
                    If History.FileRenameHistory.Length > 2 Then
                        ReDim Preserve History.FileRenameHistory(History.FileRenameHistory.Length - 2)
                        ButtonRenUndo.Enabled = True
                    Else
                        History.FileRenameHistory = Nothing
                        ButtonRenUndo.Enabled = False
                    End If
                End If
            End If

        ElseIf RadioButtonWorkFolderName.Checked = True Then
            If IsNothing(History.FolderRenameHistory) = False Then
                If History.FolderRenameHistory(History.FolderRenameHistory.Length - 1).Count < 1 Then
                    If History.FolderRenameHistory.Length > 2 Then
                        ReDim Preserve History.FolderRenameHistory(History.FolderRenameHistory.Length - 2)
                        ButtonRenUndo.Enabled = True
                    Else
                        History.FolderRenameHistory = Nothing
                        ButtonRenUndo.Enabled = False
                    End If
                End If
            End If
        End If

        Call UpdateUndoButtons(0)

        ' Logging errors are swallowed so they cannot stop the result message or the re-enabling
        ' of controls. The trailing blank line separates runs in the daily file. The folder and
        ' file name are joined by plain concatenation, so Resources.LogFolder must already end
        ' with a separator.
        Try
            If Directory.Exists(Resources.LogFolder) = False Then Directory.CreateDirectory(Resources.LogFolder)
            logText &= Environment.NewLine
            File.AppendAllText(String.Concat(Resources.LogFolder, logFileName), logText)
        Catch ex As Exception
        End Try

        ' Any failure shows the error count and the last failing path. Otherwise the number of
        ' successful moves is shown.
        If errorCount > 0 Then
            Call Messages.ShowMessage(String.Concat("エラーが発生しました。", Environment.NewLine, "エラー件数：", CStr(errorCount), "件", Environment.NewLine, "エラー最後の対象：", lastTarget), MessageBoxIcon.Error)

        Else
            Call Messages.ShowMessage(String.Concat("処理件数：", CStr(successCount)), MessageBoxIcon.Information)
        End If

        ' Only the inputs are restored here. The state of the undo button comes from the history
        ' trimming above.
        RadioButtonWorkFileName.Enabled = True
        RadioButtonWorkFileMov.Enabled = True
        RadioButtonWorkFolderName.Enabled = True
        RadioButtonWorkFolderMov.Enabled = True
        RadioButtonDiffFileMov.Enabled = True

        TextBoxRenInFolder.Enabled = True
        TextBoxRenBef.Enabled = True
        TextBoxRenAft.Enabled = True

        ComboRenZero.Enabled = True
        ComboRenSort.Enabled = True
        ComboRenAscending.Enabled = True

        ButtonRenDragDrop.Enabled = True
        ButtonRenInFolder.Enabled = True

        TimerLimit.Start()

    End Sub

    ''' <summary>
    ''' Accepting every drag as Copy lets the button receive any drop. The DragDrop handler decides
    ''' whether the data is usable.
    ''' </summary>
    Private Sub AcceptDragCopyMovIn(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonMovInDragDrop.DragEnter
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' "FileNameW" holds the dropped paths as a string array, and only the first is used. A dropped
    ''' file yields its containing folder, and anything else is taken as a folder path. Bad data is
    ''' ignored.
    ''' </summary>
    Private Sub SetMovInFromDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonMovInDragDrop.DragDrop
        Try
            If e.Data.GetDataPresent("FileNameW") = True Then
                Dim droppedPaths() As String = CType(e.Data.GetData("FileNameW"), String())
                If droppedPaths.Length > 0 Then
                    If File.Exists(droppedPaths(0)) Then
                        TextBoxMovInFolder.Text = Path.GetDirectoryName(droppedPaths(0))
                    Else
                        TextBoxMovInFolder.Text = droppedPaths(0)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BrowseMovInFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMovInFolder.Click
        ' A chosen folder replaces the text box contents, which in turn updates
        ' History.SourceFolder through its TextChanged handler. Cancelling leaves both unchanged.
        Dim dialog As New FolderBrowserDialog
        dialog.Description = "フォルダーを選択してください。"
        dialog.ShowNewFolderButton = True
        If dialog.ShowDialog(Me) = DialogResult.OK Then
            TextBoxMovInFolder.Text = dialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Every edit is copied at once, so History.SourceFolder always matches the box, including
    ''' partly typed paths.
    ''' </summary>
    Private Sub SaveMovInFolderPath(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMovInFolder.TextChanged
        History.SourceFolder = TextBoxMovInFolder.Text
    End Sub

    Private Sub SelectAllMovInFolder(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxMovInFolder.KeyDown
        ' Ctrl+A selects all text. SuppressKeyPress stops the key from also reaching the text box
        ' as a normal keystroke.
        If (e.KeyCode = Keys.A And e.Control) = True Then
            TextBoxMovInFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub SelectAllMovOutFolder(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxMovOutFolder.KeyDown
        If (e.KeyCode = Keys.A And e.Control) = True Then
            TextBoxMovOutFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub SelectAllMov(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxMov.KeyDown
        If (e.KeyCode = Keys.A And e.Control) = True Then
            TextBoxMov.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub AcceptDragCopyMovOut(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonMovOutDragDrop.DragEnter
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors SetMovInFromDrop for the output folder: a dropped file gives its parent folder, and
    ''' any other first path is used as is.
    ''' </summary>
    Private Sub SetMovOutFromDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonMovOutDragDrop.DragDrop
        Try
            If e.Data.GetDataPresent("FileNameW") = True Then
                Dim droppedPaths() As String = CType(e.Data.GetData("FileNameW"), String())
                If droppedPaths.Length > 0 Then
                    If File.Exists(droppedPaths(0)) Then
                        TextBoxMovOutFolder.Text = Path.GetDirectoryName(droppedPaths(0))
                    Else
                        TextBoxMovOutFolder.Text = droppedPaths(0)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BrowseMovOutFolder(sender As System.Object, e As System.EventArgs) Handles ButtonMovOutFolder.Click
        ' Same flow as BrowseMovInFolder, but any exception from the dialog is swallowed.
        Dim dialog As New FolderBrowserDialog
        Try
            dialog.Description = "フォルダーを選択してください。"
            dialog.ShowNewFolderButton = True
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                TextBoxMovOutFolder.Text = dialog.SelectedPath
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The selected index is mapped through GetZeroLabel and converted with CInt. If the lookup or
    ''' conversion throws, Options.DigitWidth keeps its previous value.
    ''' </summary>
    Private Sub SaveZeroOption(sender As System.Object, e As System.EventArgs) Handles ComboRenZero.SelectedIndexChanged
        Try
            Options.DigitWidth = CInt(GetZeroLabel(ComboRenZero.SelectedIndex))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The selected index is translated by GetSortName. On failure Options.SortKey is left
    ''' unchanged.
    ''' </summary>
    Private Sub SaveSortOption(sender As System.Object, e As System.EventArgs) Handles ComboRenSort.SelectedIndexChanged
        Try
            Options.SortKey = GetSortName(ComboRenSort.SelectedIndex)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the sort direction. Exceptions leave Options.SortOrder unchanged.
    ''' </summary>
    Private Sub SaveAscendingOption(sender As System.Object, e As System.EventArgs) Handles ComboRenAscending.SelectedIndexChanged
        Try
            Options.SortOrder = GetAscendingName(ComboRenAscending.SelectedIndex)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every edit is copied to History.TargetFolder, including text set by drops and the folder
    ''' dialog.
    ''' </summary>
    Private Sub SaveMovOutFolderPath(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMovOutFolder.TextChanged
        History.TargetFolder = TextBoxMovOutFolder.Text
    End Sub
End Class
