Partial Class MainForm

    Private _components As System.ComponentModel.IContainer
    Friend WithEvents lvwOpenedFileList As FlickerFreeListview
    Friend WithEvents mnuInsertPause075Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPause080Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause080Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstrpbActivate As System.Windows.Forms.ToolStripButton
    Friend WithEvents fontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents tmrCheckServices As System.Windows.Forms.Timer
    Friend WithEvents tmrChkForAutosave As System.Windows.Forms.Timer
    Friend WithEvents tmrWaitSpell As System.Windows.Forms.Timer

End Class
