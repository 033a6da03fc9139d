Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.GroupBoxWork = New System.Windows.Forms.GroupBox()
        Me.RadioButtonDiffFileMov = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWorkFolderMov = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWorkFolderName = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWorkFileMov = New System.Windows.Forms.RadioButton()
        Me.RadioButtonWorkFileName = New System.Windows.Forms.RadioButton()
        Me.PanelRen = New System.Windows.Forms.Panel()
        Me.ComboRenAscending = New System.Windows.Forms.ComboBox()
        Me.ComboRenSort = New System.Windows.Forms.ComboBox()
        Me.LabelRenSort = New System.Windows.Forms.Label()
        Me.ComboRenZero = New System.Windows.Forms.ComboBox()
        Me.LabelRenZero = New System.Windows.Forms.Label()
        Me.ButtonRenUndo = New System.Windows.Forms.Button()
        Me.ButtonRen = New System.Windows.Forms.Button()
        Me.TextBoxRenAft = New System.Windows.Forms.TextBox()
        Me.LabelRenAft = New System.Windows.Forms.Label()
        Me.TextBoxRenBef = New System.Windows.Forms.TextBox()
        Me.LabelRenBef = New System.Windows.Forms.Label()
        Me.ButtonRenDragDrop = New System.Windows.Forms.Button()
        Me.LabelRenInFolder = New System.Windows.Forms.Label()
        Me.ButtonRenInFolder = New System.Windows.Forms.Button()
        Me.TextBoxRenInFolder = New System.Windows.Forms.TextBox()
        Me.ToolTipHelp = New System.Windows.Forms.ToolTip(Me._components)
        Me.PanelMov = New System.Windows.Forms.Panel()
        Me.ButtonMovUndo = New System.Windows.Forms.Button()
        Me.ButtonMov = New System.Windows.Forms.Button()
        Me.TextBoxMov = New System.Windows.Forms.TextBox()
        Me.LabelMov = New System.Windows.Forms.Label()
        Me.ButtonMovOutFolder = New System.Windows.Forms.Button()
        Me.TextBoxMovOutFolder = New System.Windows.Forms.TextBox()
        Me.ButtonMovOutDragDrop = New System.Windows.Forms.Button()
        Me.LabelMovOutFolder = New System.Windows.Forms.Label()
        Me.ButtonMovInFolder = New System.Windows.Forms.Button()
        Me.TextBoxMovInFolder = New System.Windows.Forms.TextBox()
        Me.ButtonMovInDragDrop = New System.Windows.Forms.Button()
        Me.LabelMovInFolder = New System.Windows.Forms.Label()
        Me.TimerLimit = New System.Windows.Forms.Timer(Me._components)
        Me.ButtonLogFolder = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelDiffMovFile = New System.Windows.Forms.Panel()
        Me.ButtonDiffMovMovFolder = New System.Windows.Forms.Button()
        Me.TextBoxDiffMovMovFolder = New System.Windows.Forms.TextBox()
        Me.ButtonDiffMovMovDragDrop = New System.Windows.Forms.Button()
        Me.LabelDupMovMovFolder = New System.Windows.Forms.Label()
        Me.ButtonDiffMovUndo = New System.Windows.Forms.Button()
        Me.ButtonDiffMov = New System.Windows.Forms.Button()
        Me.ButtonDiffMovTarFolder = New System.Windows.Forms.Button()
        Me.TextBoxDiffMovTarFolder = New System.Windows.Forms.TextBox()
        Me.ButtonDiffMovTarDragDrop = New System.Windows.Forms.Button()
        Me.LabelDupMovTarFolder = New System.Windows.Forms.Label()
        Me.ButtonDiffMovInFolder = New System.Windows.Forms.Button()
        Me.TextBoxDiffMovInFolder = New System.Windows.Forms.TextBox()
        Me.ButtonDiffMovInFolderDragDrop = New System.Windows.Forms.Button()
        Me.LabelDupMovInFolder = New System.Windows.Forms.Label()
        Me.GroupBoxWork.SuspendLayout()
        Me.PanelRen.SuspendLayout()
        Me.PanelMov.SuspendLayout()
        Me.PanelDiffMovFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxWork
        '
        Me.GroupBoxWork.Controls.Add(Me.RadioButtonDiffFileMov)
        Me.GroupBoxWork.Controls.Add(Me.RadioButtonWorkFolderMov)
        Me.GroupBoxWork.Controls.Add(Me.RadioButtonWorkFolderName)
        Me.GroupBoxWork.Controls.Add(Me.RadioButtonWorkFileMov)
        Me.GroupBoxWork.Controls.Add(Me.RadioButtonWorkFileName)
        Me.GroupBoxWork.Location = New System.Drawing.Point(15, 17)
        Me.GroupBoxWork.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBoxWork.Name = "GroupBoxWork"
        Me.GroupBoxWork.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBoxWork.Size = New System.Drawing.Size(460, 89)
        Me.GroupBoxWork.TabIndex = 0
        Me.GroupBoxWork.TabStop = False
        Me.GroupBoxWork.Text = "処理選択"
        '
        'RadioButtonDiffFileMov
        '
        Me.RadioButtonDiffFileMov.AutoSize = True
        Me.RadioButtonDiffFileMov.Location = New System.Drawing.Point(297, 24)
        Me.RadioButtonDiffFileMov.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonDiffFileMov.Name = "RadioButtonDiffFileMov"
        Me.RadioButtonDiffFileMov.Size = New System.Drawing.Size(134, 20)
        Me.RadioButtonDiffFileMov.TabIndex = 4
        Me.RadioButtonDiffFileMov.Text = "差分ファイル移動"
        Me.RadioButtonDiffFileMov.UseVisualStyleBackColor = True
        '
        'RadioButtonWorkFolderMov
        '
        Me.RadioButtonWorkFolderMov.AutoSize = True
        Me.RadioButtonWorkFolderMov.Location = New System.Drawing.Point(170, 53)
        Me.RadioButtonWorkFolderMov.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonWorkFolderMov.Name = "RadioButtonWorkFolderMov"
        Me.RadioButtonWorkFolderMov.Size = New System.Drawing.Size(117, 20)
        Me.RadioButtonWorkFolderMov.TabIndex = 3
        Me.RadioButtonWorkFolderMov.Text = "フォルダー移動"
        Me.RadioButtonWorkFolderMov.UseVisualStyleBackColor = True
        '
        'RadioButtonWorkFolderName
        '
        Me.RadioButtonWorkFolderName.AutoSize = True
        Me.RadioButtonWorkFolderName.Location = New System.Drawing.Point(22, 53)
        Me.RadioButtonWorkFolderName.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonWorkFolderName.Name = "RadioButtonWorkFolderName"
        Me.RadioButtonWorkFolderName.Size = New System.Drawing.Size(133, 20)
        Me.RadioButtonWorkFolderName.TabIndex = 2
        Me.RadioButtonWorkFolderName.Text = "フォルダー名変更"
        Me.RadioButtonWorkFolderName.UseVisualStyleBackColor = True
        '
        'RadioButtonWorkFileMov
        '
        Me.RadioButtonWorkFileMov.AutoSize = True
        Me.RadioButtonWorkFileMov.Location = New System.Drawing.Point(170, 24)
        Me.RadioButtonWorkFileMov.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonWorkFileMov.Name = "RadioButtonWorkFileMov"
        Me.RadioButtonWorkFileMov.Size = New System.Drawing.Size(102, 20)
        Me.RadioButtonWorkFileMov.TabIndex = 1
        Me.RadioButtonWorkFileMov.Text = "ファイル移動"
        Me.RadioButtonWorkFileMov.UseVisualStyleBackColor = True
        '
        'RadioButtonWorkFileName
        '
        Me.RadioButtonWorkFileName.AutoSize = True
        Me.RadioButtonWorkFileName.Checked = True
        Me.RadioButtonWorkFileName.Location = New System.Drawing.Point(22, 24)
        Me.RadioButtonWorkFileName.Margin = New System.Windows.Forms.Padding(4)
        Me.RadioButtonWorkFileName.Name = "RadioButtonWorkFileName"
        Me.RadioButtonWorkFileName.Size = New System.Drawing.Size(118, 20)
        Me.RadioButtonWorkFileName.TabIndex = 0
        Me.RadioButtonWorkFileName.TabStop = True
        Me.RadioButtonWorkFileName.Text = "ファイル名変更"
        Me.RadioButtonWorkFileName.UseVisualStyleBackColor = True
        '
        'PanelRen
        '
        Me.PanelRen.Controls.Add(Me.ComboRenAscending)
        Me.PanelRen.Controls.Add(Me.ComboRenSort)
        Me.PanelRen.Controls.Add(Me.LabelRenSort)
        Me.PanelRen.Controls.Add(Me.ComboRenZero)
        Me.PanelRen.Controls.Add(Me.LabelRenZero)
        Me.PanelRen.Controls.Add(Me.ButtonRenUndo)
        Me.PanelRen.Controls.Add(Me.ButtonRen)
        Me.PanelRen.Controls.Add(Me.TextBoxRenAft)
        Me.PanelRen.Controls.Add(Me.LabelRenAft)
        Me.PanelRen.Controls.Add(Me.TextBoxRenBef)
        Me.PanelRen.Controls.Add(Me.LabelRenBef)
        Me.PanelRen.Controls.Add(Me.ButtonRenDragDrop)
        Me.PanelRen.Controls.Add(Me.LabelRenInFolder)
        Me.PanelRen.Controls.Add(Me.ButtonRenInFolder)
        Me.PanelRen.Controls.Add(Me.TextBoxRenInFolder)
        Me.PanelRen.Location = New System.Drawing.Point(0, 114)
        Me.PanelRen.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelRen.Name = "PanelRen"
        Me.PanelRen.Size = New System.Drawing.Size(568, 276)
        Me.PanelRen.TabIndex = 22
        '
        'ComboRenAscending
        '
        Me.ComboRenAscending.DropDownWidth = 62
        Me.ComboRenAscending.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboRenAscending.FormattingEnabled = True
        Me.ComboRenAscending.Items.AddRange(New Object() {"昇順", "降順"})
        Me.ComboRenAscending.Location = New System.Drawing.Point(238, 233)
        Me.ComboRenAscending.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboRenAscending.Name = "ComboRenAscending"
        Me.ComboRenAscending.Size = New System.Drawing.Size(62, 24)
        Me.ComboRenAscending.TabIndex = 16
        '
        'ComboRenSort
        '
        Me.ComboRenSort.DropDownWidth = 92
        Me.ComboRenSort.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboRenSort.FormattingEnabled = True
        Me.ComboRenSort.Items.AddRange(New Object() {"ファイル名", "作成日時", "更新日時"})
        Me.ComboRenSort.Location = New System.Drawing.Point(113, 233)
        Me.ComboRenSort.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboRenSort.Name = "ComboRenSort"
        Me.ComboRenSort.Size = New System.Drawing.Size(117, 24)
        Me.ComboRenSort.TabIndex = 15
        '
        'LabelRenSort
        '
        Me.LabelRenSort.AutoSize = True
        Me.LabelRenSort.Location = New System.Drawing.Point(8, 236)
        Me.LabelRenSort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRenSort.Name = "LabelRenSort"
        Me.LabelRenSort.Size = New System.Drawing.Size(97, 16)
        Me.LabelRenSort.TabIndex = 11
        Me.LabelRenSort.Text = "連番の並び順"
        '
        'ComboRenZero
        '
        Me.ComboRenZero.DropDownWidth = 92
        Me.ComboRenZero.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboRenZero.FormattingEnabled = True
        Me.ComboRenZero.ItemHeight = 16
        Me.ComboRenZero.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
        Me.ComboRenZero.Location = New System.Drawing.Point(113, 203)
        Me.ComboRenZero.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboRenZero.Name = "ComboRenZero"
        Me.ComboRenZero.Size = New System.Drawing.Size(117, 24)
        Me.ComboRenZero.TabIndex = 14
        '
        'LabelRenZero
        '
        Me.LabelRenZero.AutoSize = True
        Me.LabelRenZero.Location = New System.Drawing.Point(8, 206)
        Me.LabelRenZero.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRenZero.Name = "LabelRenZero"
        Me.LabelRenZero.Size = New System.Drawing.Size(84, 16)
        Me.LabelRenZero.TabIndex = 7
        Me.LabelRenZero.Text = "連番の桁数"
        '
        'ButtonRenUndo
        '
        Me.ButtonRenUndo.Location = New System.Drawing.Point(308, 217)
        Me.ButtonRenUndo.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonRenUndo.Name = "ButtonRenUndo"
        Me.ButtonRenUndo.Size = New System.Drawing.Size(120, 41)
        Me.ButtonRenUndo.TabIndex = 17
        Me.ButtonRenUndo.Text = "元に戻す"
        Me.ButtonRenUndo.UseVisualStyleBackColor = True
        '
        'ButtonRen
        '
        Me.ButtonRen.Location = New System.Drawing.Point(437, 217)
        Me.ButtonRen.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonRen.Name = "ButtonRen"
        Me.ButtonRen.Size = New System.Drawing.Size(120, 41)
        Me.ButtonRen.TabIndex = 18
        Me.ButtonRen.Text = "実行"
        Me.ButtonRen.UseVisualStyleBackColor = True
        '
        'TextBoxRenAft
        '
        Me.TextBoxRenAft.Location = New System.Drawing.Point(11, 172)
        Me.TextBoxRenAft.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxRenAft.Name = "TextBoxRenAft"
        Me.TextBoxRenAft.Size = New System.Drawing.Size(544, 23)
        Me.TextBoxRenAft.TabIndex = 13
        '
        'LabelRenAft
        '
        Me.LabelRenAft.AutoSize = True
        Me.LabelRenAft.Location = New System.Drawing.Point(10, 152)
        Me.LabelRenAft.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRenAft.Name = "LabelRenAft"
        Me.LabelRenAft.Size = New System.Drawing.Size(427, 16)
        Me.LabelRenAft.TabIndex = 5
        Me.LabelRenAft.Text = "置換後文字列　マクロ：[DATE]=日付, [TIME]=時刻, [NUM]=連番"
        '
        'TextBoxRenBef
        '
        Me.TextBoxRenBef.Location = New System.Drawing.Point(11, 116)
        Me.TextBoxRenBef.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxRenBef.Name = "TextBoxRenBef"
        Me.TextBoxRenBef.Size = New System.Drawing.Size(544, 23)
        Me.TextBoxRenBef.TabIndex = 12
        '
        'LabelRenBef
        '
        Me.LabelRenBef.AutoSize = True
        Me.LabelRenBef.Location = New System.Drawing.Point(10, 96)
        Me.LabelRenBef.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRenBef.Name = "LabelRenBef"
        Me.LabelRenBef.Size = New System.Drawing.Size(283, 16)
        Me.LabelRenBef.TabIndex = 3
        Me.LabelRenBef.Text = "置換前文字列　マクロ：[^]=先頭　[$]=末尾"
        '
        'ButtonRenDragDrop
        '
        Me.ButtonRenDragDrop.AllowDrop = True
        Me.ButtonRenDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonRenDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRenDragDrop.Location = New System.Drawing.Point(144, 10)
        Me.ButtonRenDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonRenDragDrop.Name = "ButtonRenDragDrop"
        Me.ButtonRenDragDrop.Size = New System.Drawing.Size(282, 31)
        Me.ButtonRenDragDrop.TabIndex = 0
        Me.ButtonRenDragDrop.TabStop = False
        Me.ButtonRenDragDrop.Text = "DragAndDropBar"
        Me.ButtonRenDragDrop.UseVisualStyleBackColor = False
        '
        'LabelRenInFolder
        '
        Me.LabelRenInFolder.AutoSize = True
        Me.LabelRenInFolder.Location = New System.Drawing.Point(8, 17)
        Me.LabelRenInFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelRenInFolder.Name = "LabelRenInFolder"
        Me.LabelRenInFolder.Size = New System.Drawing.Size(64, 16)
        Me.LabelRenInFolder.TabIndex = 2
        Me.LabelRenInFolder.Text = "作業パス"
        '
        'ButtonRenInFolder
        '
        Me.ButtonRenInFolder.Location = New System.Drawing.Point(437, 47)
        Me.ButtonRenInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonRenInFolder.Name = "ButtonRenInFolder"
        Me.ButtonRenInFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonRenInFolder.TabIndex = 11
        Me.ButtonRenInFolder.Text = "参照"
        Me.ButtonRenInFolder.UseVisualStyleBackColor = True
        '
        'TextBoxRenInFolder
        '
        Me.TextBoxRenInFolder.Location = New System.Drawing.Point(11, 51)
        Me.TextBoxRenInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxRenInFolder.Name = "TextBoxRenInFolder"
        Me.TextBoxRenInFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxRenInFolder.TabIndex = 10
        '
        'PanelMov
        '
        Me.PanelMov.Controls.Add(Me.ButtonMovUndo)
        Me.PanelMov.Controls.Add(Me.ButtonMov)
        Me.PanelMov.Controls.Add(Me.TextBoxMov)
        Me.PanelMov.Controls.Add(Me.LabelMov)
        Me.PanelMov.Controls.Add(Me.ButtonMovOutFolder)
        Me.PanelMov.Controls.Add(Me.TextBoxMovOutFolder)
        Me.PanelMov.Controls.Add(Me.ButtonMovOutDragDrop)
        Me.PanelMov.Controls.Add(Me.LabelMovOutFolder)
        Me.PanelMov.Controls.Add(Me.ButtonMovInFolder)
        Me.PanelMov.Controls.Add(Me.TextBoxMovInFolder)
        Me.PanelMov.Controls.Add(Me.ButtonMovInDragDrop)
        Me.PanelMov.Controls.Add(Me.LabelMovInFolder)
        Me.PanelMov.Location = New System.Drawing.Point(1, 398)
        Me.PanelMov.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelMov.Name = "PanelMov"
        Me.PanelMov.Size = New System.Drawing.Size(568, 276)
        Me.PanelMov.TabIndex = 23
        '
        'ButtonMovUndo
        '
        Me.ButtonMovUndo.Location = New System.Drawing.Point(308, 224)
        Me.ButtonMovUndo.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMovUndo.Name = "ButtonMovUndo"
        Me.ButtonMovUndo.Size = New System.Drawing.Size(120, 41)
        Me.ButtonMovUndo.TabIndex = 25
        Me.ButtonMovUndo.Text = "元に戻す"
        Me.ButtonMovUndo.UseVisualStyleBackColor = True
        '
        'ButtonMov
        '
        Me.ButtonMov.Location = New System.Drawing.Point(437, 224)
        Me.ButtonMov.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMov.Name = "ButtonMov"
        Me.ButtonMov.Size = New System.Drawing.Size(120, 41)
        Me.ButtonMov.TabIndex = 26
        Me.ButtonMov.Text = "実行"
        Me.ButtonMov.UseVisualStyleBackColor = True
        '
        'TextBoxMov
        '
        Me.TextBoxMov.Location = New System.Drawing.Point(11, 184)
        Me.TextBoxMov.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxMov.Name = "TextBoxMov"
        Me.TextBoxMov.Size = New System.Drawing.Size(544, 23)
        Me.TextBoxMov.TabIndex = 24
        '
        'LabelMov
        '
        Me.LabelMov.AutoSize = True
        Me.LabelMov.Location = New System.Drawing.Point(10, 164)
        Me.LabelMov.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMov.Name = "LabelMov"
        Me.LabelMov.Size = New System.Drawing.Size(209, 16)
        Me.LabelMov.TabIndex = 11
        Me.LabelMov.Text = "移動対象ファイル名の部分指定"
        '
        'ButtonMovOutFolder
        '
        Me.ButtonMovOutFolder.Location = New System.Drawing.Point(437, 119)
        Me.ButtonMovOutFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMovOutFolder.Name = "ButtonMovOutFolder"
        Me.ButtonMovOutFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonMovOutFolder.TabIndex = 23
        Me.ButtonMovOutFolder.Text = "参照"
        Me.ButtonMovOutFolder.UseVisualStyleBackColor = True
        '
        'TextBoxMovOutFolder
        '
        Me.TextBoxMovOutFolder.Location = New System.Drawing.Point(11, 123)
        Me.TextBoxMovOutFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxMovOutFolder.Name = "TextBoxMovOutFolder"
        Me.TextBoxMovOutFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxMovOutFolder.TabIndex = 22
        '
        'ButtonMovOutDragDrop
        '
        Me.ButtonMovOutDragDrop.AllowDrop = True
        Me.ButtonMovOutDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonMovOutDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMovOutDragDrop.Location = New System.Drawing.Point(144, 82)
        Me.ButtonMovOutDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMovOutDragDrop.Name = "ButtonMovOutDragDrop"
        Me.ButtonMovOutDragDrop.Size = New System.Drawing.Size(282, 31)
        Me.ButtonMovOutDragDrop.TabIndex = 8
        Me.ButtonMovOutDragDrop.TabStop = False
        Me.ButtonMovOutDragDrop.Text = "DragAndDropBar"
        Me.ButtonMovOutDragDrop.UseVisualStyleBackColor = False
        '
        'LabelMovOutFolder
        '
        Me.LabelMovOutFolder.AutoSize = True
        Me.LabelMovOutFolder.Location = New System.Drawing.Point(8, 89)
        Me.LabelMovOutFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMovOutFolder.Name = "LabelMovOutFolder"
        Me.LabelMovOutFolder.Size = New System.Drawing.Size(80, 16)
        Me.LabelMovOutFolder.TabIndex = 7
        Me.LabelMovOutFolder.Text = "移動先パス"
        '
        'ButtonMovInFolder
        '
        Me.ButtonMovInFolder.Location = New System.Drawing.Point(437, 47)
        Me.ButtonMovInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMovInFolder.Name = "ButtonMovInFolder"
        Me.ButtonMovInFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonMovInFolder.TabIndex = 21
        Me.ButtonMovInFolder.Text = "参照"
        Me.ButtonMovInFolder.UseVisualStyleBackColor = True
        '
        'TextBoxMovInFolder
        '
        Me.TextBoxMovInFolder.Location = New System.Drawing.Point(11, 51)
        Me.TextBoxMovInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxMovInFolder.Name = "TextBoxMovInFolder"
        Me.TextBoxMovInFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxMovInFolder.TabIndex = 20
        '
        'ButtonMovInDragDrop
        '
        Me.ButtonMovInDragDrop.AllowDrop = True
        Me.ButtonMovInDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonMovInDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonMovInDragDrop.Location = New System.Drawing.Point(144, 10)
        Me.ButtonMovInDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonMovInDragDrop.Name = "ButtonMovInDragDrop"
        Me.ButtonMovInDragDrop.Size = New System.Drawing.Size(282, 31)
        Me.ButtonMovInDragDrop.TabIndex = 4
        Me.ButtonMovInDragDrop.TabStop = False
        Me.ButtonMovInDragDrop.Text = "DragAndDropBar"
        Me.ButtonMovInDragDrop.UseVisualStyleBackColor = False
        '
        'LabelMovInFolder
        '
        Me.LabelMovInFolder.AutoSize = True
        Me.LabelMovInFolder.Location = New System.Drawing.Point(8, 17)
        Me.LabelMovInFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelMovInFolder.Name = "LabelMovInFolder"
        Me.LabelMovInFolder.Size = New System.Drawing.Size(80, 16)
        Me.LabelMovInFolder.TabIndex = 3
        Me.LabelMovInFolder.Text = "移動元パス"
        '
        'TimerLimit
        '
        Me.TimerLimit.Interval = 500
        '
        'ButtonLogFolder
        '
        Me.ButtonLogFolder.Location = New System.Drawing.Point(488, 41)
        Me.ButtonLogFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonLogFolder.Name = "ButtonLogFolder"
        Me.ButtonLogFolder.Size = New System.Drawing.Size(79, 31)
        Me.ButtonLogFolder.TabIndex = 19
        Me.ButtonLogFolder.Text = "参照"
        Me.ButtonLogFolder.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(485, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "ログ出力先"
        '
        'PanelDiffMovFile
        '
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovMovFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.TextBoxDiffMovMovFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovMovDragDrop)
        Me.PanelDiffMovFile.Controls.Add(Me.LabelDupMovMovFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovUndo)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMov)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovTarFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.TextBoxDiffMovTarFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovTarDragDrop)
        Me.PanelDiffMovFile.Controls.Add(Me.LabelDupMovTarFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovInFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.TextBoxDiffMovInFolder)
        Me.PanelDiffMovFile.Controls.Add(Me.ButtonDiffMovInFolderDragDrop)
        Me.PanelDiffMovFile.Controls.Add(Me.LabelDupMovInFolder)
        Me.PanelDiffMovFile.Location = New System.Drawing.Point(0, 682)
        Me.PanelDiffMovFile.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelDiffMovFile.Name = "PanelDiffMovFile"
        Me.PanelDiffMovFile.Size = New System.Drawing.Size(567, 288)
        Me.PanelDiffMovFile.TabIndex = 26
        '
        'ButtonDiffMovMovFolder
        '
        Me.ButtonDiffMovMovFolder.Location = New System.Drawing.Point(434, 189)
        Me.ButtonDiffMovMovFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovMovFolder.Name = "ButtonDiffMovMovFolder"
        Me.ButtonDiffMovMovFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonDiffMovMovFolder.TabIndex = 35
        Me.ButtonDiffMovMovFolder.Text = "参照"
        Me.ButtonDiffMovMovFolder.UseVisualStyleBackColor = True
        '
        'TextBoxDiffMovMovFolder
        '
        Me.TextBoxDiffMovMovFolder.Location = New System.Drawing.Point(11, 193)
        Me.TextBoxDiffMovMovFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxDiffMovMovFolder.Name = "TextBoxDiffMovMovFolder"
        Me.TextBoxDiffMovMovFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxDiffMovMovFolder.TabIndex = 34
        '
        'ButtonDiffMovMovDragDrop
        '
        Me.ButtonDiffMovMovDragDrop.AllowDrop = True
        Me.ButtonDiffMovMovDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonDiffMovMovDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDiffMovMovDragDrop.Location = New System.Drawing.Point(145, 154)
        Me.ButtonDiffMovMovDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovMovDragDrop.Name = "ButtonDiffMovMovDragDrop"
        Me.ButtonDiffMovMovDragDrop.Size = New System.Drawing.Size(281, 31)
        Me.ButtonDiffMovMovDragDrop.TabIndex = 35
        Me.ButtonDiffMovMovDragDrop.TabStop = False
        Me.ButtonDiffMovMovDragDrop.Text = "DragAndDropBar"
        Me.ButtonDiffMovMovDragDrop.UseVisualStyleBackColor = False
        '
        'LabelDupMovMovFolder
        '
        Me.LabelDupMovMovFolder.AutoSize = True
        Me.LabelDupMovMovFolder.Location = New System.Drawing.Point(13, 161)
        Me.LabelDupMovMovFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDupMovMovFolder.Name = "LabelDupMovMovFolder"
        Me.LabelDupMovMovFolder.Size = New System.Drawing.Size(80, 16)
        Me.LabelDupMovMovFolder.TabIndex = 34
        Me.LabelDupMovMovFolder.Text = "移動先パス"
        '
        'ButtonDiffMovUndo
        '
        Me.ButtonDiffMovUndo.Location = New System.Drawing.Point(306, 236)
        Me.ButtonDiffMovUndo.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovUndo.Name = "ButtonDiffMovUndo"
        Me.ButtonDiffMovUndo.Size = New System.Drawing.Size(120, 41)
        Me.ButtonDiffMovUndo.TabIndex = 36
        Me.ButtonDiffMovUndo.Text = "元に戻す"
        Me.ButtonDiffMovUndo.UseVisualStyleBackColor = True
        '
        'ButtonDiffMov
        '
        Me.ButtonDiffMov.Location = New System.Drawing.Point(435, 236)
        Me.ButtonDiffMov.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMov.Name = "ButtonDiffMov"
        Me.ButtonDiffMov.Size = New System.Drawing.Size(120, 41)
        Me.ButtonDiffMov.TabIndex = 37
        Me.ButtonDiffMov.Text = "実行"
        Me.ButtonDiffMov.UseVisualStyleBackColor = True
        '
        'ButtonDiffMovTarFolder
        '
        Me.ButtonDiffMovTarFolder.Location = New System.Drawing.Point(437, 119)
        Me.ButtonDiffMovTarFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovTarFolder.Name = "ButtonDiffMovTarFolder"
        Me.ButtonDiffMovTarFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonDiffMovTarFolder.TabIndex = 33
        Me.ButtonDiffMovTarFolder.Text = "参照"
        Me.ButtonDiffMovTarFolder.UseVisualStyleBackColor = True
        '
        'TextBoxDiffMovTarFolder
        '
        Me.TextBoxDiffMovTarFolder.Location = New System.Drawing.Point(11, 123)
        Me.TextBoxDiffMovTarFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxDiffMovTarFolder.Name = "TextBoxDiffMovTarFolder"
        Me.TextBoxDiffMovTarFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxDiffMovTarFolder.TabIndex = 32
        '
        'ButtonDiffMovTarDragDrop
        '
        Me.ButtonDiffMovTarDragDrop.AllowDrop = True
        Me.ButtonDiffMovTarDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonDiffMovTarDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDiffMovTarDragDrop.Location = New System.Drawing.Point(145, 82)
        Me.ButtonDiffMovTarDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovTarDragDrop.Name = "ButtonDiffMovTarDragDrop"
        Me.ButtonDiffMovTarDragDrop.Size = New System.Drawing.Size(281, 31)
        Me.ButtonDiffMovTarDragDrop.TabIndex = 8
        Me.ButtonDiffMovTarDragDrop.TabStop = False
        Me.ButtonDiffMovTarDragDrop.Text = "DragAndDropBar"
        Me.ButtonDiffMovTarDragDrop.UseVisualStyleBackColor = False
        '
        'LabelDupMovTarFolder
        '
        Me.LabelDupMovTarFolder.AutoSize = True
        Me.LabelDupMovTarFolder.Location = New System.Drawing.Point(8, 89)
        Me.LabelDupMovTarFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDupMovTarFolder.Name = "LabelDupMovTarFolder"
        Me.LabelDupMovTarFolder.Size = New System.Drawing.Size(96, 16)
        Me.LabelDupMovTarFolder.TabIndex = 7
        Me.LabelDupMovTarFolder.Text = "処理対象パス"
        '
        'ButtonDiffMovInFolder
        '
        Me.ButtonDiffMovInFolder.Location = New System.Drawing.Point(437, 47)
        Me.ButtonDiffMovInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovInFolder.Name = "ButtonDiffMovInFolder"
        Me.ButtonDiffMovInFolder.Size = New System.Drawing.Size(120, 31)
        Me.ButtonDiffMovInFolder.TabIndex = 31
        Me.ButtonDiffMovInFolder.Text = "参照"
        Me.ButtonDiffMovInFolder.UseVisualStyleBackColor = True
        '
        'TextBoxDiffMovInFolder
        '
        Me.TextBoxDiffMovInFolder.Location = New System.Drawing.Point(11, 51)
        Me.TextBoxDiffMovInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxDiffMovInFolder.Name = "TextBoxDiffMovInFolder"
        Me.TextBoxDiffMovInFolder.Size = New System.Drawing.Size(415, 23)
        Me.TextBoxDiffMovInFolder.TabIndex = 30
        '
        'ButtonDiffMovInFolderDragDrop
        '
        Me.ButtonDiffMovInFolderDragDrop.AllowDrop = True
        Me.ButtonDiffMovInFolderDragDrop.BackColor = System.Drawing.Color.LightGreen
        Me.ButtonDiffMovInFolderDragDrop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDiffMovInFolderDragDrop.Location = New System.Drawing.Point(145, 10)
        Me.ButtonDiffMovInFolderDragDrop.Margin = New System.Windows.Forms.Padding(4)
        Me.ButtonDiffMovInFolderDragDrop.Name = "ButtonDiffMovInFolderDragDrop"
        Me.ButtonDiffMovInFolderDragDrop.Size = New System.Drawing.Size(281, 31)
        Me.ButtonDiffMovInFolderDragDrop.TabIndex = 4
        Me.ButtonDiffMovInFolderDragDrop.TabStop = False
        Me.ButtonDiffMovInFolderDragDrop.Text = "DragAndDropBar"
        Me.ButtonDiffMovInFolderDragDrop.UseVisualStyleBackColor = False
        '
        'LabelDupMovInFolder
        '
        Me.LabelDupMovInFolder.AutoSize = True
        Me.LabelDupMovInFolder.Location = New System.Drawing.Point(8, 17)
        Me.LabelDupMovInFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelDupMovInFolder.Name = "LabelDupMovInFolder"
        Me.LabelDupMovInFolder.Size = New System.Drawing.Size(80, 16)
        Me.LabelDupMovInFolder.TabIndex = 3
        Me.LabelDupMovInFolder.Text = "参照元パス"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 985)
        Me.Controls.Add(Me.PanelDiffMovFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonLogFolder)
        Me.Controls.Add(Me.PanelMov)
        Me.Controls.Add(Me.PanelRen)
        Me.Controls.Add(Me.GroupBoxWork)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 1024)
        Me.MinimumSize = New System.Drawing.Size(600, 446)
        Me.Name = "FrmMain"
        Me.Text = "MagFileCtrl"
        Me.GroupBoxWork.ResumeLayout(False)
        Me.GroupBoxWork.PerformLayout()
        Me.PanelRen.ResumeLayout(False)
        Me.PanelRen.PerformLayout()
        Me.PanelMov.ResumeLayout(False)
        Me.PanelMov.PerformLayout()
        Me.PanelDiffMovFile.ResumeLayout(False)
        Me.PanelDiffMovFile.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
