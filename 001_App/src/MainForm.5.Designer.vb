Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmnuPlayTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents tmrButtonText As System.Windows.Forms.Timer
    Friend WithEvents lblCounter As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents buttonBar As TXTextControl.ButtonBar
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPlayAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuOpenDest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpbClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuOpenSrct As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tmrTextMessage As System.Windows.Forms.Timer
    Friend WithEvents mnuRecentFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrWordCounter As System.Windows.Forms.Timer
    Friend WithEvents PanelBack As System.Windows.Forms.Panel
    Friend WithEvents colHDCheckUnckeck As System.Windows.Forms.ColumnHeader
    Friend WithEvents Bestandsnaam As System.Windows.Forms.ColumnHeader
    Friend WithEvents Type As System.Windows.Forms.ColumnHeader
    Friend WithEvents SizeCol As System.Windows.Forms.ColumnHeader
    Friend WithEvents DestinationFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents txControlEditor As DSTXControl
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusbarSub As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusFileOpen As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelOpen As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tstrpbPurchaseVoice As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbUpgrade As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPageNo As System.Windows.Forms.ToolStripStatusLabel
End Class
