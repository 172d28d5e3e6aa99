Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.tmrCheckServices = New System.Windows.Forms.Timer(Me._components)
        Me.MnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuConvertToAudio = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertToMp3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertToWav = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertAllToAudio = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuConvertAllToMp3 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuConvertAllToWav = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPlayAudio = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRecentFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGoToBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHighlightArea = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveHighlightArea = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVoiceChange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause025Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause050Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause075Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause080Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause1Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause2Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause3Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause4Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPause5Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPauseUserDSec = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertPitch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpell = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpeak = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpeakCurrentFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertCurrentFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSpeakFromCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpeakSelectedText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSpeakSelectedFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertSelectedFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSpeakHighlightedText = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConvertHighlightedText = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPause = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVoice = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPronunciation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReminder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFullScreen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpTS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuickStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTutorial = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPurchase = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnterSerialNumber = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOnlineResources = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSupportForums = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuContactTechnicalSupport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTalnevelNewsletter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheckForUpgrade = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuEditor = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.cmnuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuVoiceChange = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause025Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause050Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause075Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause080Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause1Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause2Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause3Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause4Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPause5Sec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuInsertPauseUsrDfnSec = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuAddBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuGotoBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuSpeakCursor = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuSpeakSelectedTxt = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuSpeakHighlightedTxt = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuConvertHighlightedTxt = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuHighlightArea = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuRemoveHighlightArea = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuListView = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.cmnuSpeak = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuConvertToAudio = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuPlayTool = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuMoveTop = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMoveBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuOpenSrct = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuOpenDest = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ofdFiles = New System.Windows.Forms.OpenFileDialog
        SetSaveFileDialog(New System.Windows.Forms.SaveFileDialog)
        Me.statsbarMain = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusProcess = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusPartion = New System.Windows.Forms.ToolStripStatusLabel
        Me.pbarProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.lblCounter = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblPageNo = New System.Windows.Forms.ToolStripStatusLabel
        Me.NotifyIconMain = New System.Windows.Forms.NotifyIcon(Me._components)
        Me.cmnuSystemTray = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.AboutTextSpeakerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tstrpMain = New System.Windows.Forms.ToolStrip
        Me.tstrpbOpen = New System.Windows.Forms.ToolStripButton
        Me.tstrpbSave = New System.Windows.Forms.ToolStripButton
        Me.tstrpbClose = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbSpeakOption = New System.Windows.Forms.ToolStripSplitButton
        Me.tstrpbSpeakCurrentFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tstrpbSpeakCurrentPosition = New System.Windows.Forms.ToolStripMenuItem
        Me.tstrpbSpeakHighlightedText = New System.Windows.Forms.ToolStripMenuItem
        Me.tstrpPause = New System.Windows.Forms.ToolStripButton
        Me.tstrpbStop = New System.Windows.Forms.ToolStripButton
        Me.tstrpbConvertToAudio = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbUndo = New System.Windows.Forms.ToolStripButton
        Me.tstrpbRedo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbReminders = New System.Windows.Forms.ToolStripButton
        Me.tstrpbFullScreen = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbVoice = New System.Windows.Forms.ToolStripButton
        Me.tstrpbPronunciation = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbSetting = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tstrpbHelp = New System.Windows.Forms.ToolStripButton
        Me.tstrpbPurchaseVoice = New System.Windows.Forms.ToolStripButton
        Me.tstrpbUpgrade = New System.Windows.Forms.ToolStripButton
        Me.tstrpbActivate = New System.Windows.Forms.ToolStripButton
        Me.lblTitle = New System.Windows.Forms.Label
        Me.fontDialog = New System.Windows.Forms.FontDialog
        Me.tmrChkForAutosave = New System.Windows.Forms.Timer(Me._components)
        Me.buttonBar = New TXTextControl.ButtonBar
        Me.tmrWaitSpell = New System.Windows.Forms.Timer(Me._components)
        Me.PanelBack = New System.Windows.Forms.Panel
        Me.txControlEditor = New DSTXControl
        Me.lvwOpenedFileList = New FlickerFreeListview
        Me.colHDCheckUnckeck = New System.Windows.Forms.ColumnHeader
        Me.Bestandsnaam = New System.Windows.Forms.ColumnHeader
        Me.Type = New System.Windows.Forms.ColumnHeader
        Me.SizeCol = New System.Windows.Forms.ColumnHeader
        Me.DestinationFile = New System.Windows.Forms.ColumnHeader
        Me.StatusbarSub = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusFileOpen = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelOpen = New System.Windows.Forms.ToolStripStatusLabel
        Me.pnlStatusSettings = New System.Windows.Forms.Panel
        Me.TrackBarSpeed = New System.Windows.Forms.TrackBar
        Me.gbxSpliter1 = New System.Windows.Forms.GroupBox
        Me.cboSpeakingVoice = New DSComboBox.DSComboBox
        Me.gbxSpliter3 = New System.Windows.Forms.GroupBox
        Me.gbxSpliter2 = New System.Windows.Forms.GroupBox
        Me.lblVoice = New System.Windows.Forms.Label
        Me.TrackBarPitch = New System.Windows.Forms.TrackBar
        Me.TrackBarVolume = New System.Windows.Forms.TrackBar
        Me.lblPitch = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblVolume = New System.Windows.Forms.Label
        Me.ProgressTimer = New System.Windows.Forms.Timer(Me._components)
        Me.PlaybackTimer = New System.Windows.Forms.Timer(Me._components)
        Me.MnuMain.SuspendLayout()
        Me.cmnuEditor.SuspendLayout()
        Me.cmnuListView.SuspendLayout()
        Me.statsbarMain.SuspendLayout()
        Me.cmnuSystemTray.SuspendLayout()
        Me.tstrpMain.SuspendLayout()
        Me.PanelBack.SuspendLayout()
        Me.StatusbarSub.SuspendLayout()
        Me.pnlStatusSettings.SuspendLayout()
        CType(Me.TrackBarSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarPitch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrCheckServices
        '
        '
        'MnuMain
        '
        resources.ApplyResources(Me.MnuMain, "MnuMain")
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuSpeak, Me.mnuTools, Me.mnuHelp})
        Me.MnuMain.Name = "MnuMain"
        '
        'mnuFile
        '
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripSeparator19, Me.mnuConvertToAudio, Me.mnuConvertAllToAudio, Me.mnuPlayAudio, Me.ToolStripSeparator1, Me.mnuRecentFiles, Me.ToolStripSeparator34, Me.ToolStripSeparator27, Me.mnuClose, Me.mnuCloseAll, Me.ToolStripSeparator20, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        '
        'mnuNew
        '
        resources.ApplyResources(Me.mnuNew, "mnuNew")
        Me.mnuNew.Name = "mnuNew"
        '
        'mnuOpen
        '
        resources.ApplyResources(Me.mnuOpen, "mnuOpen")
        Me.mnuOpen.Name = "mnuOpen"
        '
        'mnuSave
        '
        resources.ApplyResources(Me.mnuSave, "mnuSave")
        Me.mnuSave.Name = "mnuSave"
        '
        'mnuSaveAs
        '
        resources.ApplyResources(Me.mnuSaveAs, "mnuSaveAs")
        Me.mnuSaveAs.Name = "mnuSaveAs"
        '
        'ToolStripSeparator19
        '
        resources.ApplyResources(Me.ToolStripSeparator19, "ToolStripSeparator19")
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        '
        'mnuConvertToAudio
        '
        resources.ApplyResources(Me.mnuConvertToAudio, "mnuConvertToAudio")
        Me.mnuConvertToAudio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConvertToMp3, Me.mnuConvertToWav})
        Me.mnuConvertToAudio.Name = "mnuConvertToAudio"
        '
        'mnuConvertToMp3
        '
        resources.ApplyResources(Me.mnuConvertToMp3, "mnuConvertToMp3")
        Me.mnuConvertToMp3.Name = "mnuConvertToMp3"
        '
        'mnuConvertToWav
        '
        resources.ApplyResources(Me.mnuConvertToWav, "mnuConvertToWav")
        Me.mnuConvertToWav.Name = "mnuConvertToWav"
        '
        'mnuConvertAllToAudio
        '
        resources.ApplyResources(Me.mnuConvertAllToAudio, "mnuConvertAllToAudio")
        Me.mnuConvertAllToAudio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuConvertAllToMp3, Me.cmnuConvertAllToWav})
        Me.mnuConvertAllToAudio.Name = "mnuConvertAllToAudio"
        '
        'cmnuConvertAllToMp3
        '
        resources.ApplyResources(Me.cmnuConvertAllToMp3, "cmnuConvertAllToMp3")
        Me.cmnuConvertAllToMp3.Name = "cmnuConvertAllToMp3"
        '
        'cmnuConvertAllToWav
        '
        resources.ApplyResources(Me.cmnuConvertAllToWav, "cmnuConvertAllToWav")
        Me.cmnuConvertAllToWav.Name = "cmnuConvertAllToWav"
        '
        'mnuPlayAudio
        '
        resources.ApplyResources(Me.mnuPlayAudio, "mnuPlayAudio")
        Me.mnuPlayAudio.Name = "mnuPlayAudio"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuRecentFiles
        '
        resources.ApplyResources(Me.mnuRecentFiles, "mnuRecentFiles")
        Me.mnuRecentFiles.Name = "mnuRecentFiles"
        '
        'ToolStripSeparator34
        '
        resources.ApplyResources(Me.ToolStripSeparator34, "ToolStripSeparator34")
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        '
        'ToolStripSeparator27
        '
        resources.ApplyResources(Me.ToolStripSeparator27, "ToolStripSeparator27")
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        '
        'mnuClose
        '
        resources.ApplyResources(Me.mnuClose, "mnuClose")
        Me.mnuClose.Name = "mnuClose"
        '
        'mnuCloseAll
        '
        resources.ApplyResources(Me.mnuCloseAll, "mnuCloseAll")
        Me.mnuCloseAll.Name = "mnuCloseAll"
        '
        'ToolStripSeparator20
        '
        resources.ApplyResources(Me.ToolStripSeparator20, "ToolStripSeparator20")
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        '
        'mnuExit
        '
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        Me.mnuExit.Name = "mnuExit"
        '
        'mnuEdit
        '
        resources.ApplyResources(Me.mnuEdit, "mnuEdit")
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.ToolStripSeparator2, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuDelete, Me.ToolStripSeparator28, Me.mnuSelectAll, Me.ToolStripSeparator3, Me.mnuSearch, Me.mnuReplace, Me.ToolStripSeparator4, Me.mnuAddBookmark, Me.mnuGoToBookmark, Me.ToolStripSeparator17, Me.mnuHighlightArea, Me.mnuRemoveHighlightArea, Me.mnuVoiceChange, Me.mnuInsertPause, Me.mnuInsertPitch, Me.mnuSpell})
        Me.mnuEdit.Name = "mnuEdit"
        '
        'mnuUndo
        '
        resources.ApplyResources(Me.mnuUndo, "mnuUndo")
        Me.mnuUndo.Name = "mnuUndo"
        '
        'mnuRedo
        '
        resources.ApplyResources(Me.mnuRedo, "mnuRedo")
        Me.mnuRedo.Name = "mnuRedo"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'mnuCut
        '
        resources.ApplyResources(Me.mnuCut, "mnuCut")
        Me.mnuCut.Name = "mnuCut"
        '
        'mnuCopy
        '
        resources.ApplyResources(Me.mnuCopy, "mnuCopy")
        Me.mnuCopy.Name = "mnuCopy"
        '
        'mnuPaste
        '
        resources.ApplyResources(Me.mnuPaste, "mnuPaste")
        Me.mnuPaste.Name = "mnuPaste"
        '
        'mnuDelete
        '
        resources.ApplyResources(Me.mnuDelete, "mnuDelete")
        Me.mnuDelete.Name = "mnuDelete"
        '
        'ToolStripSeparator28
        '
        resources.ApplyResources(Me.ToolStripSeparator28, "ToolStripSeparator28")
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        '
        'mnuSelectAll
        '
        resources.ApplyResources(Me.mnuSelectAll, "mnuSelectAll")
        Me.mnuSelectAll.Name = "mnuSelectAll"
        '
        'ToolStripSeparator3
        '
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuSearch
        '
        resources.ApplyResources(Me.mnuSearch, "mnuSearch")
        Me.mnuSearch.Name = "mnuSearch"
        '
        'mnuReplace
        '
        resources.ApplyResources(Me.mnuReplace, "mnuReplace")
        Me.mnuReplace.Name = "mnuReplace"
        '
        'ToolStripSeparator4
        '
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'mnuAddBookmark
        '
        resources.ApplyResources(Me.mnuAddBookmark, "mnuAddBookmark")
        Me.mnuAddBookmark.Name = "mnuAddBookmark"
        '
        'mnuGoToBookmark
        '
        resources.ApplyResources(Me.mnuGoToBookmark, "mnuGoToBookmark")
        Me.mnuGoToBookmark.Name = "mnuGoToBookmark"
        '
        'ToolStripSeparator17
        '
        resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        '
        'mnuHighlightArea
        '
        resources.ApplyResources(Me.mnuHighlightArea, "mnuHighlightArea")
        Me.mnuHighlightArea.Name = "mnuHighlightArea"
        '
        'mnuRemoveHighlightArea
        '
        resources.ApplyResources(Me.mnuRemoveHighlightArea, "mnuRemoveHighlightArea")
        Me.mnuRemoveHighlightArea.Name = "mnuRemoveHighlightArea"
        '
        'mnuVoiceChange
        '
        resources.ApplyResources(Me.mnuVoiceChange, "mnuVoiceChange")
        Me.mnuVoiceChange.Name = "mnuVoiceChange"
        '
        'mnuInsertPause
        '
        resources.ApplyResources(Me.mnuInsertPause, "mnuInsertPause")
        Me.mnuInsertPause.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertPause025Sec, Me.mnuInsertPause050Sec, Me.mnuInsertPause075Sec, Me.mnuInsertPause080Sec, Me.mnuInsertPause1Sec, Me.mnuInsertPause2Sec, Me.mnuInsertPause3Sec, Me.mnuInsertPause4Sec, Me.mnuInsertPause5Sec, Me.mnuInsertPauseUserDSec})
        Me.mnuInsertPause.Name = "mnuInsertPause"
        '
        'mnuInsertPause025Sec
        '
        resources.ApplyResources(Me.mnuInsertPause025Sec, "mnuInsertPause025Sec")
        Me.mnuInsertPause025Sec.Name = "mnuInsertPause025Sec"
        '
        'mnuInsertPause050Sec
        '
        resources.ApplyResources(Me.mnuInsertPause050Sec, "mnuInsertPause050Sec")
        Me.mnuInsertPause050Sec.Name = "mnuInsertPause050Sec"
        '
        'mnuInsertPause075Sec
        '
        resources.ApplyResources(Me.mnuInsertPause075Sec, "mnuInsertPause075Sec")
        Me.mnuInsertPause075Sec.Name = "mnuInsertPause075Sec"
        '
        'mnuInsertPause080Sec
        '
        resources.ApplyResources(Me.mnuInsertPause080Sec, "mnuInsertPause080Sec")
        Me.mnuInsertPause080Sec.Name = "mnuInsertPause080Sec"
        '
        'mnuInsertPause1Sec
        '
        resources.ApplyResources(Me.mnuInsertPause1Sec, "mnuInsertPause1Sec")
        Me.mnuInsertPause1Sec.Name = "mnuInsertPause1Sec"
        '
        'mnuInsertPause2Sec
        '
        resources.ApplyResources(Me.mnuInsertPause2Sec, "mnuInsertPause2Sec")
        Me.mnuInsertPause2Sec.Name = "mnuInsertPause2Sec"
        '
        'mnuInsertPause3Sec
        '
        resources.ApplyResources(Me.mnuInsertPause3Sec, "mnuInsertPause3Sec")
        Me.mnuInsertPause3Sec.Name = "mnuInsertPause3Sec"
        '
        'mnuInsertPause4Sec
        '
        resources.ApplyResources(Me.mnuInsertPause4Sec, "mnuInsertPause4Sec")
        Me.mnuInsertPause4Sec.Name = "mnuInsertPause4Sec"
        '
        'mnuInsertPause5Sec
        '
        resources.ApplyResources(Me.mnuInsertPause5Sec, "mnuInsertPause5Sec")
        Me.mnuInsertPause5Sec.Name = "mnuInsertPause5Sec"
        '
        'mnuInsertPauseUserDSec
        '
        resources.ApplyResources(Me.mnuInsertPauseUserDSec, "mnuInsertPauseUserDSec")
        Me.mnuInsertPauseUserDSec.Name = "mnuInsertPauseUserDSec"
        '
        'mnuInsertPitch
        '
        resources.ApplyResources(Me.mnuInsertPitch, "mnuInsertPitch")
        Me.mnuInsertPitch.Name = "mnuInsertPitch"
        '
        'mnuSpell
        '
        resources.ApplyResources(Me.mnuSpell, "mnuSpell")
        Me.mnuSpell.Name = "mnuSpell"
        '
        'mnuSpeak
        '
        resources.ApplyResources(Me.mnuSpeak, "mnuSpeak")
        Me.mnuSpeak.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSpeakCurrentFile, Me.mnuConvertCurrentFile, Me.ToolStripSeparator5, Me.mnuSpeakFromCursor, Me.mnuSpeakSelectedText, Me.ToolStripSeparator6, Me.mnuSpeakSelectedFiles, Me.mnuConvertSelectedFiles, Me.ToolStripSeparator7, Me.mnuSpeakHighlightedText, Me.mnuConvertHighlightedText, Me.ToolStripSeparator32, Me.mnuPause, Me.mnuStop})
        Me.mnuSpeak.Name = "mnuSpeak"
        '
        'mnuSpeakCurrentFile
        '
        resources.ApplyResources(Me.mnuSpeakCurrentFile, "mnuSpeakCurrentFile")
        Me.mnuSpeakCurrentFile.Name = "mnuSpeakCurrentFile"
        '
        'mnuConvertCurrentFile
        '
        resources.ApplyResources(Me.mnuConvertCurrentFile, "mnuConvertCurrentFile")
        Me.mnuConvertCurrentFile.Name = "mnuConvertCurrentFile"
        '
        'ToolStripSeparator5
        '
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'mnuSpeakFromCursor
        '
        resources.ApplyResources(Me.mnuSpeakFromCursor, "mnuSpeakFromCursor")
        Me.mnuSpeakFromCursor.Name = "mnuSpeakFromCursor"
        '
        'mnuSpeakSelectedText
        '
        resources.ApplyResources(Me.mnuSpeakSelectedText, "mnuSpeakSelectedText")
        Me.mnuSpeakSelectedText.Name = "mnuSpeakSelectedText"
        '
        'ToolStripSeparator6
        '
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'mnuSpeakSelectedFiles
        '
        resources.ApplyResources(Me.mnuSpeakSelectedFiles, "mnuSpeakSelectedFiles")
        Me.mnuSpeakSelectedFiles.Name = "mnuSpeakSelectedFiles"
        '
        'mnuConvertSelectedFiles
        '
        resources.ApplyResources(Me.mnuConvertSelectedFiles, "mnuConvertSelectedFiles")
        Me.mnuConvertSelectedFiles.Name = "mnuConvertSelectedFiles"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'mnuSpeakHighlightedText
        '
        resources.ApplyResources(Me.mnuSpeakHighlightedText, "mnuSpeakHighlightedText")
        Me.mnuSpeakHighlightedText.Name = "mnuSpeakHighlightedText"
        '
        'mnuConvertHighlightedText
        '
        resources.ApplyResources(Me.mnuConvertHighlightedText, "mnuConvertHighlightedText")
        Me.mnuConvertHighlightedText.Name = "mnuConvertHighlightedText"
        '
        'ToolStripSeparator32
        '
        resources.ApplyResources(Me.ToolStripSeparator32, "ToolStripSeparator32")
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        '
        'mnuPause
        '
        resources.ApplyResources(Me.mnuPause, "mnuPause")
        Me.mnuPause.Name = "mnuPause"
        '
        'mnuStop
        '
        resources.ApplyResources(Me.mnuStop, "mnuStop")
        Me.mnuStop.Name = "mnuStop"
        '
        'mnuTools
        '
        resources.ApplyResources(Me.mnuTools, "mnuTools")
        Me.mnuTools.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVoice, Me.mnuPronunciation, Me.mnuSettings, Me.mnuReminder, Me.mnuFullScreen})
        Me.mnuTools.Name = "mnuTools"
        '
        'mnuVoice
        '
        resources.ApplyResources(Me.mnuVoice, "mnuVoice")
        Me.mnuVoice.Name = "mnuVoice"
        '
        'mnuPronunciation
        '
        resources.ApplyResources(Me.mnuPronunciation, "mnuPronunciation")
        Me.mnuPronunciation.Name = "mnuPronunciation"
        '
        'mnuSettings
        '
        resources.ApplyResources(Me.mnuSettings, "mnuSettings")
        Me.mnuSettings.Name = "mnuSettings"
        '
        'mnuReminder
        '
        resources.ApplyResources(Me.mnuReminder, "mnuReminder")
        Me.mnuReminder.Name = "mnuReminder"
        '
        'mnuFullScreen
        '
        resources.ApplyResources(Me.mnuFullScreen, "mnuFullScreen")
        Me.mnuFullScreen.Name = "mnuFullScreen"
        '
        'mnuHelp
        '
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTS, Me.mnuQuickStart, Me.mnuTutorial, Me.ToolStripSeparator11, Me.mnuPurchase, Me.mnuEnterSerialNumber, Me.ToolStripSeparator12, Me.mnuOnlineResources, Me.mnuSupportForums, Me.mnuContactTechnicalSupport, Me.mnuTalnevelNewsletter, Me.mnuCheckForUpgrade, Me.ToolStripSeparator13, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        '
        'mnuHelpTS
        '
        resources.ApplyResources(Me.mnuHelpTS, "mnuHelpTS")
        Me.mnuHelpTS.Name = "mnuHelpTS"
        '
        'mnuQuickStart
        '
        resources.ApplyResources(Me.mnuQuickStart, "mnuQuickStart")
        Me.mnuQuickStart.Name = "mnuQuickStart"
        '
        'mnuTutorial
        '
        resources.ApplyResources(Me.mnuTutorial, "mnuTutorial")
        Me.mnuTutorial.Name = "mnuTutorial"
        '
        'ToolStripSeparator11
        '
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'mnuPurchase
        '
        resources.ApplyResources(Me.mnuPurchase, "mnuPurchase")
        Me.mnuPurchase.Name = "mnuPurchase"
        '
        'mnuEnterSerialNumber
        '
        resources.ApplyResources(Me.mnuEnterSerialNumber, "mnuEnterSerialNumber")
        Me.mnuEnterSerialNumber.Name = "mnuEnterSerialNumber"
        '
        'ToolStripSeparator12
        '
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'mnuOnlineResources
        '
        resources.ApplyResources(Me.mnuOnlineResources, "mnuOnlineResources")
        Me.mnuOnlineResources.Name = "mnuOnlineResources"
        '
        'mnuSupportForums
        '
        resources.ApplyResources(Me.mnuSupportForums, "mnuSupportForums")
        Me.mnuSupportForums.Name = "mnuSupportForums"
        '
        'mnuContactTechnicalSupport
        '
        resources.ApplyResources(Me.mnuContactTechnicalSupport, "mnuContactTechnicalSupport")
        Me.mnuContactTechnicalSupport.Name = "mnuContactTechnicalSupport"
        '
        'mnuTalnevelNewsletter
        '
        resources.ApplyResources(Me.mnuTalnevelNewsletter, "mnuTalnevelNewsletter")
        Me.mnuTalnevelNewsletter.Name = "mnuTalnevelNewsletter"
        '
        'mnuCheckForUpgrade
        '
        resources.ApplyResources(Me.mnuCheckForUpgrade, "mnuCheckForUpgrade")
        Me.mnuCheckForUpgrade.Name = "mnuCheckForUpgrade"
        '
        'ToolStripSeparator13
        '
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        '
        'mnuAbout
        '
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        Me.mnuAbout.Name = "mnuAbout"
        '
        'cmnuEditor
        '
        resources.ApplyResources(Me.cmnuEditor, "cmnuEditor")
        Me.cmnuEditor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuUndo, Me.cmnuRedo, Me.ToolStripSeparator15, Me.cmnuCut, Me.cmnuCopy, Me.cmnuPaste, Me.cmnuDelete, Me.ToolStripSeparator26, Me.cmnuSelectAll, Me.ToolStripSeparator16, Me.cmnuVoiceChange, Me.cmnuInsertPause, Me.cmnuBookmark, Me.ToolStripSeparator18, Me.cmnuSpeakCursor, Me.cmnuSpeakSelectedTxt, Me.cmnuSpeakHighlightedTxt, Me.ToolStripSeparator29, Me.cmnuConvertHighlightedTxt, Me.ToolStripSeparator30, Me.cmnuHighlightArea, Me.cmnuRemoveHighlightArea})
        Me.cmnuEditor.Name = "cmnuEditor"
        '
        'cmnuUndo
        '
        resources.ApplyResources(Me.cmnuUndo, "cmnuUndo")
        Me.cmnuUndo.Name = "cmnuUndo"
        '
        'cmnuRedo
        '
        resources.ApplyResources(Me.cmnuRedo, "cmnuRedo")
        Me.cmnuRedo.Name = "cmnuRedo"
        '
        'ToolStripSeparator15
        '
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        '
        'cmnuCut
        '
        resources.ApplyResources(Me.cmnuCut, "cmnuCut")
        Me.cmnuCut.Name = "cmnuCut"
        '
        'cmnuCopy
        '
        resources.ApplyResources(Me.cmnuCopy, "cmnuCopy")
        Me.cmnuCopy.Name = "cmnuCopy"
        '
        'cmnuPaste
        '
        resources.ApplyResources(Me.cmnuPaste, "cmnuPaste")
        Me.cmnuPaste.Name = "cmnuPaste"
        '
        'cmnuDelete
        '
        resources.ApplyResources(Me.cmnuDelete, "cmnuDelete")
        Me.cmnuDelete.Name = "cmnuDelete"
        '
        'ToolStripSeparator26
        '
        resources.ApplyResources(Me.ToolStripSeparator26, "ToolStripSeparator26")
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        '
        'cmnuSelectAll
        '
        resources.ApplyResources(Me.cmnuSelectAll, "cmnuSelectAll")
        Me.cmnuSelectAll.Name = "cmnuSelectAll"
        '
        'ToolStripSeparator16
        '
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        '
        'cmnuVoiceChange
        '
        resources.ApplyResources(Me.cmnuVoiceChange, "cmnuVoiceChange")
        Me.cmnuVoiceChange.Name = "cmnuVoiceChange"
        '
        'cmnuInsertPause
        '
        resources.ApplyResources(Me.cmnuInsertPause, "cmnuInsertPause")
        Me.cmnuInsertPause.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuInsertPause025Sec, Me.cmnuInsertPause050Sec, Me.cmnuInsertPause075Sec, Me.cmnuInsertPause080Sec, Me.cmnuInsertPause1Sec, Me.cmnuInsertPause2Sec, Me.cmnuInsertPause3Sec, Me.cmnuInsertPause4Sec, Me.cmnuInsertPause5Sec, Me.cmnuInsertPauseUsrDfnSec})
        Me.cmnuInsertPause.Name = "cmnuInsertPause"
        '
        'cmnuInsertPause025Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause025Sec, "cmnuInsertPause025Sec")
        Me.cmnuInsertPause025Sec.AutoToolTip = True
        Me.cmnuInsertPause025Sec.Name = "cmnuInsertPause025Sec"
        '
        'cmnuInsertPause050Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause050Sec, "cmnuInsertPause050Sec")
        Me.cmnuInsertPause050Sec.Name = "cmnuInsertPause050Sec"
        '
        'cmnuInsertPause075Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause075Sec, "cmnuInsertPause075Sec")
        Me.cmnuInsertPause075Sec.Name = "cmnuInsertPause075Sec"
        '
        'cmnuInsertPause080Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause080Sec, "cmnuInsertPause080Sec")
        Me.cmnuInsertPause080Sec.Name = "cmnuInsertPause080Sec"
        '
        'cmnuInsertPause1Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause1Sec, "cmnuInsertPause1Sec")
        Me.cmnuInsertPause1Sec.Name = "cmnuInsertPause1Sec"
        '
        'cmnuInsertPause2Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause2Sec, "cmnuInsertPause2Sec")
        Me.cmnuInsertPause2Sec.Name = "cmnuInsertPause2Sec"
        '
        'cmnuInsertPause3Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause3Sec, "cmnuInsertPause3Sec")
        Me.cmnuInsertPause3Sec.Name = "cmnuInsertPause3Sec"
        '
        'cmnuInsertPause4Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause4Sec, "cmnuInsertPause4Sec")
        Me.cmnuInsertPause4Sec.Name = "cmnuInsertPause4Sec"
        '
        'cmnuInsertPause5Sec
        '
        resources.ApplyResources(Me.cmnuInsertPause5Sec, "cmnuInsertPause5Sec")
        Me.cmnuInsertPause5Sec.Name = "cmnuInsertPause5Sec"
        '
        'cmnuInsertPauseUsrDfnSec
        '
        resources.ApplyResources(Me.cmnuInsertPauseUsrDfnSec, "cmnuInsertPauseUsrDfnSec")
        Me.cmnuInsertPauseUsrDfnSec.Name = "cmnuInsertPauseUsrDfnSec"
        '
        'cmnuBookmark
        '
        resources.ApplyResources(Me.cmnuBookmark, "cmnuBookmark")
        Me.cmnuBookmark.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddBookmark, Me.cmnuGotoBookmark})
        Me.cmnuBookmark.Name = "cmnuBookmark"
        '
        'cmnuAddBookmark
        '
        resources.ApplyResources(Me.cmnuAddBookmark, "cmnuAddBookmark")
        Me.cmnuAddBookmark.Name = "cmnuAddBookmark"
        '
        'cmnuGotoBookmark
        '
        resources.ApplyResources(Me.cmnuGotoBookmark, "cmnuGotoBookmark")
        Me.cmnuGotoBookmark.Name = "cmnuGotoBookmark"
        '
        'ToolStripSeparator18
        '
        resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        '
        'cmnuSpeakCursor
        '
        resources.ApplyResources(Me.cmnuSpeakCursor, "cmnuSpeakCursor")
        Me.cmnuSpeakCursor.Name = "cmnuSpeakCursor"
        '
        'cmnuSpeakSelectedTxt
        '
        resources.ApplyResources(Me.cmnuSpeakSelectedTxt, "cmnuSpeakSelectedTxt")
        Me.cmnuSpeakSelectedTxt.Name = "cmnuSpeakSelectedTxt"
        '
        'cmnuSpeakHighlightedTxt
        '
        resources.ApplyResources(Me.cmnuSpeakHighlightedTxt, "cmnuSpeakHighlightedTxt")
        Me.cmnuSpeakHighlightedTxt.Name = "cmnuSpeakHighlightedTxt"
        '
        'ToolStripSeparator29
        '
        resources.ApplyResources(Me.ToolStripSeparator29, "ToolStripSeparator29")
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        '
        'cmnuConvertHighlightedTxt
        '
        resources.ApplyResources(Me.cmnuConvertHighlightedTxt, "cmnuConvertHighlightedTxt")
        Me.cmnuConvertHighlightedTxt.Name = "cmnuConvertHighlightedTxt"
        '
        'ToolStripSeparator30
        '
        resources.ApplyResources(Me.ToolStripSeparator30, "ToolStripSeparator30")
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        '
        'cmnuHighlightArea
        '
        resources.ApplyResources(Me.cmnuHighlightArea, "cmnuHighlightArea")
        Me.cmnuHighlightArea.Name = "cmnuHighlightArea"
        '
        'cmnuRemoveHighlightArea
        '
        resources.ApplyResources(Me.cmnuRemoveHighlightArea, "cmnuRemoveHighlightArea")
        Me.cmnuRemoveHighlightArea.Name = "cmnuRemoveHighlightArea"
        '
        'cmnuListView
        '
        resources.ApplyResources(Me.cmnuListView, "cmnuListView")
        Me.cmnuListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuSpeak, Me.cmnuConvertToAudio, Me.cmnuPlayTool, Me.ToolStripSeparator23, Me.cmnuMoveTop, Me.cmnuMoveUp, Me.cmnuMoveDown, Me.cmnuMoveBottom, Me.ToolStripSeparator25, Me.cmnuOpenSrct, Me.cmnuOpenDest, Me.ToolStripSeparator24, Me.cmnuClose, Me.cmnuCloseAll})
        Me.cmnuListView.Name = "cmnuListView"
        '
        'cmnuSpeak
        '
        resources.ApplyResources(Me.cmnuSpeak, "cmnuSpeak")
        Me.cmnuSpeak.Name = "cmnuSpeak"
        '
        'cmnuConvertToAudio
        '
        resources.ApplyResources(Me.cmnuConvertToAudio, "cmnuConvertToAudio")
        Me.cmnuConvertToAudio.Name = "cmnuConvertToAudio"
        '
        'cmnuPlayTool
        '
        resources.ApplyResources(Me.cmnuPlayTool, "cmnuPlayTool")
        Me.cmnuPlayTool.AutoToolTip = True
        Me.cmnuPlayTool.Name = "cmnuPlayTool"
        '
        'ToolStripSeparator23
        '
        resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        '
        'cmnuMoveTop
        '
        resources.ApplyResources(Me.cmnuMoveTop, "cmnuMoveTop")
        Me.cmnuMoveTop.Name = "cmnuMoveTop"
        '
        'cmnuMoveUp
        '
        resources.ApplyResources(Me.cmnuMoveUp, "cmnuMoveUp")
        Me.cmnuMoveUp.Name = "cmnuMoveUp"
        '
        'cmnuMoveDown
        '
        resources.ApplyResources(Me.cmnuMoveDown, "cmnuMoveDown")
        Me.cmnuMoveDown.Name = "cmnuMoveDown"
        '
        'cmnuMoveBottom
        '
        resources.ApplyResources(Me.cmnuMoveBottom, "cmnuMoveBottom")
        Me.cmnuMoveBottom.Name = "cmnuMoveBottom"
        '
        'ToolStripSeparator25
        '
        resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        '
        'cmnuOpenSrct
        '
        resources.ApplyResources(Me.cmnuOpenSrct, "cmnuOpenSrct")
        Me.cmnuOpenSrct.Name = "cmnuOpenSrct"
        '
        'cmnuOpenDest
        '
        resources.ApplyResources(Me.cmnuOpenDest, "cmnuOpenDest")
        Me.cmnuOpenDest.Name = "cmnuOpenDest"
        '
        'ToolStripSeparator24
        '
        resources.ApplyResources(Me.ToolStripSeparator24, "ToolStripSeparator24")
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        '
        'cmnuClose
        '
        resources.ApplyResources(Me.cmnuClose, "cmnuClose")
        Me.cmnuClose.Name = "cmnuClose"
        '
        'cmnuCloseAll
        '
        resources.ApplyResources(Me.cmnuCloseAll, "cmnuCloseAll")
        Me.cmnuCloseAll.Name = "cmnuCloseAll"
        '
        'ofdFiles
        '
        Me.ofdFiles.RestoreDirectory = True
        '
        'statsbarMain
        '
        resources.ApplyResources(Me.statsbarMain, "statsbarMain")
        Me.statsbarMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusProcess, Me.ToolStripStatusPartion, Me.pbarProgress, Me.lblCounter, Me.lblPageNo})
        Me.statsbarMain.Name = "statsbarMain"
        Me.statsbarMain.ShowItemToolTips = True
        Me.statsbarMain.SizingGrip = False
        '
        'ToolStripStatusProcess
        '
        resources.ApplyResources(Me.ToolStripStatusProcess, "ToolStripStatusProcess")
        Me.ToolStripStatusProcess.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusProcess.Name = "ToolStripStatusProcess"
        Me.ToolStripStatusProcess.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        '
        'ToolStripStatusPartion
        '
        resources.ApplyResources(Me.ToolStripStatusPartion, "ToolStripStatusPartion")
        Me.ToolStripStatusPartion.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.ToolStripStatusPartion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripStatusPartion.Name = "ToolStripStatusPartion"
        '
        'pbarProgress
        '
        resources.ApplyResources(Me.pbarProgress, "pbarProgress")
        Me.pbarProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.pbarProgress.MarqueeAnimationSpeed = 50
        Me.pbarProgress.Name = "pbarProgress"
        Me.pbarProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'lblCounter
        '
        resources.ApplyResources(Me.lblCounter, "lblCounter")
        Me.lblCounter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblCounter.Name = "lblCounter"
        '
        'lblPageNo
        '
        resources.ApplyResources(Me.lblPageNo, "lblPageNo")
        Me.lblPageNo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblPageNo.Name = "lblPageNo"
        '
        'NotifyIconMain
        '
        Me.NotifyIconMain.ContextMenuStrip = Me.cmnuSystemTray
        resources.ApplyResources(Me.NotifyIconMain, "NotifyIconMain")
        '
        'cmnuSystemTray
        '
        resources.ApplyResources(Me.cmnuSystemTray, "cmnuSystemTray")
        Me.cmnuSystemTray.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.cmnuSystemTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutTextSpeakerToolStripMenuItem, Me.ToolStripSeparator22, Me.OpenToolStripMenuItem, Me.ToolStripSeparator21, Me.ExitToolStripMenuItem})
        Me.cmnuSystemTray.Name = "cmnuSystemTray"
        '
        'AboutTextSpeakerToolStripMenuItem
        '
        resources.ApplyResources(Me.AboutTextSpeakerToolStripMenuItem, "AboutTextSpeakerToolStripMenuItem")
        Me.AboutTextSpeakerToolStripMenuItem.Name = "AboutTextSpeakerToolStripMenuItem"
        '
        'ToolStripSeparator22
        '
        resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'ToolStripSeparator21
        '
        resources.ApplyResources(Me.ToolStripSeparator21, "ToolStripSeparator21")
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        '
        'ExitToolStripMenuItem
        '
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        '
        'tstrpMain
        '
        resources.ApplyResources(Me.tstrpMain, "tstrpMain")
        Me.tstrpMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tstrpMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpbOpen, Me.tstrpbSave, Me.tstrpbClose, Me.ToolStripSeparator8, Me.tstrpbSpeakOption, Me.tstrpPause, Me.tstrpbStop, Me.tstrpbConvertToAudio, Me.ToolStripSeparator9, Me.tstrpbUndo, Me.tstrpbRedo, Me.ToolStripSeparator14, Me.tstrpbReminders, Me.tstrpbFullScreen, Me.ToolStripSeparator33, Me.tstrpbVoice, Me.tstrpbPronunciation, Me.ToolStripSeparator31, Me.tstrpbSetting, Me.ToolStripSeparator10, Me.tstrpbHelp, Me.tstrpbPurchaseVoice, Me.tstrpbUpgrade, Me.tstrpbActivate})
        Me.tstrpMain.Name = "tstrpMain"
        '
        'tstrpbOpen
        '
        resources.ApplyResources(Me.tstrpbOpen, "tstrpbOpen")
        Me.tstrpbOpen.Image = App.Resources.ImageResources.LoadBitmap41()
        Me.tstrpbOpen.Name = "tstrpbOpen"
        '
        'tstrpbSave
        '
        resources.ApplyResources(Me.tstrpbSave, "tstrpbSave")
        Me.tstrpbSave.Image = App.Resources.ImageResources.LoadBitmap66()
        Me.tstrpbSave.Name = "tstrpbSave"
        '
        'tstrpbClose
        '
        resources.ApplyResources(Me.tstrpbClose, "tstrpbClose")
        Me.tstrpbClose.Image = App.Resources.ImageResources.LoadBitmap10()
        Me.tstrpbClose.Name = "tstrpbClose"
        '
        'ToolStripSeparator8
        '
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'tstrpbSpeakOption
        '
        resources.ApplyResources(Me.tstrpbSpeakOption, "tstrpbSpeakOption")
        Me.tstrpbSpeakOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tstrpbSpeakCurrentFile, Me.tstrpbSpeakCurrentPosition, Me.tstrpbSpeakHighlightedText})
        Me.tstrpbSpeakOption.Image = App.Resources.ImageResources.LoadStartBitmap()
        Me.tstrpbSpeakOption.Name = "tstrpbSpeakOption"
        '
        'tstrpbSpeakCurrentFile
        '
        resources.ApplyResources(Me.tstrpbSpeakCurrentFile, "tstrpbSpeakCurrentFile")
        Me.tstrpbSpeakCurrentFile.Name = "tstrpbSpeakCurrentFile"
        '
        'tstrpbSpeakCurrentPosition
        '
        resources.ApplyResources(Me.tstrpbSpeakCurrentPosition, "tstrpbSpeakCurrentPosition")
        Me.tstrpbSpeakCurrentPosition.Name = "tstrpbSpeakCurrentPosition"
        '
        'tstrpbSpeakHighlightedText
        '
        resources.ApplyResources(Me.tstrpbSpeakHighlightedText, "tstrpbSpeakHighlightedText")
        Me.tstrpbSpeakHighlightedText.Name = "tstrpbSpeakHighlightedText"
        '
        'tstrpPause
        '
        resources.ApplyResources(Me.tstrpPause, "tstrpPause")
        Me.tstrpPause.Image = App.Resources.ImageResources.LoadBitmap47()
        Me.tstrpPause.Name = "tstrpPause"
        '
        'tstrpbStop
        '
        resources.ApplyResources(Me.tstrpbStop, "tstrpbStop")
        Me.tstrpbStop.Image = App.Resources.ImageResources.LoadBitmap73()
        Me.tstrpbStop.Name = "tstrpbStop"
        '
        'tstrpbConvertToAudio
        '
        resources.ApplyResources(Me.tstrpbConvertToAudio, "tstrpbConvertToAudio")
        Me.tstrpbConvertToAudio.Image = App.Resources.ImageResources.LoadBitmap12()
        Me.tstrpbConvertToAudio.Name = "tstrpbConvertToAudio"
        '
        'ToolStripSeparator9
        '
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'tstrpbUndo
        '
        resources.ApplyResources(Me.tstrpbUndo, "tstrpbUndo")
        Me.tstrpbUndo.Image = App.Resources.ImageResources.LoadBitmap77()
        Me.tstrpbUndo.Name = "tstrpbUndo"
        '
        'tstrpbRedo
        '
        resources.ApplyResources(Me.tstrpbRedo, "tstrpbRedo")
        Me.tstrpbRedo.Image = App.Resources.ImageResources.LoadBitmap62()
        Me.tstrpbRedo.Name = "tstrpbRedo"
        '
        'ToolStripSeparator14
        '
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        '
        'tstrpbReminders
        '
        resources.ApplyResources(Me.tstrpbReminders, "tstrpbReminders")
        Me.tstrpbReminders.Image = App.Resources.ImageResources.LoadBitmap63()
        Me.tstrpbReminders.Name = "tstrpbReminders"
        '
        'tstrpbFullScreen
        '
        resources.ApplyResources(Me.tstrpbFullScreen, "tstrpbFullScreen")
        Me.tstrpbFullScreen.Image = App.Resources.ImageResources.LoadBitmap25()
        Me.tstrpbFullScreen.Name = "tstrpbFullScreen"
        '
        'ToolStripSeparator33
        '
        resources.ApplyResources(Me.ToolStripSeparator33, "ToolStripSeparator33")
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        '
        'tstrpbVoice
        '
        resources.ApplyResources(Me.tstrpbVoice, "tstrpbVoice")
        Me.tstrpbVoice.Image = App.Resources.ImageResources.LoadBitmap79()
        Me.tstrpbVoice.Name = "tstrpbVoice"
        '
        'tstrpbPronunciation
        '
        resources.ApplyResources(Me.tstrpbPronunciation, "tstrpbPronunciation")
        Me.tstrpbPronunciation.Image = App.Resources.ImageResources.LoadBitmap59()
        Me.tstrpbPronunciation.Name = "tstrpbPronunciation"
        '
        'ToolStripSeparator31
        '
        resources.ApplyResources(Me.ToolStripSeparator31, "ToolStripSeparator31")
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        '
        'tstrpbSetting
        '
        resources.ApplyResources(Me.tstrpbSetting, "tstrpbSetting")
        Me.tstrpbSetting.Image = App.Resources.ImageResources.Settings
        Me.tstrpbSetting.Name = "tstrpbSetting"
        '
        'ToolStripSeparator10
        '
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'tstrpbHelp
        '
        resources.ApplyResources(Me.tstrpbHelp, "tstrpbHelp")
        Me.tstrpbHelp.Image = App.Resources.ImageResources.LoadBitmap31()
        Me.tstrpbHelp.Name = "tstrpbHelp"
        '
        'tstrpbPurchaseVoice
        '
        resources.ApplyResources(Me.tstrpbPurchaseVoice, "tstrpbPurchaseVoice")
        Me.tstrpbPurchaseVoice.Name = "tstrpbPurchaseVoice"
        '
        'tstrpbUpgrade
        '
        resources.ApplyResources(Me.tstrpbUpgrade, "tstrpbUpgrade")
        Me.tstrpbUpgrade.Name = "tstrpbUpgrade"
        '
        'tstrpbActivate
        '
        resources.ApplyResources(Me.tstrpbActivate, "tstrpbActivate")
        Me.tstrpbActivate.Name = "tstrpbActivate"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Name = "lblTitle"
        '
        'tmrChkForAutosave
        '
        Me.tmrChkForAutosave.Interval = 1000
        '
        'buttonBar
        '
        resources.ApplyResources(Me.buttonBar, "buttonBar")
        Me.buttonBar.ButtonPositions = New TXTextControl.Button() {TXTextControl.Button.Copy, TXTextControl.Button.Cut, TXTextControl.Button.Paste, TXTextControl.Button.Undo, TXTextControl.Button.Redo, TXTextControl.Button.Delete, TXTextControl.Button.Print, TXTextControl.Button.Preview, TXTextControl.Button.Find, TXTextControl.Button.Replace, TXTextControl.Button.Save, TXTextControl.Button.Load, TXTextControl.Button.SelectAll, TXTextControl.Button.[New], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing], TXTextControl.Button.[Nothing]}
        Me.buttonBar.Name = "buttonBar"
        '
        'tmrWaitSpell
        '
        Me.tmrWaitSpell.Interval = 1000
        '
        'PanelBack
        '
        resources.ApplyResources(Me.PanelBack, "PanelBack")
        Me.PanelBack.Controls.Add(Me.txControlEditor)
        Me.PanelBack.Controls.Add(Me.lvwOpenedFileList)
        Me.PanelBack.Name = "PanelBack"
        '
        'txControlEditor
        '
        resources.ApplyResources(Me.txControlEditor, "txControlEditor")
        Me.txControlEditor.AllowDrop = True
        Me.txControlEditor.ButtonBar = Me.buttonBar
        Me.txControlEditor.DocumentTargetMarkers = True
        Me.txControlEditor.Name = "txControlEditor"
        Me.txControlEditor.PageMargins.Bottom = 79
        Me.txControlEditor.PageMargins.Left = 79
        Me.txControlEditor.PageMargins.Right = 79
        Me.txControlEditor.PageMargins.Top = 79
        Me.txControlEditor.PageSize = New System.Drawing.Size(950, 1500)
        Me.txControlEditor.ViewMode = TXTextControl.ViewMode.PageView
        '
        'lvwOpenedFileList
        '
        resources.ApplyResources(Me.lvwOpenedFileList, "lvwOpenedFileList")
        Me.lvwOpenedFileList.AllowDrop = True
        Me.lvwOpenedFileList.CheckBoxes = True
        Me.lvwOpenedFileList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colHDCheckUnckeck, Me.Bestandsnaam, Me.Type, Me.SizeCol, Me.DestinationFile})
        Me.lvwOpenedFileList.FullRowSelect = True
        Me.lvwOpenedFileList.MultiSelect = False
        Me.lvwOpenedFileList.Name = "lvwOpenedFileList"
        Me.lvwOpenedFileList.ShowItemToolTips = True
        Me.lvwOpenedFileList.UseCompatibleStateImageBehavior = False
        Me.lvwOpenedFileList.View = System.Windows.Forms.View.Details
        '
        'colHDCheckUnckeck
        '
        resources.ApplyResources(Me.colHDCheckUnckeck, "colHDCheckUnckeck")
        '
        'Bestandsnaam
        '
        resources.ApplyResources(Me.Bestandsnaam, "Bestandsnaam")
        '
        'Type
        '
        resources.ApplyResources(Me.Type, "Type")
        '
        'SizeCol
        '
        resources.ApplyResources(Me.SizeCol, "SizeCol")
        '
        'DestinationFile
        '
        resources.ApplyResources(Me.DestinationFile, "DestinationFile")
        '
        'StatusbarSub
        '
        resources.ApplyResources(Me.StatusbarSub, "StatusbarSub")
        Me.StatusbarSub.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusFileOpen, Me.ToolStripStatusLabelOpen})
        Me.StatusbarSub.Name = "StatusbarSub"
        Me.StatusbarSub.SizingGrip = False
        '
        'ToolStripStatusFileOpen
        '
        resources.ApplyResources(Me.ToolStripStatusFileOpen, "ToolStripStatusFileOpen")
        Me.ToolStripStatusFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusFileOpen.Name = "ToolStripStatusFileOpen"
        Me.ToolStripStatusFileOpen.Spring = True
        '
        'ToolStripStatusLabelOpen
        '
        resources.ApplyResources(Me.ToolStripStatusLabelOpen, "ToolStripStatusLabelOpen")
        Me.ToolStripStatusLabelOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusLabelOpen.Image = App.Resources.ImageResources.LoadBitmap35()
        Me.ToolStripStatusLabelOpen.Name = "ToolStripStatusLabelOpen"
        '
        'pnlStatusSettings
        '
        resources.ApplyResources(Me.pnlStatusSettings, "pnlStatusSettings")
        Me.pnlStatusSettings.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStatusSettings.Controls.Add(Me.TrackBarSpeed)
        Me.pnlStatusSettings.Controls.Add(Me.gbxSpliter1)
        Me.pnlStatusSettings.Controls.Add(Me.cboSpeakingVoice)
        Me.pnlStatusSettings.Controls.Add(Me.gbxSpliter3)
        Me.pnlStatusSettings.Controls.Add(Me.gbxSpliter2)
        Me.pnlStatusSettings.Controls.Add(Me.lblVoice)
        Me.pnlStatusSettings.Controls.Add(Me.TrackBarPitch)
        Me.pnlStatusSettings.Controls.Add(Me.TrackBarVolume)
        Me.pnlStatusSettings.Controls.Add(Me.lblPitch)
        Me.pnlStatusSettings.Controls.Add(Me.lblSpeed)
        Me.pnlStatusSettings.Controls.Add(Me.lblVolume)
        Me.pnlStatusSettings.Name = "pnlStatusSettings"
        '
        'TrackBarSpeed
        '
        resources.ApplyResources(Me.TrackBarSpeed, "TrackBarSpeed")
        Me.TrackBarSpeed.Name = "TrackBarSpeed"
        Me.TrackBarSpeed.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'gbxSpliter1
        '
        resources.ApplyResources(Me.gbxSpliter1, "gbxSpliter1")
        Me.gbxSpliter1.Name = "gbxSpliter1"
        Me.gbxSpliter1.TabStop = False
        '
        'cboSpeakingVoice
        '
        resources.ApplyResources(Me.cboSpeakingVoice, "cboSpeakingVoice")
        Me.cboSpeakingVoice.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSpeakingVoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSpeakingVoice.FormattingEnabled = True
        Me.cboSpeakingVoice.ImageList = Nothing
        Me.cboSpeakingVoice.Name = "cboSpeakingVoice"
        Me.cboSpeakingVoice.ShowToolTip = False
        '
        'gbxSpliter3
        '
        resources.ApplyResources(Me.gbxSpliter3, "gbxSpliter3")
        Me.gbxSpliter3.Name = "gbxSpliter3"
        Me.gbxSpliter3.TabStop = False
        '
        'gbxSpliter2
        '
        resources.ApplyResources(Me.gbxSpliter2, "gbxSpliter2")
        Me.gbxSpliter2.Name = "gbxSpliter2"
        Me.gbxSpliter2.TabStop = False
        '
        'lblVoice
        '
        resources.ApplyResources(Me.lblVoice, "lblVoice")
        Me.lblVoice.Name = "lblVoice"
        '
        'TrackBarPitch
        '
        resources.ApplyResources(Me.TrackBarPitch, "TrackBarPitch")
        Me.TrackBarPitch.Name = "TrackBarPitch"
        Me.TrackBarPitch.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'TrackBarVolume
        '
        resources.ApplyResources(Me.TrackBarVolume, "TrackBarVolume")
        Me.TrackBarVolume.Name = "TrackBarVolume"
        Me.TrackBarVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblPitch
        '
        resources.ApplyResources(Me.lblPitch, "lblPitch")
        Me.lblPitch.Name = "lblPitch"
        '
        'lblSpeed
        '
        resources.ApplyResources(Me.lblSpeed, "lblSpeed")
        Me.lblSpeed.Name = "lblSpeed"
        '
        'lblVolume
        '
        resources.ApplyResources(Me.lblVolume, "lblVolume")
        Me.lblVolume.Name = "lblVolume"
        '
        'ProgressTimer
        '
        Me.ProgressTimer.Interval = 1000
        '
        'PlaybackTimer
        '
        Me.PlaybackTimer.Interval = 500
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlStatusSettings)
        Me.Controls.Add(Me.StatusbarSub)
        Me.Controls.Add(Me.PanelBack)
        Me.Controls.Add(Me.buttonBar)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.tstrpMain)
        Me.Controls.Add(Me.MnuMain)
        Me.Controls.Add(Me.statsbarMain)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MnuMain
        Me.Name = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.cmnuEditor.ResumeLayout(False)
        Me.cmnuListView.ResumeLayout(False)
        Me.statsbarMain.ResumeLayout(False)
        Me.statsbarMain.PerformLayout()
        Me.cmnuSystemTray.ResumeLayout(False)
        Me.tstrpMain.ResumeLayout(False)
        Me.tstrpMain.PerformLayout()
        Me.PanelBack.ResumeLayout(False)
        Me.StatusbarSub.ResumeLayout(False)
        Me.StatusbarSub.PerformLayout()
        Me.pnlStatusSettings.ResumeLayout(False)
        Me.pnlStatusSettings.PerformLayout()
        CType(Me.TrackBarSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarPitch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
