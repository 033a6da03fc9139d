' Moves each file in a target folder whose name is not found in a reference folder into a
' destination folder, and records the moves so they can be undone. Drag-and-drop handlers and
' folder dialogs fill three text boxes, and each box's TextChanged handler copies its text into
' the matching History field, which is what RunFileDiffMove reads. A run checks the three folders,
' offers to create a missing destination, and adds a dictionary to History.DiffMoveHistory that
' maps each destination path back to its source path. Each completed move is then written to a
' dated log file. IsRunning and the disabled controls stop a second run or a folder change while a
' run is in progress.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'フォルダー内のデータ参照してファイル移動

    Private Sub InFolderDragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovInFolderDragDrop.DragEnter
        Try

            ' Copy is offered for any dragged data; the drop handler decides what to accept, and
            ' the Try swallows any failure so a bad drag never raises an error.
            e.Effect = DragDropEffects.Copy

        Catch ex As Exception

        End Try

    End Sub

    Private Sub InFolderDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovInFolderDragDrop.DragDrop
        Try

            ' "FileNameW" carries dropped shell items as a String array of full paths; other data
            ' formats are ignored and the text box is left as it was.
            If e.Data.GetDataPresent("FileNameW") Then
                ' Only the first dropped path is used. A file gives its containing folder, and
                ' anything else is taken as a folder path as given, without checking that it
                ' exists.
                Dim droppedPaths As String() = DirectCast(e.Data.GetData("FileNameW"), String())
                'ファイルのDrag & Dropの場合
                If droppedPaths.Length > 0 Then
                    'ファイルを選択する
                    If File.Exists(droppedPaths(0)) Then
                        'ファイルの場所を取得
                        TextBoxDiffMovInFolder.Text = Path.GetDirectoryName(droppedPaths(0))
                    Else
                        'フォルダ
                        TextBoxDiffMovInFolder.Text = droppedPaths(0)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub TargetFolderDragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovTarDragDrop.DragEnter
        Try

            e.Effect = DragDropEffects.Copy

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same rules as the reference drop handler, but the result goes to the target folder box.
    ''' </summary>
    Private Sub TargetFolderDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovTarDragDrop.DragDrop
        Try

            If e.Data.GetDataPresent("FileNameW") Then
                Dim droppedPaths As String() = DirectCast(e.Data.GetData("FileNameW"), String())
                'ファイルのDrag & Dropの場合
                If droppedPaths.Length > 0 Then
                    'ファイルを選択する
                    If File.Exists(droppedPaths(0)) Then
                        'ファイルの場所を取得
                        TextBoxDiffMovTarFolder.Text = Path.GetDirectoryName(droppedPaths(0))
                    Else
                        'フォルダ
                        TextBoxDiffMovTarFolder.Text = droppedPaths(0)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub MoveFolderDragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovMovDragDrop.DragEnter
        Try

            e.Effect = DragDropEffects.Copy

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same rules as the reference drop handler, but the result goes to the destination folder box.
    ''' </summary>
    Private Sub MoveFolderDragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ButtonDiffMovMovDragDrop.DragDrop
        Try

            If e.Data.GetDataPresent("FileNameW") Then
                Dim droppedPaths As String() = DirectCast(e.Data.GetData("FileNameW"), String())
                'ファイルのDrag & Dropの場合
                If droppedPaths.Length > 0 Then
                    'ファイルを選択する
                    If File.Exists(droppedPaths(0)) Then
                        'ファイルの場所を取得
                        TextBoxDiffMovMovFolder.Text = Path.GetDirectoryName(droppedPaths(0))
                    Else
                        'フォルダ
                        TextBoxDiffMovMovFolder.Text = droppedPaths(0)
                    End If
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Setting the text box to the chosen folder fires TextChanged, which stores it in History.
    ''' Cancelling the dialog leaves the box unchanged.
    ''' </summary>
    Private Sub BrowseInFolder(sender As Object, e As System.EventArgs) Handles ButtonDiffMovInFolder.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog()

        dialog.Description = "フォルダーを選択してください。"
        ' 「新しいフォルダーの作成する」ボタンを表示する（New buttonの表示/非表示）
        dialog.ShowNewFolderButton = True

        If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            TextBoxDiffMovInFolder.Text = dialog.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Fills the target folder box, and so History.DiffTargetFolder, through its TextChanged
    ''' handler.
    ''' </summary>
    Private Sub BrowseTargetFolder(sender As Object, e As System.EventArgs) Handles ButtonDiffMovTarFolder.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog()

        dialog.Description = "フォルダーを選択してください。"
        ' 「新しいフォルダーの作成する」ボタンを表示する（New buttonの表示/非表示）
        dialog.ShowNewFolderButton = True

        If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            TextBoxDiffMovTarFolder.Text = dialog.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Fills the destination folder box; the folder chosen here is the one checked for existence
    ''' when a run starts.
    ''' </summary>
    Private Sub BrowseMoveFolder(sender As Object, e As System.EventArgs) Handles ButtonDiffMovMovFolder.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog()

        dialog.Description = "フォルダーを選択してください。"
        ' 「新しいフォルダーの作成する」ボタンを表示する（New buttonの表示/非表示）
        dialog.ShowNewFolderButton = True

        If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            TextBoxDiffMovMovFolder.Text = dialog.SelectedPath
        End If

    End Sub


    ''' <summary>
    ''' Runs on every edit, so History holds the box text even when it is partial or cleared to an
    ''' empty string, which the run rejects.
    ''' </summary>
    Private Sub SaveInFolderSetting(sender As Object, e As System.EventArgs) Handles TextBoxDiffMovInFolder.TextChanged
        ' The reference folder's file names decide what stays in the target folder.
        History.DiffReferenceFolder = TextBoxDiffMovInFolder.Text
    End Sub

    ''' <summary>
    ''' Ctrl+A selects the whole path; SuppressKeyPress keeps the keystroke from reaching the text
    ''' box after the selection.
    ''' </summary>
    Private Sub SelectAllInFolderOnKey(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDiffMovInFolder.KeyDown
        If e.KeyCode = Keys.A And e.Control = True Then
            TextBoxDiffMovInFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub SaveTargetFolderSetting(sender As Object, e As System.EventArgs) Handles TextBoxDiffMovTarFolder.TextChanged
        ' The target folder is the one whose files are moved.
        History.DiffTargetFolder = TextBoxDiffMovTarFolder.Text
    End Sub

    Private Sub SelectAllTargetFolderOnKey(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDiffMovTarFolder.KeyDown
        If e.KeyCode = Keys.A And e.Control = True Then
            TextBoxDiffMovTarFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub SaveMoveFolderSetting(sender As Object, e As System.EventArgs) Handles TextBoxDiffMovMovFolder.TextChanged
        ' The destination folder may be created when the run starts.
        History.DiffDestinationFolder = TextBoxDiffMovMovFolder.Text
    End Sub

    Private Sub SelectAllMoveFolderOnKey(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBoxDiffMovMovFolder.KeyDown
        If e.KeyCode = Keys.A And e.Control = True Then
            TextBoxDiffMovMovFolder.SelectAll()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Validates the folders, asks to create the destination if needed, moves the non-matching
    ''' files, logs them and restores the controls. Every early exit re-enables the same controls it
    ''' disabled.
    ''' </summary>
    Private Sub RunFileDiffMove(sender As Object, e As System.EventArgs) Handles ButtonDiffMov.Click

        'キャンセルDict。アレイの最終を常に対象にする(移動失敗する一方で成功することがあり例外的に2個以上になるのを防ぐ)
        Dim logText As String = String.Empty
        ' Stays 0 when any step fails before the first move, so the zero-count branch below also
        ' handles failed runs.
        Dim moveCount As Integer

        ' A click while a run is marked active does nothing at all.
        If IsRunning = False Then
            IsRunning = True

            ' Disabling the mode radio buttons and all folder inputs keeps the History folders
            ' fixed while files are moving and DoEvents lets clicks through.
            RadioButtonWorkFileName.Enabled = False
            RadioButtonWorkFileMov.Enabled = False
            RadioButtonWorkFolderName.Enabled = False
            RadioButtonWorkFolderMov.Enabled = False
            RadioButtonDiffFileMov.Enabled = False
            ButtonDiffMovInFolderDragDrop.Enabled = False
            TextBoxDiffMovInFolder.Enabled = False
            ButtonDiffMovInFolder.Enabled = False
            ButtonDiffMovTarDragDrop.Enabled = False
            TextBoxDiffMovTarFolder.Enabled = False
            ButtonDiffMovTarFolder.Enabled = False
            ButtonDiffMovMovDragDrop.Enabled = False
            TextBoxDiffMovMovFolder.Enabled = False
            ButtonDiffMovMovFolder.Enabled = False
            ButtonDiffMovUndo.Enabled = False
            ButtonDiffMov.Enabled = False
            ButtonDiffMovUndo.Enabled = False

            '参照元のフォルダが存在しない
            If History.DiffReferenceFolder = String.Empty Or History.DiffTargetFolder = String.Empty Or History.DiffDestinationFolder = String.Empty Then
                ' Message 201 is shown when any of the three folders is empty; Or evaluates all
                ' three tests. Nothing has been changed yet, so the controls are simply restored.
                Messages.ShowMessage(Resources.GetMessage(201), MessageBoxIcon.Error)

                RadioButtonWorkFileName.Enabled = True
                RadioButtonWorkFileMov.Enabled = True
                RadioButtonWorkFolderName.Enabled = True
                RadioButtonWorkFolderMov.Enabled = True
                RadioButtonDiffFileMov.Enabled = True
                ButtonDiffMovInFolderDragDrop.Enabled = True
                TextBoxDiffMovInFolder.Enabled = True
                ButtonDiffMovInFolder.Enabled = True
                ButtonDiffMovTarDragDrop.Enabled = True
                TextBoxDiffMovTarFolder.Enabled = True
                ButtonDiffMovTarFolder.Enabled = True
                ButtonDiffMovMovDragDrop.Enabled = True
                TextBoxDiffMovMovFolder.Enabled = True
                ButtonDiffMovMovFolder.Enabled = True
                ' Undo button state is set through UpdateUndoButtons(2) rather than by enabling
                ' the button directly.
                UpdateUndoButtons(2)
                ButtonDiffMov.Enabled = True
                IsRunning = False
                Exit Sub
            End If

            '移動先のフォルダーが存在しない
            If Not Directory.Exists(History.DiffDestinationFolder) Then

                ' Only the destination is checked for existence here; the reference and target
                ' folders are read later, inside the Try.
                Dim answer As System.Windows.Forms.DialogResult

                '移動先のフォルダを作成してよいか
                answer = Messages.ShowMessage(Resources.GetMessage(400), MessageBoxIcon.Question, MessageBoxButtons.YesNo)

                If answer = Windows.Forms.DialogResult.Yes Then
                    Try
                        'フォルダを作成
                        Directory.CreateDirectory(History.DiffDestinationFolder)

                    Catch ex As Exception
                        ' Message 304 is followed by the exception text. The run ends with no undo
                        ' slot added and no log written.
                        Messages.ShowMessage(Resources.GetMessage(304) & System.Environment.NewLine & ex.Message, MessageBoxIcon.Error)

                        RadioButtonWorkFileName.Enabled = True
                        RadioButtonWorkFileMov.Enabled = True
                        RadioButtonWorkFolderName.Enabled = True
                        RadioButtonWorkFolderMov.Enabled = True
                        RadioButtonDiffFileMov.Enabled = True
                        ButtonDiffMovInFolderDragDrop.Enabled = True
                        TextBoxDiffMovInFolder.Enabled = True
                        ButtonDiffMovInFolder.Enabled = True
                        ButtonDiffMovTarDragDrop.Enabled = True
                        TextBoxDiffMovTarFolder.Enabled = True
                        ButtonDiffMovTarFolder.Enabled = True
                        ButtonDiffMovMovDragDrop.Enabled = True
                        TextBoxDiffMovMovFolder.Enabled = True
                        ButtonDiffMovMovFolder.Enabled = True
                        UpdateUndoButtons(2)
                        ButtonDiffMov.Enabled = True
                        IsRunning = False
                        Exit Sub
                    End Try
                Else
                    ' Declining to create the destination ends the run the same way, with nothing
                    ' moved or logged.
                    RadioButtonWorkFileName.Enabled = True
                    RadioButtonWorkFileMov.Enabled = True
                    RadioButtonWorkFolderName.Enabled = True
                    RadioButtonWorkFolderMov.Enabled = True
                    RadioButtonDiffFileMov.Enabled = True
                    ButtonDiffMovInFolderDragDrop.Enabled = True
                    TextBoxDiffMovInFolder.Enabled = True
                    ButtonDiffMovInFolder.Enabled = True
                    ButtonDiffMovTarDragDrop.Enabled = True
                    TextBoxDiffMovTarFolder.Enabled = True
                    ButtonDiffMovTarFolder.Enabled = True
                    ButtonDiffMovMovDragDrop.Enabled = True
                    TextBoxDiffMovMovFolder.Enabled = True
                    ButtonDiffMovMovFolder.Enabled = True
                    UpdateUndoButtons(2)
                    ButtonDiffMov.Enabled = True
                    IsRunning = False
                    Exit Sub
                End If
            End If

            Try

                ' Named by the current date, so every run on one day appends to the same log file.
                Dim logFileName As String = DateTime.Now.ToString("yyyyMMdd") & ".log"

                'アンドゥの準備
                If Not IsNothing(History.DiffMoveHistory) Then
                    ' Grows the array by one and gives the new last slot an empty dictionary. The
                    ' loop always writes to Length - 1, so this run's moves go there; for example,
                    ' length 2 becomes 3 and index 2 holds this run.
                    ReDim Preserve History.DiffMoveHistory(History.DiffMoveHistory.Length)
                    History.DiffMoveHistory(History.DiffMoveHistory.Length - 1) = New Dictionary(Of String, String)
                Else
                    ' On first use this makes two slots, 0 and 1, and fills only index 1.
                    ' Index 0 is never given a dictionary here, so any reader of DiffMoveHistory must
                    ' allow Nothing entries.
                    ReDim History.DiffMoveHistory(1)
                    History.DiffMoveHistory(1) = New Dictionary(Of String, String)
                End If

                '何の作業かわかるヘッダーを入れる
                logText = "DTM:" & DateTime.Now.ToString("yyyy/MM/dd HH:mm") & System.Environment.NewLine
                ' DTM and JOB header lines mark where this run's entries begin in the shared daily
                ' log.
                logText = logText & "JOB:FILE_DIFF_MOVE" & System.Environment.NewLine
                ' The text boxes are kept equal to DiffReferenceFolder, DiffTargetFolder and
                ' DiffDestinationFolder by the TextChanged handlers, so the header records the
                ' folders actually used.
                logText = logText & "REF:" & TextBoxDiffMovInFolder.Text & System.Environment.NewLine + "TAR:" & TextBoxDiffMovTarFolder.Text & System.Environment.NewLine + "MOV:" & TextBoxDiffMovMovFolder.Text & System.Environment.NewLine

                ' Blocks the UI thread for half a second before scanning, and no input is handled
                ' during the pause.
                Thread.Sleep(500)

                ' Reset just before the loop, so only moves made in this pass are counted.
                moveCount = 0

                ' DiffReferenceFolder and DiffTargetFolder were checked only for being empty. A
                ' missing reference or target folder throws here or at the loop and lands in the
                ' outer Catch, with moveCount still 0.
                Dim refFiles As String() = Directory.GetFiles(History.DiffReferenceFolder)

                ' Declared outside the inner Try so the Catch can report the file that failed.
                Dim fileName As String
                Dim destPath As String

                '検索ファイル名に重複があったら後者を採用するので問題ないHashset
                Dim refNames As New HashSet(Of String)(refFiles.Select(Function(f) Path.GetFileName(f)), StringComparer.OrdinalIgnoreCase)

                ' GetFiles lists only files directly inside the target folder, so subfolders are
                ' neither compared nor moved. The whole list is read before any move, so the moves
                ' do not change what is enumerated.
                For Each targetFile As String In Directory.GetFiles(History.DiffTargetFolder)
                    ' Lets the form repaint and handle messages between files, because the loop
                    ' runs on the UI thread.
                    System.Windows.Forms.Application.DoEvents()

                    fileName = Path.GetFileName(targetFile)

                    ' Any failure for one file stops the whole run after the error is logged.
                    ' Moves made before it stay done and stay recorded for undo.
                    Try

                        ' Names are compared without case; for example, a reference with A.txt
                        ' keeps a.txt in the target, while b.txt moves.
                        If Not refNames.Contains(fileName) Then

                            ' The file keeps its name, so a file of that name already in the
                            ' destination makes File.Move throw and ends the loop.
                            destPath = Path.Combine(History.DiffDestinationFolder, fileName)

                            'ファイル移動
                            File.Move(targetFile, destPath)

                            'アンドゥの追加
                            History.DiffMoveHistory(History.DiffMoveHistory.Length - 1).Add(destPath, targetFile)

                            ' One line per move: quoted source, a space, then quoted destination.
                            logText = logText & """" & targetFile & """" & Space(1) & """" & destPath & """" & System.Environment.NewLine

                            ' The count and the undo entry change only after File.Move returns, so
                            ' they never include a file that failed to move.
                            moveCount = moveCount + 1

                        End If

                    Catch ex As Exception
                        'エラーメッセージ
                        Messages.ShowMessage("エラーが発生したので処理を中止しました。" & vbNewLine & "ファイル名：" & fileName, MessageBoxIcon.Error)

                        ' ERR lines record the folders and file involved, so a stopped run can be
                        ' traced from the log.
                        logText = logText & "ERR:REF:" & History.DiffReferenceFolder & System.Environment.NewLine
                        logText = logText & "ERR:TAR:" & targetFile & System.Environment.NewLine
                        ' Built with the separator character, so it shows the intended destination
                        ' path even though no move happened.
                        logText = logText & "ERR:OUT:" & History.DiffDestinationFolder & System.IO.Path.DirectorySeparatorChar & fileName & System.Environment.NewLine
                        ' Newlines in the message become spaces so each ERR entry stays on one log
                        ' line.
                        logText = logText & "ERR:MSG:" & Replace(ex.Message, System.Environment.NewLine, Space(1)) & System.Environment.NewLine
                        Exit For
                    End Try

                Next

                ' The log folder is created on demand before the first append.
                If Not System.IO.Directory.Exists(Resources.LogFolder) Then
                    System.IO.Directory.CreateDirectory(Resources.LogFolder)
                End If

                ' A blank line separates this run from the next one in the same daily file.
                logText = logText & System.Environment.NewLine

                ' The path is joined by plain concatenation, so Resources.LogFolder must end with
                ' a separator for the file to land inside it.
                System.IO.File.AppendAllText(Resources.LogFolder & logFileName, logText)

            Catch ex As Exception
                ' If this is reached after some moves, for example when AppendAllText fails,
                ' those moves are still in DiffMoveHistory and moveCount, but no log text is written
                ' for them.
                Messages.ShowMessage(ex.Message, MessageBoxIcon.Error)

            End Try

            '件数が１件以上ならはメッセージを出力
            If moveCount > 0 Then

                ' The count covers only files moved before any stop, so it can be lower than the
                ' number of unmatched files.
                Messages.ShowMessage("処理件数：" & moveCount, MessageBoxIcon.Information)

            ElseIf moveCount = 0 Then
                ' Also shown when the run failed before any move, after the error message from the
                ' outer Catch.
                Messages.ShowMessage("処理件数：0", MessageBoxIcon.Information)

                'アンドゥの準備
                If Not IsNothing(History.DiffMoveHistory) Then
                    ' With no moves, the empty dictionary added for this run is dropped. For
                    ' example, length 3 is cut back to upper bound 1, giving length 2. If that
                    ' dictionary was the only one, the history is cleared.
                    If History.DiffMoveHistory.Length > 2 Then
                        ReDim Preserve History.DiffMoveHistory(History.DiffMoveHistory.Length - 2)
                    Else
                        History.DiffMoveHistory = Nothing
                    End If
                End If

            End If

            '作ったキャンセルDictをまとめる
            UpdateUndoButtons(2)

            RadioButtonWorkFileName.Enabled = True
            RadioButtonWorkFileMov.Enabled = True
            RadioButtonWorkFolderName.Enabled = True
            RadioButtonWorkFolderMov.Enabled = True
            RadioButtonDiffFileMov.Enabled = True
            ButtonDiffMovInFolderDragDrop.Enabled = True
            TextBoxDiffMovInFolder.Enabled = True
            ButtonDiffMovInFolder.Enabled = True
            ButtonDiffMovTarDragDrop.Enabled = True
            TextBoxDiffMovTarFolder.Enabled = True
            ButtonDiffMovTarFolder.Enabled = True
            ButtonDiffMovMovDragDrop.Enabled = True
            TextBoxDiffMovMovFolder.Enabled = True
            ButtonDiffMovMovFolder.Enabled = True

            ' Unlike the early exits, this path does not set IsRunning back to False or enable
            ' ButtonDiffMov itself; it starts TimerLimit instead.
            TimerLimit.Start()

        End If

    End Sub

End Class
