Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents thumbnailHeightNumericUpDown As NumericUpDown
    Friend WithEvents thumbnailWidthNumericUpDown As NumericUpDown
    Friend WithEvents removeSelectedLogMenuItem As ToolStripMenuItem
    Friend WithEvents removeAllLogsMenuItem As ToolStripMenuItem
    Friend WithEvents genericCollectGroupBox As GroupBox
    Friend WithEvents genericCollectUrlTextBox As TextBox
    Friend WithEvents genericCollectTableListBox As ListBox
    Friend WithEvents removeMenuItem As ToolStripMenuItem
    Friend WithEvents removeAllMenuItem As ToolStripMenuItem
    Friend WithEvents addGenericUrlButton As Button
    Friend WithEvents scheduleListBox As ListBox
    Friend WithEvents executeColumn As DataGridViewCheckBoxColumn
    Friend WithEvents collectSiteColumn As DataGridViewTextBoxColumn
    Friend WithEvents collectCategoryColumn As DataGridViewTextBoxColumn
    Friend WithEvents storeCategoryColumn As DataGridViewTextBoxColumn
    Friend WithEvents collectPageColumn As DataGridViewTextBoxColumn
    Friend WithEvents imageColumn As DataGridViewTextBoxColumn
    Friend WithEvents statusColumn As DataGridViewTextBoxColumn
    Friend WithEvents selectColumn As DataGridViewCheckBoxColumn
    Friend WithEvents linkLabel1 As LinkLabel
End Class
