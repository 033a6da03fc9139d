''' <summary>
''' Holds the per-session state and rename settings used by the main form, and supplies the form's
''' message text. ResetSession clears a caller's SessionState in place and also sets the shared
''' LogFolder field, so LogFolder has no value until ResetSession has run once. LoadRenameSettings
''' reads three values through the owner form's Messages.ReadSetting under the RENAME_SETTING
''' section and forces each one into an accepted value. If reading throws, it falls back to the same
''' defaults that ResetRenameSettings writes. GetMessage chooses Japanese or English text by the
''' current input language.
''' </summary>
Public Class FileRenameService

    Private Const KetaKey As String = "KETA"
    Private Const CheckNcdKey As String = "CHECKNCD"
    Friend Const DigitSequence As String = "0123456789012345"
    Friend Const DigitSequenceAlt As String = "0123456789012345"
    ''' <summary>
    ''' This is the form whose Messages object LoadRenameSettings reads settings from. It is
    ''' assigned only by the constructor.
    ''' </summary>
    Private ownerForm As MainForm
    Friend Const LogExtension As String = ".log"
    ''' <summary>
    ''' This is the log directory path, always ending in a directory separator. It is assigned only
    ''' inside ResetSession, so it stays Nothing until that method has been called.
    ''' </summary>
    Friend LogFolder As String

    ''' <summary>
    ''' Because MainForm is a reference type, the field keeps the same form object the caller
    ''' passed. ByRef has no further effect once the constructor returns.
    ''' </summary>
    Public Sub New(ByRef ownerForm As MainForm)
        Me.ownerForm = ownerForm
    End Sub

    ''' <summary>
    ''' 構造体を初期化する
    ''' </summary>
    Friend Sub ResetSession(ByRef session As SessionState)
        ' Since session is ByRef, the caller's structure is changed in place. Any exception is
        ' swallowed, so fields after a failing step would keep their previous values.
        Try
            session.IsCompleted = False
            session.Status = 0
            session.HasError = False
            ' This makes a one-element array (upper bound 0), not an empty one, so Buffer.Length
            ' is 1 after a reset.
            session.Buffer = New Byte(0) {}
            session.RenameFolder = ""
            ' All four history arrays become Nothing, so code that reads them after a reset must
            ' test for Nothing before indexing. LogText and Count are not touched here and keep
            ' whatever they held before.
            session.FileRenameHistory = Nothing
            session.FolderRenameHistory = Nothing
            session.HeadMacroWarned = False
            session.SourceFolder = ""
            session.TargetFolder = ""
            session.FileMoveHistory = Nothing
            session.FolderMoveHistory = Nothing
            session.DiffReferenceFolder = ""
            session.DiffTargetFolder = ""
            session.DiffDestinationFolder = ""
            session.DiffMoveHistory = Nothing
            ' With a startup path of C:\App on Windows this yields C:\App\log\. The trailing
            ' separator lets a file name be appended directly.
            LogFolder = Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "log" & System.IO.Path.DirectorySeparatorChar
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub ResetRenameSettings(ByRef settings As RenameSettings)
        ' These three defaults match the fallbacks in LoadRenameSettings, which also calls this
        ' method when an exception occurs.
        settings.DigitWidth = 3
        settings.SortKey = "ファイル名"
        settings.SortOrder = "昇順"
    End Sub

    ''' <summary>
    ''' Each field is copied one by one into the caller's variable. All fields are integers or
    ''' immutable strings, so later changes to source do not show through destination.
    ''' </summary>
    Friend Sub CopyRenameSettings(source As RenameSettings, ByRef destination As RenameSettings)
        destination.DigitWidth = source.DigitWidth
        destination.SortKey = source.SortKey
        destination.SortOrder = source.SortOrder
    End Sub

    Friend Function LoadRenameSettings() As RenameSettings
        Dim ret As New RenameSettings
        Try
            Dim set_str As String
            '桁数
            set_str = ownerForm.Messages.ReadSetting("RENAME_SETTING", "REN_ZERO")
            If Not String.IsNullOrEmpty(set_str) Then
                ' When parsing fails, TryParse leaves DigitWidth at 0, so it is set back to 3
                ' here.
                If Not Integer.TryParse(set_str, ret.DigitWidth) Then
                    ret.DigitWidth = 3
                ElseIf ret.DigitWidth <= 0 OrElse ret.DigitWidth > 8 Then
                    ret.DigitWidth = 3
                End If
            Else
                ret.DigitWidth = 3
            End If
            'ソートキー
            set_str = ownerForm.Messages.ReadSetting("RENAME_SETTING", "REN_SORT")
            If Not String.IsNullOrEmpty(set_str) Then
                ' Only three exact strings are accepted, compared case-sensitively and ordinally.
                ' Any other non-empty value becomes the file-name key, the same as an empty value.
                If set_str.Equals("ファイル名") Then
                    ret.SortKey = set_str
                ElseIf set_str.Equals("作成日時") Then
                    ret.SortKey = set_str
                ElseIf set_str.Equals("更新日時") Then
                    ret.SortKey = set_str
                Else
                    ret.SortKey = "ファイル名"
                End If
            Else
                ret.SortKey = "ファイル名"
            End If
            'ソートオーダー
            set_str = ownerForm.Messages.ReadSetting("RENAME_SETTING", "REN_ASC")
            If Not String.IsNullOrEmpty(set_str) Then
                ' The order accepts exactly two strings. Anything else, including an empty value,
                ' becomes the first, ascending value.
                If set_str.Equals("昇順") Then
                    ret.SortOrder = set_str
                ElseIf set_str.Equals("降順") Then
                    ret.SortOrder = set_str
                Else
                    ret.SortOrder = "昇順"
                End If
            Else
                ret.SortOrder = "昇順"
            End If
        Catch ex As Exception
            ' ResetRenameSettings overwrites all three fields, so values already parsed before the
            ' exception are discarded too.
            ResetRenameSettings(ret)
        End Try
        Return ret
    End Function

    Friend Function GetMessage(ByVal messageId As Integer) As String
        ' Ids with no matching Case, or with a Case that has no text, return this empty string.
        ' Callers therefore get "" rather than an error for an unknown id.
        Dim ret As String = ""
        ' The language comes from the active keyboard input language's culture, not from the UI
        ' culture. An English input language with a Japanese UI therefore gets the English texts.
        If Application.CurrentInputLanguage.Culture.TwoLetterISOLanguageName = "ja" Then
            Select Case messageId
                Case 100
                    ret = "条件に従ってファイル名を一括変更します。"
                Case 101
                    ret = "対象フォルダのファイルを条件に従って移動します。"
                Case 102
                    ret = "ドロップしたファイルやフォルダー位置を処理対象にします。"
                Case 103
                    ret = "対象フォルダーをフルパスで指定します。"
                Case 104
                    ret = "参照ダイアログを使って対象フォルダーを選択します。"
                Case 105
                    ret = "例えば、「C.t」を指定すると「ABC.txt」などを処理します。" & Environment.NewLine &
                          "「[^]AB」は、先頭が「AB」で始まるファイルのみ処理します。" & Environment.NewLine &
                          "「CD.txt[$]」は、末尾が「CD.txt」で終わるファイルのみ処理します。"
                Case 106
                    ret = "置換前文字列が、この設定欄の文字列に置き換わります。" & Environment.NewLine &
                          "出力例）[DATE] = 20130101 [TIME] = 213010 [NUM] = 001"
                Case 107
                    ret = "直前の処理を元に戻します。"
                Case 108
                    ret = "変更処理を実行します。"
                Case 109
                    ret = "移動処理を実行します。"
                Case 110
                    ret = "ドロップしたファイルやフォルダー位置を移動先にします。"
                Case 111
                    ret = "移動先フォルダーをフルパスで指定します。"
                Case 113
                    ret = "製品登録して制限を解除します。" & Environment.NewLine &
                          "登録にはシリアルＩＤとパスワードが必要です。"
                Case 114
                    ret = "参照ダイアログを使って移動先フォルダーを選択します。"
                Case 115
                    ret = "例えば、「C.t」を指定すると「ABC.txt」などのファイルを移動します。"
                Case 116
                    ret = "マクロ[NUM]の連番の桁数を指定します。" & Environment.NewLine &
                          "3を指定した場合、001, 002, 003...のようになります。"
                Case 117
                    ret = "参照元フォルダーに無いファイルを対象フォルダーから移動します。"
                Case 118
                    ret = "参照元フォルダーをフルパスで指定します。"
                Case 119
                    ret = "参照ダイアログを使って参照元フォルダーを選択します。"
                Case 200
                    ret = "ファイル名に使用できない文字です。"
                Case 201
                    ret = "対象フォルダーを指定してください。"
                Case 202
                    ret = "マクロ（先頭[^]）は先頭に入力した場合のみ機能します。"
                Case 203
                    ret = "置換前文字列を指定してください。"
                Case 400
                    ret = "入力した移動先は存在しません。作成しますか？"
                Case 300
                    ret = "設定ファイルの書込みに失敗しました。"
                Case 301
                    ret = "設定ファイルの読込みに失敗しました。"
                Case 302
                    ret = "製品登録にエラーが発生しました。"
                Case 303
                    ret = "エラーが発生しました。"
                Case 304
                    ret = "フォルダの作成に失敗しました。"
                Case 777
                    ret = "ありがとうございます！"
                Case Else

            End Select

        Else
            ' The English branch has no Case for 400 or 304, so those two ids return "" here even
            ' though they have Japanese text.
            Select Case messageId
                Case 100
                    ret = "The name of the file which coincided with conditions is changed."
                Case 101
                    ret = "The file which coincided with conditions is moved."
                Case 102
                    ret = "The position of the dropped item is made into a workplace."
                Case 103
                    ret = "The full path of a folder is specified."
                Case 104
                    ret = "A folder is chosen."
                Case 105
                    ret = "For example, specification of ""C. t"" will process the file of ""ABC.txt""." & Environment.NewLine &
                          """[^]AB"" processes only files starting with ""AB""." & Environment.NewLine &
                          """CD.txt[$]"" only processes files that end with ""CD.txt""."
                Case 106
                    ret = "A file name replaces the character string of this column."
                Case 107
                    ret = "One operation is returned."
                Case 108
                    ret = "Change processing is performed."
                Case 109
                    ret = "Move processing is performed."
                Case 110
                    ret = "The file and folder position" & Environment.NewLine &
                          "which were dropped are made into a movement place."
                Case 111
                    ret = "The full path of a movement place folder is specified."
                Case 113
                    ret = "Restriction is canceled after registering." & Environment.NewLine &
                          "Serial is required."
                Case 114
                    ret = "A folder is chosen."
                Case 115
                    ret = "For example, specification of ""C. t"" will process the file of ""ABC.txt""."
                Case 116
                    ret = "Specify the number of digits in [NUM]."
                Case 117
                    ret = "Move files from the target folder that do not exist in the source folder."
                Case 118
                    ret = "Specify the source folder using the old path."
                Case 119
                    ret = "Select the source folder using the browse dialog."
                Case 200
                    ret = "It is a character which cannot be used for a file name."
                Case 201
                    ret = "Please specify a folder."
                Case 202
                    ret = "[^] is effective only when it inputs into a head."
                Case 203
                    ret = "Please enter a file name replaces the character string."
                Case 300
                    ret = "Writing the configuration-file failed."
                Case 301
                    ret = "Reading the configuration-file failed."
                Case 302
                    ret = "Registration of a product has an error."
                Case 303
                    ret = "Error."
                Case 777
                    ret = "Thank you."
                Case Else

            End Select
        End If
        Return ret
    End Function

    ''' <summary>
    ''' This is the mutable state for one session. It is passed ByRef to ResetSession so that the
    ''' caller's copy is the one cleared.
    ''' </summary>
    Friend Structure SessionState
        Friend IsCompleted As Boolean
        Friend Status As Short
        Friend HasError As Boolean
        Friend LogText As String
        Friend Buffer() As Byte
        Friend RenameFolder As String
        ''' <summary>
        ''' Each history is an array of string-to-string dictionaries, and ResetSession sets it to
        ''' Nothing.
        ''' </summary>
        Friend FileRenameHistory() As Dictionary(Of String, String)
        Friend FolderRenameHistory() As Dictionary(Of String, String)
        Friend HeadMacroWarned As Boolean
        Friend SourceFolder As String
        Friend TargetFolder As String
        Friend FileMoveHistory() As Dictionary(Of String, String)
        Friend FolderMoveHistory() As Dictionary(Of String, String)
        Friend DiffReferenceFolder As String
        Friend DiffTargetFolder As String
        Friend DiffDestinationFolder As String
        Friend DiffMoveHistory() As Dictionary(Of String, String)
        ''' <summary>
        ''' Count is not reset by ResetSession and keeps its previous value across resets.
        ''' </summary>
        Friend Count As Integer
    End Structure

    ''' <summary>
    ''' These are the rename options read by LoadRenameSettings. DigitWidth is kept between 1 and 8,
    ''' and SortKey and SortOrder hold only the fixed strings that method accepts.
    ''' </summary>
    Friend Structure RenameSettings
        Friend DigitWidth As Integer
        Friend SortKey As String
        Friend SortOrder As String
    End Structure

End Class
