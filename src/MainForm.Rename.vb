' Renames every file, or every subfolder, directly inside History.RenameFolder, depending on which
' mode radio button is checked. The click handler locks the inputs and validates them, then
' collects the entries with their creation and last-write times and sorts them by Options. It then
' asks Messages.GetRenamedPath for each entry's new path, passing a running number. Each
' successful move adds a new-to-old path pair to the dictionary in the newest slot of
' History.FileRenameHistory or History.FolderRenameHistory, and a job that renames nothing gives
' that slot back. Log text is built in memory and appended to a file named by date under
' Resources.LogFolder once the loop ends.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "事象"
    ''' <summary>
    ''' Runs one whole job on the UI thread. IsRunning turns away a second click while
    ''' Application.DoEvents inside the loop lets events run.
    ''' </summary>
    Private Sub ButtonRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRen.Click
        Dim newPath As String = String.Empty
        Dim fileName As String = String.Empty
        ' number starts at 1 and rises after each rename and after each retry, so the numbers
        ' handed out can skip values.
        Dim number As Long = 1
        Dim errorMessage As String = String.Empty
        Dim searchText As String = String.Empty
        ' renamedCount sets the closing message and decides whether this job's history slot is
        ' kept.
        Dim renamedCount As Integer = 0
        Dim names As String() = New String() {}
        Dim logFileName As String
        Dim logText As String = String.Empty
        If IsRunning = True Then Return
        IsRunning = True
        ' The inputs are disabled for the whole job. Each early return below re-enables them in
        ' turn.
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

        ' Both checks run before any history slot is added, so a rejected click leaves the undo
        ' history as it was.
        If History.RenameFolder = String.Empty Then
            Messages.ShowMessage(Resources.GetMessage(201), MessageBoxIcon.Error)
            RadioButtonWorkFileName.Enabled = True
            RadioButtonWorkFileMov.Enabled = True
            RadioButtonWorkFolderName.Enabled = True
            RadioButtonWorkFolderMov.Enabled = True
            RadioButtonDiffFileMov.Enabled = True
            ButtonRenDragDrop.Enabled = True
            ButtonRenInFolder.Enabled = True
            ButtonRen.Enabled = True
            TextBoxRenInFolder.Enabled = True
            TextBoxRenBef.Enabled = True
            TextBoxRenAft.Enabled = True
            ComboRenZero.Enabled = True
            ComboRenSort.Enabled = True
            ComboRenAscending.Enabled = True
            UpdateUndoButtons(0)
            IsRunning = False
            Return
        ElseIf String.IsNullOrEmpty(TextBoxRenBef.Text) Then
            Messages.ShowMessage(Resources.GetMessage(203), MessageBoxIcon.Error)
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
            ButtonRen.Enabled = True
            UpdateUndoButtons(0)
            IsRunning = False
            Return
        End If

        Try
            ' One log file per day, so later jobs on the same day append to the same file.
            logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"

            ' entries is replaced by a ReDim in whichever mode branch runs.
            Dim entries(0) As FileEntry

            If RadioButtonWorkFileName.Checked = True Then

                ' Each job gets a fresh dictionary in a new last slot. From Nothing, ReDim(1)
                ' gives length 2 and fills slot 1, leaving slot 0 empty. The next job grows the
                ' array to length 3 and fills slot 2.
                If Not IsNothing(History.FileRenameHistory) Then
                    ReDim Preserve History.FileRenameHistory(History.FileRenameHistory.Length)
                    History.FileRenameHistory(History.FileRenameHistory.Length - 1) = New Dictionary(Of String, String)
                Else
                    ReDim History.FileRenameHistory(1)
                    History.FileRenameHistory(1) = New Dictionary(Of String, String)
                End If

                ' Only files at the top level of the folder are listed. For an empty folder
                ' files.Count - 1 is -1, so the array is empty, the loop is skipped and the slot
                ' is dropped at the end.
                Dim files As String() = System.IO.Directory.GetFiles(History.RenameFolder)
                ReDim entries(files.Count - 1)

                Dim index As Integer = 0
                For Each filePath In files
                    ' The two times are captured here only so the sort below can use them.
                    entries(index).Path = filePath
                    entries(index).Created = IO.File.GetCreationTime(filePath)
                    entries(index).Modified = IO.File.GetLastWriteTime(filePath)
                    index += 1
                Next
                logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
                logText = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine
                logText = logText & "JOB:FILE_RENAME" & Environment.NewLine
            ElseIf RadioButtonWorkFolderName.Checked = True Then

                If Not IsNothing(History.FolderRenameHistory) Then
                    ReDim Preserve History.FolderRenameHistory(History.FolderRenameHistory.Length)
                    History.FolderRenameHistory(History.FolderRenameHistory.Length - 1) = New Dictionary(Of String, String)
                Else
                    ReDim History.FolderRenameHistory(1)
                    History.FolderRenameHistory(1) = New Dictionary(Of String, String)
                End If

                ' Only direct subfolders are listed. The renames below act on these paths and not
                ' on anything nested inside them.
                Dim folders As String() = IO.Directory.GetDirectories(History.RenameFolder)
                ReDim entries(folders.Length - 1)

                Dim index As Integer = 0
                For Each folderPath In folders
                    entries(index).Path = folderPath
                    entries(index).Created = IO.Directory.GetCreationTime(folderPath)
                    entries(index).Modified = IO.Directory.GetLastWriteTime(folderPath)
                    index += 1
                Next
                logFileName = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
                logText = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine
                logText = logText & "JOB:FOLDER_RENAME" & Environment.NewLine
            End If
            ' The keys mean file name, creation time and last-write time, and the orders mean
            ' ascending and descending. Any other pair keeps the listing order, and that order
            ' decides which entry gets which number.
            If Options.SortKey = "ファイル名" And Options.SortOrder = "昇順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.ComparePathAscending)
            ElseIf Options.SortKey = "ファイル名" And Options.SortOrder = "降順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.ComparePathDescending)
            ElseIf Options.SortKey = "作成日時" And Options.SortOrder = "昇順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.CompareCreatedAscending)
            ElseIf Options.SortKey = "作成日時" And Options.SortOrder = "降順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.CompareCreatedDescending)
            ElseIf Options.SortKey = "更新日時" And Options.SortOrder = "昇順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.CompareModifiedAscending)
            ElseIf Options.SortKey = "更新日時" And Options.SortOrder = "降順" Then
                Array.Sort(entries, AddressOf SortComparers.Instance.CompareModifiedDescending)
            End If
            ' TMP, TAR and REN record the folder text, the before pattern and the after pattern
            ' for this job.
            logText = logText & "TMP:" & TextBoxRenInFolder.Text & Environment.NewLine
            logText = logText & "TAR:" & TextBoxRenBef.Text & Environment.NewLine
            logText = logText & "REN:" & TextBoxRenAft.Text & Environment.NewLine
            System.Threading.Thread.Sleep(500)
            errorMessage = String.Empty
            number = 1
            renamedCount = 0
            For Each entry In entries
                ' Lets queued UI messages run between entries. The disabled controls and IsRunning
                ' keep them from starting another job.
                Application.DoEvents()
                Try
                    fileName = System.IO.Path.GetFileName(entry.Path)
' Retries jump back here after raising number, so the path is recomputed with the next value.
ComputeNewPath:
                    newPath = String.Empty
                    ' A selected value above 0 is passed as the digit count, and a selected value
                    ' of 0 or less leaves newPath empty. With nothing selected, 3 is used. The
                    ' last argument is True for files and False for folders.
                    If String.IsNullOrEmpty(ComboRenZero.SelectedItem) = False Then
                        If CType(ComboRenZero.SelectedItem(), Int32) > 0 Then
                            If RadioButtonWorkFileName.Checked = True Then
                                newPath = Messages.GetRenamedPath(entry.Path,
                        TextBoxRenBef.Text,
                        TextBoxRenAft.Text,
                        number,
                        errorMessage,
                        CType(ComboRenZero.SelectedItem(), Int32),
                        True)
                            ElseIf RadioButtonWorkFolderName.Checked = True Then
                                newPath = Messages.GetRenamedPath(entry.Path,
                        TextBoxRenBef.Text,
                        TextBoxRenAft.Text,
                        number,
                        errorMessage,
                        CType(ComboRenZero.SelectedItem(), Int32),
                        False)
                            End If
                        End If
                    Else
                        If RadioButtonWorkFileName.Checked = True Then
                            newPath = Messages.GetRenamedPath(entry.Path,
                        TextBoxRenBef.Text,
                        TextBoxRenAft.Text,
                        number,
                        errorMessage,
                        3,
                        True)
                        ElseIf RadioButtonWorkFolderName.Checked = True Then
                            newPath = Messages.GetRenamedPath(entry.Path,
                        TextBoxRenBef.Text,
                        TextBoxRenAft.Text,
                        number,
                        errorMessage,
                        3,
                        False)
                        End If
                    End If
                    ' Only a non-empty path that differs from the current one is applied.
                    If Not String.IsNullOrEmpty(newPath) Then
                        If Not entry.Path = newPath Then GoTo RenameEntry
                    End If
                    ' When no usable path came back and the after pattern has "[NUM]", a name that
                    ' still matches the before pattern gets another try with the next number. Any
                    ' other name is skipped.
                    If TextBoxRenAft.Text.IndexOf("[NUM]") > -1 Then
                        ' A leading "[^]" anchors the search text to the start of the name.
                        If TextBoxRenBef.Text.IndexOf("[^]") = 0 Then
                            searchText = TextBoxRenBef.Text.Substring(3)
                            If String.IsNullOrEmpty(searchText) = True Then
                                number = number + 1
                                GoTo ComputeNewPath
                            End If
                            ' For example, with before "[^]IMG" and name "IMG_001.jpg", IndexOf is
                            ' 0, so number goes from 1 to 2 and the path is recomputed.
                            If fileName.IndexOf(searchText) = 0 Then
                                number = number + 1
                                GoTo ComputeNewPath
                            End If
                            ' This entry cannot be renamed. Any message from GetRenamedPath is
                            ' logged and cleared so it is not logged again against the next entry.
                            If Not String.IsNullOrEmpty(errorMessage) Then
                                logText = logText & "ERR:IN:" & entry.Path & Environment.NewLine
                                logText = logText & "ERR:MSG:" & errorMessage & Environment.NewLine
                                errorMessage = String.Empty
                            End If
                            GoTo NextEntry
                        ElseIf TextBoxRenBef.Text.Length >= 3 Then
                            ' A trailing "[$]" anchors the search text to the end of the name. For
                            ' files, that name includes the extension.
                            If TextBoxRenBef.Text.LastIndexOf("[$]") = (TextBoxRenBef.Text.Length - 3) Then
                                searchText = TextBoxRenBef.Text.Substring(0, TextBoxRenBef.Text.Length - 3)
                                If String.IsNullOrEmpty(searchText) = True Then
                                    number = number + 1
                                    GoTo ComputeNewPath
                                End If
                                ' The >= 0 test is needed. For name "ab" and search text "xab",
                                ' LastIndexOf is -1 and 2 - 3 is also -1, so the equality alone
                                ' would wrongly match.
                                If fileName.LastIndexOf(searchText) >= 0 AndAlso fileName.LastIndexOf(searchText) = (fileName.Length - searchText.Length) Then
                                    number = number + 1
                                    GoTo ComputeNewPath
                                End If
                                If Not String.IsNullOrEmpty(errorMessage) Then
                                    logText = logText & "ERR:IN:" & entry.Path & Environment.NewLine
                                    logText = logText & "ERR:MSG:" & errorMessage & Environment.NewLine
                                    errorMessage = String.Empty
                                End If
                                GoTo NextEntry
                            End If
                        End If
                        ' With no anchor, a match anywhere in the name earns a retry.
                        If fileName.IndexOf(TextBoxRenBef.Text) > -1 Then
                            number = number + 1
                            GoTo ComputeNewPath
                        End If
                    End If
                    ' Reached when no usable path came back and no retry applied.
                    If Not String.IsNullOrEmpty(errorMessage) Then
                        logText = logText & "ERR:IN:" & entry.Path & Environment.NewLine
                        logText = logText & "ERR:MSG:" & errorMessage & Environment.NewLine
                        errorMessage = String.Empty
                    End If
                    GoTo NextEntry
' The move comes before the history entry, so undo only ever sees renames that actually happened.
RenameEntry:        If RadioButtonWorkFileName.Checked = True Then
                        System.IO.File.Move(entry.Path, newPath)
                        ' Keyed by the new path, with the old path as the value, so undo can look
                        ' up where each item came from. Add throws on an existing key, and the
                        ' catch below then ends the loop.
                        History.FileRenameHistory(History.FileRenameHistory.Length - 1).Add(newPath, entry.Path)
                    ElseIf RadioButtonWorkFolderName.Checked = True Then
                        System.IO.Directory.Move(entry.Path, newPath)
                        History.FolderRenameHistory(History.FolderRenameHistory.Length - 1).Add(newPath, entry.Path)
                    End If

                    ' Each rename becomes one log line: the old and new paths, each in double
                    ' quotes, separated by a space.
                    logText = logText & Chr(34) & entry.Path & Chr(34) & Space(1) & Chr(34) & newPath & Chr(34) & Environment.NewLine

                    ' The next entry gets the next number.
                    number = number + 1
                    renamedCount = renamedCount + 1

' The label sits at the end of the Try body, so GoTo NextEntry moves on to the next entry.
NextEntry:
                Catch ex As Exception
                    ' The message says an error occurred and processing stopped, followed by the
                    ' file name.
                    Messages.ShowMessage("エラーが発生したので処理を中止しました。" & Environment.NewLine &
            "ファイル名：" & fileName,
            MessageBoxIcon.Error)
                    logText = logText & "ERR:IN:" & entry.Path & Environment.NewLine
                    logText = logText & "ERR:OUT:" & newPath & Environment.NewLine
                    ' Line breaks in the exception text become spaces, so every log field stays on
                    ' one line.
                    logText = logText & "ERR:MSG:" & Replace(ex.Message, Environment.NewLine, Space(1)) & Environment.NewLine
                    ' Exit For stops the rest of the batch. Renames already done stay done and
                    ' recorded, and the log is still written below.
                    Exit For
                End Try
            Next
            ' LogFolder is joined to the file name by plain concatenation, so it has to end with a
            ' path separator for the log to land inside it.
            If Not Directory.Exists(Resources.LogFolder) Then Directory.CreateDirectory(Resources.LogFolder)
            ' The blank line separates one job's block from the next in the same day's log.
            logText = logText & Environment.NewLine
            System.IO.File.AppendAllText(Resources.LogFolder & logFileName, logText)
        Catch ex As Exception
            Messages.ShowMessage(ex.Message, MessageBoxIcon.Error)
        End Try
        If renamedCount > 0 Then
            ' The message reads "processed count" followed by the number.
            Messages.ShowMessage("処理件数：" & renamedCount, MessageBoxIcon.Information)
        ElseIf renamedCount = 0 Then
            Messages.ShowMessage("処理件数：0", MessageBoxIcon.Information)
            ' The slot removed is the one added for this job, and only for the mode that added it.
            If RadioButtonWorkFileName.Checked = True Then
                If Not IsNothing(History.FileRenameHistory) Then
                    ' When nothing was renamed, the slot added for this job is dropped so undo
                    ' does not step back to an empty job. A length of 4 shrinks to 3, and a length
                    ' of 2 is cleared, as undo clears it.
                    If History.FileRenameHistory.Length > 2 Then
                        ReDim Preserve History.FileRenameHistory(History.FileRenameHistory.Length - 2)
                    Else
                        History.FileRenameHistory = Nothing
                    End If
                End If
            ElseIf RadioButtonWorkFolderName.Checked = True Then
                If Not IsNothing(History.FolderRenameHistory) Then
                    ' Same shrinking rule as the file history above.
                    If History.FolderRenameHistory.Length > 2 Then
                        ReDim Preserve History.FolderRenameHistory(History.FolderRenameHistory.Length - 2)
                    Else
                        History.FolderRenameHistory = Nothing
                    End If
                End If
            End If
        End If
        ' Unlike the early returns, ButtonRen and IsRunning are not restored here. TimerLimit is
        ' started last.
        UpdateUndoButtons(0)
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
#End Region
End Class
