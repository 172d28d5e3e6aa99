Imports System.IO
Imports TXTextControl

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, OnTimerTick forces its counter to 10000 on every tick, so the timer action runs
    ''' again on each tick for as long as this stays set, not just once.
    ''' </summary>
    Private _showQuickStartNow As Boolean
    ''' <summary>
    ''' One tooltip instance shared by every hover handler below; each handler attaches its text to
    ''' a status strip, because ToolTip.SetToolTip takes a Control and ToolStrip items are not
    ''' controls.
    ''' </summary>
    Private _toolTip As ToolTip
    ''' <summary>
    ''' Created anew for each voice-sample link click, replacing any earlier player;
    ''' RefreshMediaPosition checks it for Nothing before reading its seeking interface.
    ''' </summary>
    Private _voicePlayer As TestFreeVoices
    Private _speakForm As MikeCrystalSpeakForm
    ''' <summary>
    ''' The hypertext link under the last mouse click in the editor, or Nothing when that click was
    ''' not on a link.
    ''' </summary>
    Private _currentLink As HypertextLink
    ''' <summary>
    ''' Set to True after a voice-sample dialog closes, just before StopVoice is called.
    ''' </summary>
    Public voicestop As Boolean

#Region "Control Move Move Up"
    ''' <summary>
    ''' Swaps the selected item with the one above it by moving the upper neighbour below it.
    ''' Example: selected at 3, so the item at 2 is removed, which shifts the selection to 2, and is
    ''' reinserted at 3; index - 1 is then scrolled into view.
    ''' </summary>
    Private Sub MoveSelectedItemUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMoveUp.Click
        Try
            If Me.lvwOpenedFileList.Items.Count = 0 Then
                Return
            End If
            ' Reordering is allowed only for the item whose SubItems(1) text matches the title
            ' label. When nothing is selected, SelectedItems(0) throws and the empty Catch ends
            ' the handler silently.
            If Me.lblTitle.Text.Equals(Me.lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = False Then
                Return
            End If
            ' No reordering while a conversion runs or while paused, so the list order is left
            ' alone during reading.
            If start = True Then
                Exit Sub
            End If
            If pause = 1 Then
                Exit Sub
            End If
            Call ClearListViewSort()
            Dim index As Integer = Me.lvwOpenedFileList.SelectedItems(0).Index

            ' The first item has nothing above it, so the click does nothing.
            If index = 0 Then
                Exit Sub
            End If

            Dim itemAbove As ListViewItem
            itemAbove = Me.lvwOpenedFileList.Items(index - 1)

            Me.lvwOpenedFileList.Items.Remove(itemAbove)
            Me.lvwOpenedFileList.Items.Insert(index, itemAbove)

            Me.lvwOpenedFileList.Items((index - 1)).EnsureVisible()
            Me.lvwOpenedFileList.Refresh()

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region " Move Down Control"
    ''' <summary>
    ''' Mirror of the move-up handler: the lower neighbour is removed and reinserted at the selected
    ''' index. Example: selected at 3, so the item at 4 is removed and inserted at 3, which leaves
    ''' the selected item at 4, the index scrolled into view.
    ''' </summary>
    Private Sub MoveSelectedItemDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMoveDown.Click
        Try
            If Me.lvwOpenedFileList.Items.Count = 0 Then
                Return
            End If
            If Me.lblTitle.Text.Equals(Me.lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = False Then
                Return
            End If
            If start = True Then
                Exit Sub
            End If
            If pause = 1 Then
                Exit Sub
            End If
            Call ClearListViewSort()
            Dim index As Integer = Me.lvwOpenedFileList.SelectedItems(0).Index

            ' The last item cannot go lower; a one-item list also exits here because its only
            ' index is Count - 1.
            If index = Me.lvwOpenedFileList.Items.Count - 1 Then
                Exit Sub
            End If
            If Me.lvwOpenedFileList.Items.Count = 1 Then
                Exit Sub
            End If

            Dim itemBelow As ListViewItem
            itemBelow = Me.lvwOpenedFileList.Items(index + 1)

            Me.lvwOpenedFileList.Items.Remove(itemBelow)
            Me.lvwOpenedFileList.Items.Insert(index, itemBelow)

            Me.lvwOpenedFileList.Items((index + 1)).EnsureVisible()
            Me.lvwOpenedFileList.Refresh()

            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Control Move Top"
    ''' <summary>
    ''' Removes the selected item and reinserts it at index 0; every item that was above it shifts
    ''' down by one.
    ''' </summary>
    Private Sub MoveSelectedItemToTop(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMoveTop.Click
        Try
            If Me.lvwOpenedFileList.Items.Count = 0 Then
                Return
            End If
            If Me.lblTitle.Text.Equals(Me.lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = False Then
                Return
            End If
            If start = True Then
                Exit Sub
            End If
            If pause = 1 Then
                Exit Sub
            End If
            Call ClearListViewSort()
            Dim index As Integer = Me.lvwOpenedFileList.SelectedItems(0).Index
            ' An item already at the top is left alone, so the removal below always leaves at
            ' least one item.
            If index = 0 Then
                Exit Sub
            End If
            Dim item As ListViewItem
            item = Me.lvwOpenedFileList.Items(index)
            Me.lvwOpenedFileList.Items.Remove(item)
            If Me.lvwOpenedFileList.Items.Count = 0 Then
                Me.lvwOpenedFileList.Items.Add(item)
            Else
                Me.lvwOpenedFileList.Items.Insert(0, item)
            End If
            Me.lvwOpenedFileList.Items(0).EnsureVisible()
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region " Move Bottom"
    ''' <summary>
    ''' Removes the selected item and appends it, so every item that was below it shifts up by one
    ''' and the moved item ends at Count - 1.
    ''' </summary>
    Private Sub MoveSelectedItemToBottom(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMoveBottom.Click
        Try
            If Me.lvwOpenedFileList.Items.Count = 0 Then
                Return
            End If
            If Me.lblTitle.Text.Equals(Me.lvwOpenedFileList.SelectedItems(0).SubItems(1).Text) = False Then
                Return
            End If
            If start = True Then
                Exit Sub
            End If
            If pause = 1 Then
                Exit Sub
            End If
            Call ClearListViewSort()
            Dim index As Integer = Me.lvwOpenedFileList.SelectedItems(0).Index
            ' An item already last is left in place.
            If index = Me.lvwOpenedFileList.Items.Count - 1 Then
                Exit Sub
            End If
            If Me.lvwOpenedFileList.Items.Count = 1 Then
                Exit Sub
            End If
            Dim item As ListViewItem
            item = Me.lvwOpenedFileList.Items(index)
            Me.lvwOpenedFileList.Items.Remove(item)
            Me.lvwOpenedFileList.Items.Add(item)
            Me.lvwOpenedFileList.Items((Me.lvwOpenedFileList.Items.Count - 1)).EnsureVisible()
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Link Click Code"
    ''' <summary>
    ''' The editor scrolls to the target of the clicked document link.
    ''' </summary>
    Private Sub OnLinkClickScrollToField(ByVal sender As Object, ByVal e As DocumentLinkEventArgs) Handles txControlEditor.DocumentLinkClicked
        e.DocumentLink.DocumentTarget.ScrollTo()
    End Sub
#End Region
#Region " ToolTip code"
    ''' <summary>
    ''' Copies the process label's current text to the tooltip on hover, so the tooltip shows the
    ''' text from the moment of hovering.
    ''' </summary>
    Private Sub UpdateStatusTooltip(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusProcess.MouseHover
        _toolTip.SetToolTip(statsbarMain, ToolStripStatusProcess.Text)

    End Sub
#End Region
#Region "Main Menu"
    Private Sub OnTutorialClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTutorial.Click
        ShowTutorial()
    End Sub
    Private Sub OnPricingClick(ByVal b As Object, ByVal c As System.EventArgs) Handles mnuPurchase.Click
        DSHelpMenu.HelpMenuHelper.OpenPricingPage()
    End Sub
    Private Sub OnOnlineResourcesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOnlineResources.Click
        DSHelpMenu.HelpMenuHelper.OpenOnlineResourcesPage()
    End Sub
    Private Sub OnSupportForumClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSupportForums.Click
        DSHelpMenu.HelpMenuHelper.OpenSupportForumPage()
    End Sub
    Private Sub OnTechnicalSupportClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContactTechnicalSupport.Click
        DSHelpMenu.HelpMenuHelper.OpenTechnicalSupportPage()
    End Sub
    Private Sub OnNewsletterClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTalnevelNewsletter.Click
        DSHelpMenu.HelpMenuHelper.OpenTalneVelNewsLetterPage()
    End Sub
    ''' <summary>
    ''' Checking for updates runs only when idle. During a conversion the user is asked (Yes is the
    ''' default) whether to stop; Yes stops the conversion, and the update check itself is not run
    ''' on this click.
    ''' </summary>
    Private Sub OnCheckUpdatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCheckForUpgrade.Click
        If start = False Then
            DSHelpMenu.HelpMenuHelper.CheckForUpdates()
        Else
            Call RestoreMinimizedWindow()
            If Me.ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Call StopConversion(False)
        End If
    End Sub
    Private Sub OnAboutMenuClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Call aboutTextSpeaker()
    End Sub
    ''' <summary>
    ''' The flag is held False while the about box is open and set back to True afterwards, so any
    ''' code that reads it during the dialog sees False.
    ''' </summary>
    Private Sub OnAboutTextSpeakerItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutTextSpeakerToolStripMenuItem.Click
        If _trayMenuIdle = True Then
            _trayMenuIdle = False
            Me.Focus()
            Call aboutTextSpeaker()
            _trayMenuIdle = True
        End If
    End Sub
    ''' <summary>
    ''' The menu item's Tag picks the action: 0 opens the serial-number dialog, any other value
    ''' deactivates the licence. CInt of a Tag left as Nothing gives 0, so an unset Tag takes the
    ''' serial path.
    ''' </summary>
    Private Sub OnEnterSerialNumberClick(ByVal b As Object, ByVal c As System.EventArgs) Handles mnuEnterSerialNumber.Click
        Dim HasPurchaseOption As Integer = CInt(mnuEnterSerialNumber.Tag)
        If HasPurchaseOption = 0 Then
            Try
                If start = False Then
                    ' The help menu and the UI are updated only when the dialog returns True and
                    ' the licensor also reports itself registered afterwards.
                    Dim licReturn As Boolean = textSpeakerLicensor.OpenSerialKeyDlg(CType(Me, Form))
                    If licReturn Then
                        If textSpeakerLicensor.IsRegistered() Then
                            Dim licInfo As DSHelpMenu.LicenserInfo = New DSHelpMenu.LicenserInfo()
                            licInfo.IsLicenseActivated = textSpeakerLicensor.IsRegistered()
                            licInfo.UserName = textSpeakerLicensor.UserName
                            DSHelpMenu.HelpMenuHelper.UpdateRegistrationStatus(licInfo)
                            Call UpdateRegistrationUi()
                        End If
                    End If
                    Exit Sub
                Else
                    ' During a conversion the dialog is not opened; the user may only stop the
                    ' conversion, and any exception on either path is swallowed.
                    Call RestoreMinimizedWindow()
                    If Me.ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                    Call StopConversion(False)
                End If

            Catch ex As Exception

            Finally

            End Try
        Else
            ' Called directly with Nothing arguments; OnDeactivateLicenseClick has no Handles
            ' clause and reads neither argument.
            OnDeactivateLicenseClick(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' When idle, this starts reading through ShowQuickStartWhenVisible(True); during a conversion it offers
    ''' to stop instead.
    ''' </summary>
    Private Sub OnQuickStartClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQuickStart.Click
        If start = False Then
            ShowQuickStartWhenVisible(True)
        Else
            Call RestoreMinimizedWindow()
            If Me.ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Call StopConversion(False)
        End If
    End Sub
    ''' <summary>
    ''' When the licensor reports a successful deactivation, ExitCode(True, False) is called; a
    ''' failed deactivation leaves the form as it is.
    ''' </summary>
    Private Sub OnDeactivateLicenseClick(ByVal b As Object, ByVal c As System.EventArgs)
        If start = False Then
            If textSpeakerLicensor.DeActivateLicense() Then
                ExitCode(True, False)
            End If
        Else
            Call RestoreMinimizedWindow()
            If Me.ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Call StopConversion(False)
        End If
    End Sub
#End Region
#Region "Zoom In Zoom Out code"
    ''' <summary>
    ''' Reads the duration and current position of the sample player through its mediaSeeking
    ''' interface, only when both the player and that interface exist; any error is swallowed.
    ''' </summary>
    Private Sub RefreshMediaPosition(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim currentPosition As Long
            Dim duration As Long
            duration = 0
            currentPosition = 0
            If Not IsNothing(_voicePlayer) AndAlso Not IsNothing(_voicePlayer.mediaSeeking) Then
                _voicePlayer.mediaSeeking.GetDuration(duration)
                _voicePlayer.mediaSeeking.GetCurrentPosition(currentPosition)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Zooming the editor uses the same rule as the menu handlers: when idle, the speak item is
    ''' disabled; during a conversion, the session is flagged as interrupted. The form is repainted
    ''' in both cases.
    ''' </summary>
    Private Sub OnEditorZoomed(ByVal sender As Object, ByVal e As System.EventArgs) Handles txControlEditor.Zoomed
        If start = False Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
        Me.Refresh()

    End Sub
#End Region
#Region "Link Code"
    ''' <summary>
    ''' HypertextLinks.GetItem() gives the link at the current input position, so a click outside
    ''' any link returns Nothing and the handler exits.
    ''' </summary>
    Private Sub OnEditorLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txControlEditor.MouseClick
        Try
            _currentLink = Me.txControlEditor.HypertextLinks.GetItem()
            If _currentLink Is Nothing Then
                Exit Sub
            End If
            tmrWaitSpell.Enabled = False
            Dim strLinkTarget As String
            ' Links whose target starts with either lookup prefix are opened as links; two exact
            ' targets are first swapped for resource strings, and any other matching target is
            ' opened as written.
            If _currentLink.Target.StartsWith(ResourceStrings.StringLookup.GetString(31298)) Or _currentLink.Target.StartsWith(ResourceStrings.StringLookup.GetString(32674)) Then
                strLinkTarget = _currentLink.Target
                If strLinkTarget.Equals(ResourceStrings.StringLookup.GetString(32686)) Then
                    strLinkTarget = App.Resources2.Strings2.WebSiteLink()
                ElseIf strLinkTarget.Equals(ResourceStrings.StringLookup.GetString(32768)) Then
                    strLinkTarget = App.Resources2.Strings2.Message227()
                End If
                Me.OpenLink(strLinkTarget)
                Exit Sub
            End If
            ' Any of the six sample link texts leads to playback. The audio service must be
            ' available, and a running conversion must be stopped with the user's consent first.
            If _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32874)) = True OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32892)) = True OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32904)) = True OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32920)) = True OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32934)) = True OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32944)) = True Then
                If CheckWindowsAudioService() = False Then
                    Exit Sub
                End If
                If start = True Then
                    If Me.ShowMessageBox(App.Resources2.Strings2.Message107(), App.Resources2.Strings2.Message182(), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                        Call StopConversion(False)
                    Else
                        Exit Sub
                    End If
                End If
                Dim strVoice As String
                Dim innerPath As String
                innerPath = String.Empty
                strVoice = String.Empty

                ' Each link text maps to a sample path that is relative to the startup folder.
                ' Some mappings apply only for a matching language folder; otherwise innerPath
                ' keeps the folder name or stays unset.
                If _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32892)) Then
                    innerPath = GetLanguageFolderName()
                    If innerPath.Equals(ResourceStrings.StringLookup.GetString(22680)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32892)
                        innerPath = ResourceStrings.StringLookup.GetString(32956)
                    End If
                ElseIf _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32874)) Then
                    innerPath = GetLanguageFolderName()
                    If innerPath.Equals(ResourceStrings.StringLookup.GetString(22680)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32874)
                        innerPath = ResourceStrings.StringLookup.GetString(33014)
                    End If
                ElseIf _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32904)) Then
                    If GetLanguageFolderName().Equals(ResourceStrings.StringLookup.GetString(22836)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32904)
                        innerPath = ResourceStrings.StringLookup.GetString(33078)
                    End If
                ElseIf _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32920)) OrElse _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32934)) Then
                    If _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32920), StringComparison.InvariantCulture) Then
                        innerPath = ResourceStrings.StringLookup.GetString(33138)
                        strVoice = ResourceStrings.StringLookup.GetString(32920)
                    End If
                ElseIf _currentLink.Text.Equals(ResourceStrings.StringLookup.GetString(32944)) Then
                    innerPath = GetLanguageFolderName()
                    If innerPath.Equals(ResourceStrings.StringLookup.GetString(22904)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32944)
                        innerPath = ResourceStrings.StringLookup.GetString(33196)
                    ElseIf innerPath.Equals(ResourceStrings.StringLookup.GetString(23050)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32944)
                        innerPath = ResourceStrings.StringLookup.GetString(33254)
                    ElseIf innerPath.Equals(ResourceStrings.StringLookup.GetString(22974)) Then
                        strVoice = ResourceStrings.StringLookup.GetString(32944)
                        innerPath = ResourceStrings.StringLookup.GetString(33312)
                    End If
                End If
                ' innerPath is appended to StartupPath with no separator added, and StartupPath
                ' has no trailing backslash, so each path string must carry its own leading
                ' separator. Playback depends only on File.Exists for this combined path.
                If System.IO.File.Exists(Application.StartupPath & innerPath) Then
                    _voicePlayer = New TestFreeVoices(Application.StartupPath & innerPath, Me)
                    _speakForm = New MikeCrystalSpeakForm(strVoice)
                    If strVoice.Equals(ResourceStrings.StringLookup.GetString(32934)) Then
                        _speakForm.IsIVONAVoice = True
                    End If
                    ' The dialog is modal, so the sample keeps playing until it closes; then
                    ' voicestop is set and StopVoice is called, so playback ends with the dialog.
                    _speakForm.ShowDialog(Me)
                    voicestop = True
                    StopVoice()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "Voice Down"


    ''' <summary>
    ''' The static counter keeps its value between ticks and gains 1000 per tick. It reaches 10000
    ''' on the tenth tick, so the action runs exactly once (11000 and later no longer match) unless
    ''' _showQuickStartNow forces it back to 10000.
    ''' </summary>
    Private Sub OnTimerTick(ByVal sender As Object, ByVal args As System.EventArgs) Handles tmrWaitSpell.Tick
        Try
            Static _elapsedMs As Integer = 0
            _elapsedMs += 1000
            If _showQuickStartNow = True Then
                _elapsedMs = 10000
            End If
            If _elapsedMs = 10000 Then
                ' The speak item is disabled whether or not the form is visible; the window is
                ' restored and reading starts only when the form is visible.
                tmrWaitSpell.Enabled = False
                If Me.Visible Then
                    Call RestoreMinimizedWindow()
                    Call ShowQuickStartWhenVisible(False)

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region
#Region "Main Menu Click"
    ''' <summary>
    ''' The Edit, Tools, Help and File drop-downs all share this rule: when idle, the speak item is
    ''' disabled; during a conversion, the click marks the speech session as interrupted by the
    ''' user.
    ''' </summary>
    Private Sub OnEditMenuItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuEdit.DropDownItemClicked
        If start = False Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
    End Sub
    Private Sub OnToolsMenuItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuTools.DropDownItemClicked
        If start = False Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
    End Sub
    Private Sub OnHelpMenuItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuHelp.DropDownItemClicked
        If start = False Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
    End Sub
    Private Sub OnFileMenuItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuFile.DropDownItemClicked
        If start = False Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True

        End If
    End Sub
    ''' <summary>
    ''' The context menus add the pause test: with start True and pause 1, the speak item is
    ''' disabled and the session is not flagged.
    ''' </summary>
    Private Sub OnListViewMenuItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmnuListView.ItemClicked
        If start = False Or pause = 1 Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
    End Sub
    Private Sub OnEditorMenuItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmnuEditor.ItemClicked
        If start = False Or pause = 1 Then
            tmrWaitSpell.Enabled = False
        Else
            AppState.SpeechSession.UserInterrupted = True
        End If
    End Sub
#End Region
#Region "Show TToltip"
    ''' <summary>
    ''' Takes the counter text from one character past the first match of the separator lookup. If
    ''' no match is found, IndexOf gives -1, the start becomes 0, and the whole label text is used.
    ''' </summary>
    Private Sub UpdateTooltipFromCounter(ByVal sender As Object, ByVal e As EventArgs) Handles lblCounter.MouseHover
        Dim lengthFileCounter As String = lblCounter.Text.Substring(lblCounter.Text.IndexOf(ResourceStrings.StringLookup.GetString(190)) + 1)
        _toolTip.SetToolTip(statsbarMain, App.Resources2.Strings2.Message123() & lengthFileCounter)
    End Sub
#End Region
#Region "File Drop Down Open"
    ''' <summary>
    ''' Runs each time the File menu opens. The one-file check comes after UpdateMenuState, so
    ''' with a single open file Close All ends up disabled whatever that call set.
    ''' </summary>
    Private Sub OnFileMenuOpened(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile.DropDownOpened
        RebuildRecentFilesMenu()
        UpdateMenuState()
        If (Me.lvwOpenedFileList.Items.Count = 1) And (Me.mnuCloseAll.Enabled = True) Then
            Me.mnuCloseAll.Enabled = False
        End If
    End Sub
#End Region
#Region "Set Focus"

    Private Sub ShowStatusPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelOpen.Click
        Try
            ' The docked content is shown only when the first dock content is hidden. The sub
            ' status bar is hidden first, and the window is then docked at the bottom.
            If Not Me.dockManager.Contents(0).Visible Then
                StatusbarSub.Visible = False
                Me.dockManager.ShowContent(_dockContent)
                _statusWindow.State = Crownwood.Magic.Docking.State.DockBottom
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub SetSubStatusTooltip(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripStatusLabelOpen.MouseHover
        _toolTip.SetToolTip(StatusbarSub, App.Resources2.Strings2.Message190())
    End Sub
#End Region
#Region "Tooltip of List View"
    ''' <summary>
    ''' Shows the source file of the current list item. Nothing is set when no item is current, and
    ''' the item's Tag must be a DataStore, because no Try guards this handler.
    ''' </summary>
    Private Sub UpdateSubStatusTooltipFromTag(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripStatusFileOpen.MouseHover
        Dim store As DataStore
        If Not IsNothing(_currentListItem) Then
            store = CType(_currentListItem.Tag, DataStore)
            _toolTip.SetToolTip(StatusbarSub, store.SourceFile)
        End If

    End Sub
#End Region
End Class
