' Refreshes the caption and enabled state of the three undo buttons from the history arrays held
' in History, and disposes the form's component container. The caller passes undoKind to choose
' the button: 0 and 1 also consult the work-mode radio buttons to pick the file or folder array,
' while 2 reads a single array. A button is enabled only when its array has at least two elements
' and the last one is not Nothing, and its caption then shows Length - 1.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '********************************************************************************
    'Function  : UndoボタンのEnabled処理
    'Parameter : undoKind - 0=rename, 1=move同一ファイル system内, 2=move異なるファイル system間
    'Return    : なし
    '********************************************************************************
    Public Sub UpdateUndoButtons(undoKind As Integer)

        ' Any exception while reading History or setting a button lands in the empty Catch, so the
        ' button keeps whatever state it had reached and the caller is never told.
        Try

            ' An undoKind outside 0 to 2 matches no Case, so no button changes.
            Select Case undoKind
                ' If neither the file-name nor the folder-name radio button is checked,
                ' ButtonRenUndo is left untouched.
                Case 0
                    'rename
                    If RadioButtonWorkFileName.Checked = True Then
                        'ファイル名rename
                        If Not IsNothing(History.FileRenameHistory) AndAlso History.FileRenameHistory.Length >= 2 Then
                            ' A Nothing last element disables the button regardless of how long
                            ' the array is.
                            If IsNothing(History.FileRenameHistory(History.FileRenameHistory.Length - 1)) Then
                                ButtonRenUndo.Text = "元に戻す"
                                ButtonRenUndo.Enabled = False
                            Else
                                ' The number shown is the array length minus one. For example, a
                                ' five-element array with a non-Nothing last element gives
                                ' "元に戻す(4)".
                                ButtonRenUndo.Text = "元に戻す(" & (History.FileRenameHistory.Length - 1) & ")"
                                ButtonRenUndo.Enabled = True
                            End If
                        Else
                            ButtonRenUndo.Text = "元に戻す"
                            ButtonRenUndo.Enabled = False
                        End If
                    ElseIf RadioButtonWorkFolderName.Checked = True Then
                        ' Folder-name mode counts FolderRenameHistory, not FileRenameHistory.
                        If Not IsNothing(History.FolderRenameHistory) AndAlso History.FolderRenameHistory.Length >= 2 Then
                            If IsNothing(History.FolderRenameHistory(History.FolderRenameHistory.Length - 1)) Then
                                ButtonRenUndo.Text = "元に戻す"
                                ButtonRenUndo.Enabled = False
                            Else
                                ButtonRenUndo.Text = "元に戻す(" & (History.FolderRenameHistory.Length - 1) & ")"
                                ButtonRenUndo.Enabled = True
                            End If
                        Else
                            ButtonRenUndo.Text = "元に戻す"
                            ButtonRenUndo.Enabled = False
                        End If
                    End If
                ' File and folder moves both drive ButtonMovUndo, so whichever radio button is
                ' checked decides which array sets it.
                Case 1
                    'move
                    If RadioButtonWorkFileMov.Checked = True Then
                        ' This uses the same two-element and non-Nothing-last-element rule as the
                        ' rename case.
                        If Not IsNothing(History.FileMoveHistory) AndAlso History.FileMoveHistory.Length >= 2 Then
                            If IsNothing(History.FileMoveHistory(History.FileMoveHistory.Length - 1)) Then
                                ButtonMovUndo.Text = "元に戻す"
                                ButtonMovUndo.Enabled = False
                            Else
                                ButtonMovUndo.Text = "元に戻す(" & (History.FileMoveHistory.Length - 1) & ")"
                                ButtonMovUndo.Enabled = True
                            End If
                        Else
                            ButtonMovUndo.Text = "元に戻す"
                            ButtonMovUndo.Enabled = False
                        End If
                    ElseIf RadioButtonWorkFolderMov.Checked = True Then
                        ' Folder-move mode counts FolderMoveHistory, not FileMoveHistory.
                        If Not IsNothing(History.FolderMoveHistory) AndAlso History.FolderMoveHistory.Length >= 2 Then
                            If IsNothing(History.FolderMoveHistory(History.FolderMoveHistory.Length - 1)) Then
                                ButtonMovUndo.Text = "元に戻す"
                                ButtonMovUndo.Enabled = False
                            Else
                                ButtonMovUndo.Text = "元に戻す(" & (History.FolderMoveHistory.Length - 1) & ")"
                                ButtonMovUndo.Enabled = True
                            End If
                        Else
                            ButtonMovUndo.Text = "元に戻す"
                            ButtonMovUndo.Enabled = False
                        End If
                    End If
                ' This case ignores the radio buttons and always reads DiffMoveHistory.
                Case 2
                    'move diff
                    If Not IsNothing(History.DiffMoveHistory) AndAlso History.DiffMoveHistory.Length >= 2 Then
                        ' This tests the last element of DiffMoveHistory the same way, so the diff
                        ' button follows the same enabling rule.
                        If IsNothing(History.DiffMoveHistory(History.DiffMoveHistory.Length - 1)) Then
                            ButtonDiffMovUndo.Text = "元に戻す"
                            ButtonDiffMovUndo.Enabled = False
                        Else
                            ButtonDiffMovUndo.Text = "元に戻す(" & (History.DiffMoveHistory.Length - 1) & ")"
                            ButtonDiffMovUndo.Enabled = True
                        End If
                    Else
                        ButtonDiffMovUndo.Text = "元に戻す"
                        ButtonDiffMovUndo.Enabled = False
                    End If
            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The debugger treats this method as non-user code and steps over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The Finally block makes sure the base Form cleanup still runs if disposing the
        ' components throws.
        Try
            ' _components is disposed only on an explicit Dispose call, not when disposing is
            ' False.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
