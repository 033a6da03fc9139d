' Undoes the most recent diff-move by moving each file back to where it came from, appends a dated
' log entry, and reports the counts. It also holds the form's supporting handlers: the cool-down
' timer, the log-folder button, tooltips, panel switching and settings persistence. IsRunning is
' shared state: the undo handler sets it, and only the TimerLimit tick clears it, so a click
' during the cool-down is ignored. Settings flow in one direction on close: Options is pushed into
' the combo boxes and then written to the INI file under RENAME_SETTING, and the Get/Set helpers
' convert between combo indices and stored strings.
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "イベント「DiffMovUndo」"
    ''' <summary>
    ''' Handles the undo button. Controls are locked before any file is touched and unlocked
    ''' afterwards, but the run buttons wait for TimerLimit. The undo button's own state is decided
    ''' only by the history trimming below.
    ''' </summary>
    Private Sub UndoDiffMove(sender As Object, e As EventArgs) Handles ButtonDiffMovUndo.Click
        ' A second click while a run or the cool-down is in progress falls through and does
        ' nothing, because IsRunning is cleared only in OnLimitTimerTick.
        If IsRunning = False Then
            IsRunning = True

            '選択できないようにする
            RadioButtonWorkFileName.Enabled = False
            RadioButtonWorkFileMov.Enabled = False
            RadioButtonWorkFolderName.Enabled = False
            RadioButtonWorkFolderMov.Enabled = False
            RadioButtonDiffFileMov.Enabled = False
            TextBoxDiffMovInFolder.Enabled = False
            TextBoxDiffMovTarFolder.Enabled = False
            TextBoxDiffMovMovFolder.Enabled = False
            ButtonDiffMovInFolderDragDrop.Enabled = False
            ButtonDiffMovTarDragDrop.Enabled = False
            ButtonDiffMovMovDragDrop.Enabled = False
            ButtonDiffMov.Enabled = False
            ButtonDiffMovUndo.Enabled = False

            Dim successCount As Integer = 0
            Dim errorCount As Integer = 0
            Dim lastTarget As String = String.Empty

            ' Starting with a single empty entry means any mode other than diff-move runs the loop
            ' once, skips the empty path, and reports zero processed items.
            Dim targets As String() = {String.Empty}

            ' One log file per day: the name is the date, such as 20240105.log, and every run
            ' appends to it.
            Dim logFileName As String = System.DateTime.Now.ToString("yyyyMMdd") & ".log"
            ' Each entry starts with a DTM timestamp line and then an UNDO line naming the mode.
            ' After that come one line per moved file or three ERR lines per failure, and the
            ' entry ends with a blank line.
            Dim logText As String = "DTM:" & System.DateTime.Now.ToString("yyyy/MM/dd HH:mm") & Environment.NewLine

            ' Only the diff-move mode reads History.DiffMoveHistory. Its last element is the most recent
            ' move set, keyed by the file's current path.
            If RadioButtonDiffFileMov.Checked = True Then
                '前回保存した内容からのundoの場合
                targets = History.DiffMoveHistory(History.DiffMoveHistory.Length - 1).Keys.ToArray

                logText &= "UNDO:FILE_DIFF_MOVE" & Environment.NewLine
            Else
                logText &= "UNDO:Unknown" & Environment.NewLine

            End If

            ' targets is a copy of the keys made with ToArray, so removing entries from the
            ' dictionary inside the loop does not disturb the iteration.
            For Each src In targets
                Try
                    If String.IsNullOrEmpty(src) = True Then
                        Continue For
                    End If

                    ' Lets the form repaint between file moves. Re-entry is blocked by IsRunning
                    ' and by the controls disabled above.
                    Application.DoEvents()

                    ' Each key is a file's current location and its value is the path it is moved
                    ' back to. If the destination already exists or the source is missing,
                    ' File.Move throws, and the item is counted as an error.
                    System.IO.File.Move(src, History.DiffMoveHistory(History.DiffMoveHistory.Length - 1)(src))
                    logText &= """" & src & """" & Space(1) & """" & History.DiffMoveHistory(History.DiffMoveHistory.Length - 1)(src) & """" & Environment.NewLine
                    ' An entry is removed only after its file has moved. Failed entries stay in
                    ' the set, so a partly failed undo keeps the set in the history.
                    History.DiffMoveHistory(History.DiffMoveHistory.Length - 1).Remove(src)

                    successCount += 1

                Catch ex As Exception
                    ' lastTarget ends up as the source path of the last failure, which is the only
                    ' path shown in the error dialog.
                    errorCount += 1
                    lastTarget = src
                    logText &= "ERR:IN:" & src & Environment.NewLine &
                                    "ERR:OUT:" & History.DiffMoveHistory(History.DiffMoveHistory.Length - 1)(src) & Environment.NewLine &
                                    "ERR:MSG:" & Replace(ex.Message, Environment.NewLine, Space(1)) & Environment.NewLine

                End Try
            Next

            ' The history is trimmed only when every entry of the latest set has been undone.
            ' IsNothing is checked first, so a run made in another mode with no history does not
            ' throw here.
            If Not IsNothing(History.DiffMoveHistory) AndAlso History.DiffMoveHistory(History.DiffMoveHistory.Length - 1).Count < 1 Then
                '0件になった場合はundoを無効にする
                If History.DiffMoveHistory.Length > 2 Then
                    ' With more than two sets, the last one is dropped and undo stays available
                    ' for the previous set. Otherwise the whole history is cleared and the undo
                    ' button is disabled.
                    ReDim Preserve History.DiffMoveHistory(History.DiffMoveHistory.Length - 2)
                    ButtonDiffMovUndo.Enabled = True
                Else
                    History.DiffMoveHistory = Nothing
                    ButtonDiffMovUndo.Enabled = False
                End If
            End If


            UpdateUndoButtons(2)

            Try
                'ログ出力
                If Not Directory.Exists(Resources.LogFolder) Then
                    Directory.CreateDirectory(Resources.LogFolder)
                End If

                logText &= Environment.NewLine
                ' No separator is inserted between the folder and the file name, so
                ' Resources.LogFolder must already end with one for the log to land inside that
                ' folder. Any failure while logging is swallowed, so it never stops the summary
                ' dialog.
                File.AppendAllText(Resources.LogFolder & logFileName, logText)

            Catch ex As Exception
            End Try

            ' Any error at all switches to the error dialog. That dialog shows the error count and
            ' the last failed path, but not the success count.
            If errorCount > 0 Then
                Messages.ShowMessage("エラーが発生しました。" & vbCrLf & "エラー件数：" & errorCount & "件" & vbCrLf & "エラー最後の対象：" & lastTarget, MessageBoxIcon.Error)
            Else
                Messages.ShowMessage("処理件数：" & successCount, MessageBoxIcon.Information)
            End If

            '選択できるようにする
            RadioButtonWorkFileName.Enabled = True
            RadioButtonWorkFileMov.Enabled = True
            RadioButtonWorkFolderName.Enabled = True
            RadioButtonWorkFolderMov.Enabled = True
            RadioButtonDiffFileMov.Enabled = True
            TextBoxDiffMovInFolder.Enabled = True
            TextBoxDiffMovTarFolder.Enabled = True
            TextBoxDiffMovMovFolder.Enabled = True
            ButtonDiffMovInFolderDragDrop.Enabled = True
            ButtonDiffMovTarDragDrop.Enabled = True
            ButtonDiffMovMovDragDrop.Enabled = True

            '処理後、処理時間が短いと処理が重複する可能性があるので、一時停止する
            TimerLimit.Start()

        End If
    End Sub
#End Region

#Region "イベント「TimerLimit」"
    ''' <summary>
    ''' Ends the cool-down that starts after an undo: it clears IsRunning, stops the timer so it
    ''' fires only once, and re-enables the three run buttons that the undo left disabled.
    ''' </summary>
    Private Sub OnLimitTimerTick(sender As Object, e As EventArgs) Handles TimerLimit.Tick
        IsRunning = False
        TimerLimit.Stop()

        ButtonRen.Enabled = True
        ButtonMov.Enabled = True
        ButtonDiffMov.Enabled = True
    End Sub
#End Region

#Region "イベント「ButtonLogFolder_Click」"
    ''' <summary>
    ''' Creates the log folder first if it is missing, so the folder can be opened even before any
    ''' log has been written. Errors are ignored.
    ''' </summary>
    Private Sub OpenLogFolder(sender As Object, e As EventArgs) Handles ButtonLogFolder.Click
        Try
            If Not Directory.Exists(Resources.LogFolder) Then
                Directory.CreateDirectory(Resources.LogFolder)
            End If
            ' Starting a process on a folder path hands it to the shell, which opens the folder in
            ' the default file browser.
            System.Diagnostics.Process.Start(Resources.LogFolder)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "イベント「FormClosing」"
    ''' <summary>
    ''' Runs while the form closes: it applies Options to the combos and writes them to the INI
    ''' file. Exceptions are swallowed so they cannot stop the close.
    ''' </summary>
    Private Sub SaveSettingsOnClose(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            '設定を保存する
            ApplySettings(Options, True)

        Catch ex As Exception
        End Try


    End Sub
#End Region

#Region "メッセージ表示"
    ''' <summary>
    ''' Shows text with no icon. If displaying it throws, a second attempt shows the exception
    ''' message with the error icon, and a failure there is not caught.
    ''' </summary>
    Friend Sub ShowMessage(message As String)
        Try
            Messages.ShowMessage(message, MessageBoxIcon.None)
        Catch ex As Exception
            Messages.ShowMessage(ex.Message, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "ヘルプ「ToolTip」機能追加"
    ''' <summary>
    ''' Sets up the help tooltips. The delays are in milliseconds: 1.2 s before the first display,
    ''' 0.7 s before redisplay on hover, and 12 s visible. The title comes from
    ''' Application.ProductName.
    ''' </summary>
    Private Sub InitializeToolTips()
        Try
            Me.ToolTipHelp.ToolTipTitle = Application.ProductName
            Me.ToolTipHelp.UseFading = True
            Me.ToolTipHelp.UseAnimation = True
            Me.ToolTipHelp.InitialDelay = 1200                          '初期表示するまでの時間
            Me.ToolTipHelp.ReshowDelay = 700                            'マウスがホバーした時に再度表示するまでの時間
            Me.ToolTipHelp.AutoPopDelay = 12000                         '表示状態の時間

            ' Message IDs are shared between matching controls on different panels. For example,
            ' 102 is used for every drag-drop button, 103 and 104 for input folders, and 107 for
            ' every undo button.
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonWorkFileName, Resources.GetMessage(100))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonWorkFileMov, Resources.GetMessage(101))
            Me.ToolTipHelp.SetToolTip(Me.RadioButtonDiffFileMov, Resources.GetMessage(117))
            Me.ToolTipHelp.SetToolTip(Me.ButtonRenDragDrop, Resources.GetMessage(102))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxRenInFolder, Resources.GetMessage(103))
            Me.ToolTipHelp.SetToolTip(Me.ButtonRenInFolder, Resources.GetMessage(104))

            Me.ToolTipHelp.SetToolTip(Me.TextBoxRenBef, Resources.GetMessage(105))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxRenAft, Resources.GetMessage(106))
            Me.ToolTipHelp.SetToolTip(Me.ButtonRenUndo, Resources.GetMessage(107))
            Me.ToolTipHelp.SetToolTip(Me.ButtonRen, Resources.GetMessage(108))
            Me.ToolTipHelp.SetToolTip(Me.ComboRenZero, Resources.GetMessage(116))

            Me.ToolTipHelp.SetToolTip(Me.ButtonMovInDragDrop, Resources.GetMessage(102))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxMovInFolder, Resources.GetMessage(103))
            Me.ToolTipHelp.SetToolTip(Me.ButtonMovInFolder, Resources.GetMessage(104))
            Me.ToolTipHelp.SetToolTip(Me.ButtonMovOutDragDrop, Resources.GetMessage(110))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxMovOutFolder, Resources.GetMessage(111))
            Me.ToolTipHelp.SetToolTip(Me.ButtonMovOutFolder, Resources.GetMessage(114))

            Me.ToolTipHelp.SetToolTip(Me.TextBoxMov, Resources.GetMessage(115))
            Me.ToolTipHelp.SetToolTip(Me.ButtonMovUndo, Resources.GetMessage(107))
            Me.ToolTipHelp.SetToolTip(Me.ButtonMov, Resources.GetMessage(109))

            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovInFolderDragDrop, Resources.GetMessage(102))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxDiffMovInFolder, Resources.GetMessage(118))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovInFolder, Resources.GetMessage(119))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovTarDragDrop, Resources.GetMessage(102))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxDiffMovTarFolder, Resources.GetMessage(103))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovTarFolder, Resources.GetMessage(104))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovMovDragDrop, Resources.GetMessage(110))
            Me.ToolTipHelp.SetToolTip(Me.TextBoxDiffMovMovFolder, Resources.GetMessage(111))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovMovFolder, Resources.GetMessage(114))

            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMovUndo, Resources.GetMessage(107))
            Me.ToolTipHelp.SetToolTip(Me.ButtonDiffMov, Resources.GetMessage(109))

        Catch ex As Exception
            ShowMessage(ex.Message)
        End Try

    End Sub
#End Region

#Region "formの表示の振り分け"
    ''' <summary>
    ''' Shows exactly one of the three panels according to the checked mode. The folder modes reuse
    ''' the file-mode panels: folder rename shows PanelRen and folder move shows PanelMov. If no
    ''' radio button is checked, visibility is left unchanged.
    ''' </summary>
    Private Sub UpdatePanelVisibility()
        Try
            If RadioButtonWorkFileName.Checked Then
                PanelRen.Visible = True
                PanelMov.Visible = False
                PanelDiffMovFile.Visible = False
            ElseIf RadioButtonWorkFileMov.Checked Then
                PanelRen.Visible = False
                PanelMov.Visible = True
                PanelDiffMovFile.Visible = False
            ElseIf RadioButtonWorkFolderName.Checked Then
                PanelRen.Visible = True
                PanelMov.Visible = False
                PanelDiffMovFile.Visible = False
            ElseIf RadioButtonWorkFolderMov.Checked Then
                PanelRen.Visible = False
                PanelMov.Visible = True
                PanelDiffMovFile.Visible = False
            ElseIf RadioButtonDiffFileMov.Checked Then
                PanelRen.Visible = False
                PanelMov.Visible = False
                PanelDiffMovFile.Visible = True
            End If

        Catch ex As Exception
            ShowMessage(ex.Message)
        End Try
    End Sub
#End Region


#Region "設定を反映"
    ''' <summary>
    ''' Pushes the given settings into the rename combos and, if requested, writes them to the INI
    ''' file. It returns True when nothing threw, even if saving failed, because a save failure only
    ''' shows message 300.
    ''' </summary>
    Private Function ApplySettings(ByRef settings As FileRenameService.RenameSettings, saveToFile As Boolean) As Boolean
        Dim ret As Boolean = False

        Try
            ' DigitWidth is turned into its string form, so a width of 5 selects index 4. A value
            ' outside 1 to 8 falls back to index 2, which is a width of 3.
            SetZeroIndex(CStr(settings.DigitWidth))


            ' Does the same mapping as SetSortIndex: an unknown sort key or sort order selects
            ' index 0.
            Select Case settings.SortKey
                Case "ファイル名"
                    Me.ComboRenSort.SelectedIndex = 0
                Case "作成日時"
                    Me.ComboRenSort.SelectedIndex = 1
                Case "更新日時"
                    Me.ComboRenSort.SelectedIndex = 2
                Case Else
                    Me.ComboRenSort.SelectedIndex = 0
            End Select

            Select Case settings.SortOrder
                Case "昇順"
                    Me.ComboRenAscending.SelectedIndex = 0
                Case "降順"
                    Me.ComboRenAscending.SelectedIndex = 1
                Case Else
                    Me.ComboRenAscending.SelectedIndex = 0
            End Select

            '設定をファイル出力する
            If saveToFile = True Then
                ' SaveSettings writes the Options field, not the settings argument, so the file
                ' matches this argument only when Options is the value passed in, as it is on
                ' close.
                If SaveSettings() = False Then
                    Messages.ShowMessage(Resources.GetMessage(300), MessageBoxIcon.Error)
                End If
            End If

            ret = True

        Catch ex As Exception
        End Try

        Return ret
    End Function
#End Region

#Region "ファイル出力"
    ''' <summary>
    ''' Writes three keys to the RENAME_SETTING section of the INI file. It returns False if any
    ''' write throws, and keys written before the failure stay written.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Dim ret As Boolean = False    '実行結果

        Try
            ' DigitWidth is stored as text, such as "4", which SetZeroIndex reads back into the
            ' combo.
            Messages.IniFile.WriteValue("RENAME_SETTING", "REN_ZERO", CStr(Options.DigitWidth))
            Messages.IniFile.WriteValue("RENAME_SETTING", "REN_SORT", Options.SortKey)
            Messages.IniFile.WriteValue("RENAME_SETTING", "REN_ASC", Options.SortOrder)

            ret = True

        Catch ex As Exception

        End Try

        Return ret
    End Function
#End Region

#Region "連番の0設定"
    ''' <summary>
    ''' Maps a zero-padding combo index to its digit count: indices 0 to 7 give "1" to "8", and any
    ''' other index gives "3".
    ''' </summary>
    Public Function GetZeroLabel(index As Integer) As String
        Dim ret As String = String.Empty
        Try
            Select Case index
                Case 0
                    ret = "1"
                Case 1
                    ret = "2"
                Case 2
                    ret = "3"
                Case 3
                    ret = "4"
                Case 4
                    ret = "5"
                Case 5
                    ret = "6"
                Case 6
                    ret = "7"
                Case 7
                    ret = "8"
                Case Else
                    ret = "3"
            End Select

        Catch ex As Exception
        End Try

        Return ret
    End Function

#End Region

#Region "iniファイル先読み"
#Region "[連番の0設定]"
    ''' <summary>
    ''' The inverse of GetZeroLabel: "1" to "8" select indices 0 to 7, and anything else selects
    ''' index 2. For example, GetZeroLabel(9) gives "3", and SetZeroIndex("3") selects index 2, so
    ''' an invalid value settles on the default.
    ''' </summary>
    Sub SetZeroIndex(value As String)
        Try
            Select Case value
                Case "1"
                    Me.ComboRenZero.SelectedIndex = 0
                Case "2"
                    Me.ComboRenZero.SelectedIndex = 1
                Case "3"
                    Me.ComboRenZero.SelectedIndex = 2
                Case "4"
                    Me.ComboRenZero.SelectedIndex = 3
                Case "5"
                    Me.ComboRenZero.SelectedIndex = 4
                Case "6"
                    Me.ComboRenZero.SelectedIndex = 5
                Case "7"
                    Me.ComboRenZero.SelectedIndex = 6
                Case "8"
                    Me.ComboRenZero.SelectedIndex = 7
                Case Else
                    Me.ComboRenZero.SelectedIndex = 2
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "[リネーム時の並び]"
    ''' <summary>
    ''' Turns a sort combo index into the stored sort-key name (file name, creation time or update
    ''' time). Any index other than 0 to 2 falls back to the file-name key.
    ''' </summary>
    Public Function GetSortName(index As Integer) As String
        Dim ret As String = String.Empty
        Try
            Select Case index
                Case 0
                    ret = "ファイル名"
                Case 1
                    ret = "作成日時"
                Case 2
                    ret = "更新日時"
                Case Else
                    ret = "ファイル名"
            End Select

        Catch ex As Exception
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' The inverse of GetSortName: an unrecognised stored name selects index 0, so a damaged INI
    ''' value shows as sorting by file name.
    ''' </summary>
    Sub SetSortIndex(value As String)
        Try
            Select Case value
                Case "ファイル名"
                    Me.ComboRenSort.SelectedIndex = 0
                Case "作成日時"
                    Me.ComboRenSort.SelectedIndex = 1
                Case "更新日時"
                    Me.ComboRenSort.SelectedIndex = 2
                Case Else
                    Me.ComboRenSort.SelectedIndex = 0
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "[リネーム時の昇降順]"
    ''' <summary>
    ''' Turns an order combo index into the stored ascending or descending name. Any index other
    ''' than 0 or 1 gives ascending.
    ''' </summary>
    Public Function GetAscendingName(index As Integer) As String
        Dim ret As String = String.Empty
        Try
            Select Case index
                Case 0
                    ret = "昇順"
                Case 1
                    ret = "降順"
                Case Else
                    ret = "昇順"
            End Select

        Catch ex As Exception
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' The inverse of GetAscendingName: any stored value other than the two known names selects
    ''' index 0, which is ascending.
    ''' </summary>
    Sub SetAscendingIndex(value As String)
        Try
            Select Case value
                Case "昇順"
                    Me.ComboRenAscending.SelectedIndex = 0
                Case "降順"
                    Me.ComboRenAscending.SelectedIndex = 1
                Case Else
                    Me.ComboRenAscending.SelectedIndex = 0
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region


End Class
