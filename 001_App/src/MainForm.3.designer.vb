Partial Class MainForm
	Inherits System.Windows.Forms.Form

	Friend WithEvents mnuTutorial As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuPurchase As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEnterSerialNumber As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuOnlineResources As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSupportForums As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuContactTechnicalSupport As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTalnevelNewsletter As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuCheckForUpgrade As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ofdFiles As System.Windows.Forms.OpenFileDialog
	Friend WithEvents cmnuEditor As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmnuCut As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuPaste As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuSelectAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents sfdSaveSpoken As System.Windows.Forms.SaveFileDialog
	Friend WithEvents cmnuListView As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents cmnuSpeak As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents statsbarMain As System.Windows.Forms.StatusStrip
	Friend WithEvents cmnuUndo As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuRedo As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuConvertToWav As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuConvertToMp3 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuConvertAllToMp3 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuConvertAllToWav As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents tstrpPause As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tstrpbVoice As System.Windows.Forms.ToolStripButton
	Friend WithEvents tstrpbUndo As System.Windows.Forms.ToolStripButton
	Friend WithEvents tstrpbRedo As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuInsertPause As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuInsertPause1Sec As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuInsertPause2Sec As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuInsertPause3Sec As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuInsertPitch As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSpell As System.Windows.Forms.ToolStripMenuItem
End Class
