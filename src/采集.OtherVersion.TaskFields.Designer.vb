Partial Class 采集
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents _splitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents _fetchColumnButton As System.Windows.Forms.Button
    Friend WithEvents _pidTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label2 As System.Windows.Forms.Label
    Friend WithEvents _addNewTaskMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _editSelectedTaskMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _deleteSelectedTaskMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _downloadImageCheckBox As ChangeNotifier
    Friend WithEvents _thumbnailMyCheckBox As ChangeNotifier
End Class
