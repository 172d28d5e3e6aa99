Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuInsertPause4Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPause5Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPauseUserDSec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPause025Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPause050Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVoice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuSpeakCursor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSpeakSelectedTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuVoiceChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuVoicesEnable As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuPronunciation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIconMain As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmnuInsertPause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause025Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause050Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause1Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause2Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause3Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause4Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause5Sec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPauseUsrDfnSec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSystemTray As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AboutTextSpeakerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVoiceChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusProcess As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusPartion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbarProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmnuConvertToAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuClose As System.Windows.Forms.ToolStripMenuItem
End Class
