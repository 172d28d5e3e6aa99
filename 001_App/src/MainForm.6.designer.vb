Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmnuMoveTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMoveBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuBookmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuAddBookmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGotoBookmark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlStatusSettings As System.Windows.Forms.Panel
    Friend WithEvents TrackBarPitch As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarVolume As System.Windows.Forms.TrackBar
    Friend WithEvents lblPitch As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblVolume As System.Windows.Forms.Label
    Friend WithEvents lblVoice As System.Windows.Forms.Label
    Friend WithEvents gbxSpliter1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxSpliter3 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxSpliter2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSpeakingVoice As DSComboBox.DSComboBox
    Friend WithEvents ProgressTimer As System.Windows.Forms.Timer
    Friend WithEvents PlaybackTimer As System.Windows.Forms.Timer
    Friend WithEvents mnuFullScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReminder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuHighlightArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuConvertHighlightedTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSpeakHighlightedTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstrpbFullScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tstrpbReminders As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSpeakHighlightedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertHighlightedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHighlightArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuRemoveHighlightArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveHighlightArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpbSpeakOption As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tstrpbSpeakCurrentFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpbSpeakCurrentPosition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tstrpbSpeakHighlightedText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuInsertPause075Sec As System.Windows.Forms.ToolStripMenuItem
End Class
