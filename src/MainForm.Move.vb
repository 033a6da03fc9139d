' Moves files or immediate subfolders whose names contain a search text from a source folder into
' a target folder, and reverses the latest such batch on request. RunMove and UndoMove share
' History. There, FileMoveHistory and FolderMoveHistory are arrays of batches, and each batch is a
' Dictionary mapping new path to original path; a run appends a batch and undo consumes the last
' one. Both handlers set IsRunning and disable the input controls before working, which blocks
' re-entry while Application.DoEvents pumps clicks. Both append a text record to a daily log file
' under Resources.LogFolder. The file-move and folder-move radio buttons pick the history array
' and the System.IO call, so the same choice must be active when undoing.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs one move batch: validate folders, optionally create the target, open a new history
    ''' batch, move matching entries, write the log, then report the count and drop the batch if
    ''' nothing moved. Every early exit restores the controls and clears IsRunning itself, since
    ''' nothing else does on those paths.
    ''' </summary>
    Private Sub RunMove(sender As Object, e As EventArgs) Handles ButtonMov.Click
        Dim fileName = String.Empty
        ' Stays 0 if an exception hits before the loop, such as GetFiles failing, so the
        ' zero-count cleanup below still discards the batch that was opened.
        Dim movedCount As Integer
        Dim items() As String = {}
        Dim logFileName As String
        Dim logText As String = String.Empty

        ' Application.DoEvents in the loop lets further Click events run mid-batch; this guard
        ' makes them fall through without doing anything.
        If Not Me.IsRunning Then
            Me.IsRunning = True

            RadioButtonWorkFileName.Enabled = False
            RadioButtonWorkFileMov.Enabled = False
            RadioButtonWorkFolderName.Enabled = False
            RadioButtonWorkFolderMov.Enabled = False
            RadioButtonDiffFileMov.Enabled = False

            TextBoxMovInFolder.Enabled = False
            TextBoxMovOutFolder.Enabled = False
            TextBoxMov.Enabled = False

            ButtonMovInDragDrop.Enabled = False
            ButtonMovOutDragDrop.Enabled = False

            ButtonMovInFolder.Enabled = False
            ButtonMovOutFolder.Enabled = False
            ButtonMov.Enabled = False

            ButtonMovUndo.Enabled = False

            ' Both folders come from History, not from the text boxes. ButtonMovUndo was disabled
            ' above, so UpdateUndoButtons(1) is needed to set it again on this exit.
            If (Me.History.SourceFolder = String.Empty) Or (Me.History.TargetFolder = String.Empty) Then
                Me.Messages.ShowMessage(Me.Resources.GetMessage(201), MessageBoxIcon.Error)

                RadioButtonWorkFileName.Enabled = True
                RadioButtonWorkFileMov.Enabled = True
                RadioButtonWorkFolderName.Enabled = True
                RadioButtonWorkFolderMov.Enabled = True
                RadioButtonDiffFileMov.Enabled = True

                TextBoxMovInFolder.Enabled = True
                TextBoxMovOutFolder.Enabled = True
                TextBoxMov.Enabled = True

                ButtonMovInDragDrop.Enabled = True
                ButtonMovOutDragDrop.Enabled = True

                ButtonMovInFolder.Enabled = True
                ButtonMovOutFolder.Enabled = True
                ButtonMov.Enabled = True
                Me.UpdateUndoButtons(1)

                Me.IsRunning = False
                Exit Sub
            End If

            ' A missing target folder is created only when the user answers Yes; a No or a
            ' creation failure aborts with the same restore sequence.
            If System.IO.Directory.Exists(Me.History.TargetFolder) = False Then
                If Me.Messages.ShowMessage(Me.Resources.GetMessage(400), MessageBoxIcon.Question, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    Try
                        System.IO.Directory.CreateDirectory(Me.History.TargetFolder)
                    Catch ex As Exception
                        Me.Messages.ShowMessage(Me.Resources.GetMessage(304) & Environment.NewLine & ex.Message, MessageBoxIcon.Error)

                        RadioButtonWorkFileName.Enabled = True
                        RadioButtonWorkFileMov.Enabled = True
                        RadioButtonWorkFolderName.Enabled = True
                        RadioButtonWorkFolderMov.Enabled = True
                        RadioButtonDiffFileMov.Enabled = True

                        TextBoxMovInFolder.Enabled = True
                        TextBoxMovOutFolder.Enabled = True
                        TextBoxMov.Enabled = True

                        ButtonMovInDragDrop.Enabled = True
                        ButtonMovOutDragDrop.Enabled = True

                        ButtonMovInFolder.Enabled = True
                        ButtonMovOutFolder.Enabled = True
                        ButtonMov.Enabled = True
                        Me.UpdateUndoButtons(1)

                        Me.IsRunning = False
                        Exit Sub
                    End Try
                Else
                    RadioButtonWorkFileName.Enabled = True
                    RadioButtonWorkFileMov.Enabled = True
                    RadioButtonWorkFolderName.Enabled = True
                    RadioButtonWorkFolderMov.Enabled = True
                    RadioButtonDiffFileMov.Enabled = True

                    TextBoxMovInFolder.Enabled = True
                    TextBoxMovOutFolder.Enabled = True
                    TextBoxMov.Enabled = True

                    ButtonMovInDragDrop.Enabled = True
                    ButtonMovOutDragDrop.Enabled = True

                    ButtonMovInFolder.Enabled = True
                    ButtonMovOutFolder.Enabled = True
                    ButtonMov.Enabled = True
                    Me.UpdateUndoButtons(1)

                    Me.IsRunning = False
                    Exit Sub
                End If
            End If

            Try
                ' Set before the mode check so the final log write has a file name even when
                ' neither move mode is selected; the name is the current date, so all runs on one
                ' day append to one file.
                logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"

                If Me.RadioButtonWorkFileMov.Checked Then
                    ' ReDim Preserve to upper bound Length grows the array by one, so a length-2
                    ' history gets its new batch at index 2. A fresh history uses upper bound 1,
                    ' which means length 2 with index 0 left Nothing and the batch at index 1.
                    ' That is why the shrink checks treat Length > 2 as more than one batch.
                    If IsNothing(Me.History.FileMoveHistory) = False Then
                        ReDim Preserve Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length)
                        Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1) = New Dictionary(Of String, String)
                    Else
                        ReDim Me.History.FileMoveHistory(1)
                        Me.History.FileMoveHistory(1) = New Dictionary(Of String, String)
                    End If
                    ' Only the top-level files of the source folder are taken; subfolders are not
                    ' descended.
                    items = System.IO.Directory.GetFiles(Me.History.SourceFolder)

                    logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
                    logText = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine
                    logText &= "JOB:FILE_MOVE" & Environment.NewLine
                ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                    If IsNothing(Me.History.FolderMoveHistory) = False Then
                        ReDim Preserve Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length)
                        Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1) = New Dictionary(Of String, String)
                    Else
                        ReDim Me.History.FolderMoveHistory(1)
                        Me.History.FolderMoveHistory(1) = New Dictionary(Of String, String)
                    End If
                    ' Folder mode takes the immediate subfolders instead and moves each one whole,
                    ' contents included.
                    items = System.IO.Directory.GetDirectories(Me.History.SourceFolder)

                    logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
                    logText = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine
                    logText &= "JOB:FOLDER_MOVE" & Environment.NewLine
                End If
                ' Each log record reads DTM, JOB, TMP, MOV, TAR, then one quoted "source" "target"
                ' pair per moved item, optional ERR lines, and a blank separator line.
                logText &= "TMP:" & Me.TextBoxMovInFolder.Text & Environment.NewLine
                logText &= "MOV:" & Me.TextBoxMovOutFolder.Text & Environment.NewLine
                logText &= "TAR:" & Me.TextBoxMov.Text & Environment.NewLine

                System.Threading.Thread.Sleep(500)
                movedCount = 0
                For Each itemPath In items
                    ' Keeps the window responsive during long batches; re-entrant clicks are
                    ' stopped by IsRunning and the disabled controls.
                    Application.DoEvents()

                    Try
                        fileName = IO.Path.GetFileName(itemPath)
                        ' Case-sensitive substring match on the name alone, and an empty search
                        ' text matches every item. Example: text "abc" matches "xabcx.txt" but not
                        ' "ABC.txt".
                        If fileName.IndexOf(Me.TextBoxMov.Text) >= 0 Then
                            If Me.RadioButtonWorkFileMov.Checked Then
                                ' The destination keeps the original name. If an entry of that
                                ' name already exists in the target, the move throws and the Catch
                                ' below ends the batch.
                                System.IO.File.Move(itemPath, Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName)
                                ' Keys are destination paths and values are original paths, so
                                ' undo can find where each entry came from. Names are unique
                                ' within one source folder, so keys do not collide within a batch.
                                Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Add(Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName, itemPath)
                            ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                                System.IO.Directory.Move(itemPath, Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName)
                                Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Add(Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName, itemPath)
                            End If

                            logText &= """" & itemPath & """" & Space(1) & """" & Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName & """" & Environment.NewLine
                            movedCount += 1
                        End If

                    Catch ex As Exception
                        ' The first failure stops the loop through Exit For. Entries already moved
                        ' stay moved and stay in the batch, so they can still be undone. The ERR
                        ' lines record source, destination and message, with line breaks flattened
                        ' to keep one value per line.
                        Me.Messages.ShowMessage("エラーが発生したので処理を中止しました。" & vbCrLf & "ファイル名：" & fileName, MessageBoxIcon.Error)

                        logText &= "ERR:IN:" & itemPath & Environment.NewLine
                        logText &= "ERR:OUT:" & Me.History.TargetFolder & IO.Path.DirectorySeparatorChar & fileName & Environment.NewLine
                        logText &= "ERR:MSG:" & Replace(ex.Message, Environment.NewLine, Space(1)) & Environment.NewLine
                        Exit For
                    End Try
                Next

                ' LogFolder is joined to the file name by plain concatenation, so it has to end
                ' with a directory separator already.
                If Not System.IO.Directory.Exists(Me.Resources.LogFolder) Then
                    System.IO.Directory.CreateDirectory(Me.Resources.LogFolder)
                End If
                logText &= Environment.NewLine
                System.IO.File.AppendAllText(Me.Resources.LogFolder & logFileName, logText)

            Catch ex As Exception
                ' Failures outside the per-item Try, such as an unreadable source folder or a log
                ' write error, are only shown; the count handling below still runs.
                Me.Messages.ShowMessage(ex.Message, MessageBoxIcon.Error)
            End Try

            If movedCount > 0 Then
                Me.Messages.ShowMessage("処理件数：" & movedCount, MessageBoxIcon.Information)
            ElseIf movedCount = 0 Then
                Me.Messages.ShowMessage("処理件数：0", MessageBoxIcon.Information)

                ' Uses the same mode radio as the run, which cannot have changed because the
                ' radios stayed disabled throughout.
                If Me.RadioButtonWorkFileMov.Checked Then
                    If IsNothing(Me.History.FileMoveHistory) = False Then
                        ' A run that moved nothing drops its empty batch so undo targets the
                        ' previous one. Example: length 3 shrinks to 2. A single-batch history is
                        ' cleared instead.
                        If Me.History.FileMoveHistory.Length > 2 Then
                            ReDim Preserve Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 2)
                        Else
                            Me.History.FileMoveHistory = Nothing
                        End If
                    End If
                ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                    If IsNothing(Me.History.FolderMoveHistory) = False Then
                        If Me.History.FolderMoveHistory.Length > 2 Then
                            ReDim Preserve Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 2)
                        Else
                            Me.History.FolderMoveHistory = Nothing
                        End If
                    End If
                End If

            End If

            ' Runs after the history may have shrunk, so the undo button reflects the remaining
            ' batches.
            Me.UpdateUndoButtons(1)
            RadioButtonWorkFileName.Enabled = True
            RadioButtonWorkFileMov.Enabled = True
            RadioButtonWorkFolderName.Enabled = True
            RadioButtonWorkFolderMov.Enabled = True
            RadioButtonDiffFileMov.Enabled = True

            TextBoxMovInFolder.Enabled = True
            TextBoxMovOutFolder.Enabled = True
            TextBoxMov.Enabled = True

            ButtonMovInDragDrop.Enabled = True
            ButtonMovOutDragDrop.Enabled = True

            ButtonMovInFolder.Enabled = True
            ButtonMovOutFolder.Enabled = True

            ' Unlike the early exits, ButtonMov and IsRunning are left as they are here;
            ' TimerLimit is started instead.
            Me.TimerLimit.Start()

        End If
    End Sub

    ''' <summary>
    ''' Reverses the last batch of the selected mode by moving each recorded destination back to its
    ''' original path. Unlike RunMove, a failure does not stop the loop: failed entries are counted,
    ''' logged and kept in the batch, so a second undo retries only them. Example: in a batch of 3
    ''' where one original name is taken again, the result is successCount 2, errorCount 1 and one
    ''' entry left.
    ''' </summary>
    Private Sub UndoMove(sender As Object, e As EventArgs) Handles ButtonMovUndo.Click

        If Not Me.IsRunning Then
            Me.IsRunning = True

            RadioButtonWorkFileName.Enabled = False
            RadioButtonWorkFileMov.Enabled = False
            RadioButtonWorkFolderName.Enabled = False
            RadioButtonWorkFolderMov.Enabled = False
            RadioButtonDiffFileMov.Enabled = False

            TextBoxMovInFolder.Enabled = False
            TextBoxMovOutFolder.Enabled = False
            TextBoxMov.Enabled = False

            ButtonMovInDragDrop.Enabled = False
            ButtonMovOutDragDrop.Enabled = False

            ButtonMovInFolder.Enabled = False
            ButtonMovOutFolder.Enabled = False
            ButtonMov.Enabled = False

            ButtonMovUndo.Enabled = False

            Dim successCount As Integer = 0
            Dim errorCount As Integer = 0
            Dim lastTarget As String = String.Empty
            ' A one-element array holding an empty string, which the loop skips; with neither move
            ' mode selected, only an UNDO:Unknown record is logged.
            Dim targets() As String = {String.Empty}
            Dim logFileName As String = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
            Dim logText As String = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine

            If Me.RadioButtonWorkFileMov.Checked Then
                ' The keys are copied to an array because entries are removed from the dictionary
                ' inside the loop, and enumerating the dictionary itself would fail after the
                ' first Remove.
                targets = Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Keys.ToArray
                logText &= "UNDO:FILE_MOVE" & Environment.NewLine
            ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                targets = Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Keys.ToArray
                logText &= "UNDO:FOLDER_MOVE" & Environment.NewLine
            Else
                logText &= "UNDO:Unknown" & Environment.NewLine
            End If

            For Each target In targets
                Try
                    If String.IsNullOrEmpty(target) Then Continue For

                    Application.DoEvents()
                    If Me.RadioButtonWorkFileMov.Checked Then
                        ' The entry is removed only after the move and its log line succeed, so
                        ' every failed entry stays in the batch.
                        System.IO.File.Move(target, Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Item(target))

                        logText &= """" & target & """" & Space(1) & """" & Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Item(target) & """" & Environment.NewLine

                        Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Remove(target)
                    ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                        System.IO.Directory.Move(target, Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Item(target))

                        logText &= """" & target & """" & Space(1) & """" & Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Item(target) & """" & Environment.NewLine

                        Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Remove(target)
                    End If

                    successCount += 1
                Catch ex As Exception
                    ' The failed entry is still in the dictionary, so its original path can be
                    ' looked up for the ERR:OUT line.
                    errorCount += 1
                    lastTarget = target

                    If Me.RadioButtonWorkFileMov.Checked Then
                        logText &= "ERR:IN:" & target & Environment.NewLine
                        logText &= "ERR:OUT:" & Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Item(target) & Environment.NewLine
                        logText &= "ERR:MSG:" & Replace(ex.Message, Environment.NewLine, Space(1)) & Environment.NewLine
                    ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                        logText &= "ERR:IN:" & target & Environment.NewLine
                        logText &= "ERR:OUT:" & Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Item(target) & Environment.NewLine
                        logText &= "ERR:MSG:" & Replace(ex.Message, Environment.NewLine, Space(1)) & Environment.NewLine
                    End If
                End Try
            Next

            ' An emptied batch is dropped with the same Length > 2 rule as in RunMove. Index 0 is
            ' never a batch, so length 2 means this was the only one, and the whole history is
            ' cleared.
            If Me.RadioButtonWorkFileMov.Checked Then
                If IsNothing(Me.History.FileMoveHistory) = False Then
                    If Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 1).Count < 1 Then
                        If Me.History.FileMoveHistory.Length > 2 Then
                            ReDim Preserve Me.History.FileMoveHistory(Me.History.FileMoveHistory.Length - 2)
                            ButtonMovUndo.Enabled = True
                        Else
                            Me.History.FileMoveHistory = Nothing
                            ButtonMovUndo.Enabled = False
                        End If
                    End If
                End If
            ElseIf Me.RadioButtonWorkFolderMov.Checked Then
                If IsNothing(Me.History.FolderMoveHistory) = False Then
                    If Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 1).Count < 1 Then
                        If Me.History.FolderMoveHistory.Length > 2 Then
                            ReDim Preserve Me.History.FolderMoveHistory(Me.History.FolderMoveHistory.Length - 2)
                            ButtonMovUndo.Enabled = True
                        Else
                            Me.History.FolderMoveHistory = Nothing
                            ButtonMovUndo.Enabled = False
                        End If
                    End If
                End If
            End If

            ' Called after the direct Enabled assignments above, so it may change the undo
            ' button's final state.
            Me.UpdateUndoButtons(1)

            ' Failures while writing the undo log are ignored, so the result message below is
            ' still shown.
            Try
                If Not System.IO.Directory.Exists(Me.Resources.LogFolder) Then
                    System.IO.Directory.CreateDirectory(Me.Resources.LogFolder)
                End If
                logText &= Environment.NewLine
                System.IO.File.AppendAllText(Me.Resources.LogFolder & logFileName, logText)
            Catch ex As Exception
            End Try

            If errorCount > 0 Then
                ' Reports the number of failures, but only the path of the last one; the rest
                ' appear in the log's ERR lines.
                Me.Messages.ShowMessage("エラーが発生しました。" & vbCrLf & "エラー件数：" & errorCount & "件" & vbCrLf & "エラー最後の対象：" & lastTarget, MessageBoxIcon.Error)
            Else
                Me.Messages.ShowMessage("処理件数：" & successCount, MessageBoxIcon.Information)
            End If

            RadioButtonWorkFileName.Enabled = True
            RadioButtonWorkFileMov.Enabled = True
            RadioButtonWorkFolderName.Enabled = True
            RadioButtonWorkFolderMov.Enabled = True
            RadioButtonDiffFileMov.Enabled = True

            TextBoxMovInFolder.Enabled = True
            TextBoxMovOutFolder.Enabled = True
            TextBoxMov.Enabled = True

            ButtonMovInDragDrop.Enabled = True
            ButtonMovOutDragDrop.Enabled = True

            ButtonMovInFolder.Enabled = True
            ButtonMovOutFolder.Enabled = True

            ' As in RunMove, ButtonMov and IsRunning are left as they are here, and TimerLimit is
            ' started.
            Me.TimerLimit.Start()

        End If
    End Sub

    Private Sub HandleDiffFileMovCheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonDiffFileMov.CheckedChanged
        ' Any exception from UpdatePanelVisibility is swallowed, so toggling this radio button
        ' raises no error.
        Try
            Me.UpdatePanelVisibility()
        Catch ex As Exception
        End Try
    End Sub

End Class
