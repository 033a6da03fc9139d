Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBoxWork As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonWorkFileMov As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWorkFileName As System.Windows.Forms.RadioButton
    Friend WithEvents PanelRen As System.Windows.Forms.Panel
    Friend WithEvents TextBoxRenAft As System.Windows.Forms.TextBox
    Friend WithEvents LabelRenAft As System.Windows.Forms.Label
    Friend WithEvents TextBoxRenBef As System.Windows.Forms.TextBox
    Friend WithEvents LabelRenBef As System.Windows.Forms.Label
    Friend WithEvents ButtonRenDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelRenInFolder As System.Windows.Forms.Label
    Friend WithEvents ButtonRenInFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxRenInFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRen As System.Windows.Forms.Button
    Friend WithEvents ButtonRenUndo As System.Windows.Forms.Button
    Friend WithEvents ToolTipHelp As System.Windows.Forms.ToolTip
    Friend WithEvents PanelMov As System.Windows.Forms.Panel
    Friend WithEvents ButtonMovUndo As System.Windows.Forms.Button
    Friend WithEvents ButtonMov As System.Windows.Forms.Button
    Friend WithEvents TextBoxMov As System.Windows.Forms.TextBox
    Friend WithEvents LabelMov As System.Windows.Forms.Label
    Friend WithEvents ButtonMovOutFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxMovOutFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonMovOutDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelMovOutFolder As System.Windows.Forms.Label
    Friend WithEvents ButtonMovInFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxMovInFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonMovInDragDrop As System.Windows.Forms.Button
    Friend WithEvents LabelMovInFolder As System.Windows.Forms.Label
    Friend WithEvents LabelRenZero As System.Windows.Forms.Label
    Friend WithEvents ComboRenZero As System.Windows.Forms.ComboBox
    Friend WithEvents TimerLimit As System.Windows.Forms.Timer
    Friend WithEvents RadioButtonWorkFolderMov As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonWorkFolderName As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonLogFolder As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelRenSort As System.Windows.Forms.Label
    Friend WithEvents ComboRenSort As System.Windows.Forms.ComboBox
    Friend WithEvents ComboRenAscending As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonDiffFileMov As System.Windows.Forms.RadioButton
End Class
