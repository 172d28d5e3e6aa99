Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertToAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertAllToAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddBookmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGoToBookmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSpeak As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpeakCurrentFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertCurrentFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSpeakFromCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpeakSelectedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSpeakSelectedFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertSelectedFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tstrpbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbPronunciation As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstrpbConvertToAudio As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuHelpTS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuickStart As System.Windows.Forms.ToolStripMenuItem
End Class
