Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents TaskLogRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents LogListBox As System.Windows.Forms.ListBox
    Friend WithEvents RemoveSelectedLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveAllLogsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneralCollectGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GeneralCollectUrlTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GeneralCollectTableListBox As System.Windows.Forms.ListBox
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddGeneralUrlButton As System.Windows.Forms.Button
    Friend WithEvents MoreSettingsButton As System.Windows.Forms.Button
    Friend WithEvents MoreSettingsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TimedCollectPanel As System.Windows.Forms.Panel
    Friend WithEvents ListBox8 As System.Windows.Forms.ListBox
    Friend WithEvents TimeRunTimer As System.Windows.Forms.Timer
    Friend WithEvents ExecuteCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents SiteTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CategoryTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StoreCategoryTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PageTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ImgTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusTextColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SelectCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Public WithEvents 清除ContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Public WithEvents 清除RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents 喜欢数下限NumericUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents 喜欢数上限NumericUpDown As System.Windows.Forms.NumericUpDown
    Public WithEvents 点击数上限NumericUpDown As System.Windows.Forms.NumericUpDown
End Class
