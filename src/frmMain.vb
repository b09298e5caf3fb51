Imports System.IO
Imports VirtualFontFolder.SettingsUtility

''' <summary>
''' Main window. It queues font files reported by the folder watcher and installs or uninstalls them
''' once the folder has been quiet for nDelay seconds. It also handles tray, log and licence
''' display.
''' </summary>
Public Class frmMain

#Region "Private Objects"

    Private WithEvents oWatch As cWatchFolder
    ''' <summary>
    ''' These field initializers read the settings when the form is constructed, before frmMain_Load
    ''' runs. This form reads FileExtensions here and in frmMain_Load only, so nothing re-reads it
    ''' after the Options dialog closes.
    ''' </summary>
    Private sRemoteFolder As String = oGlobal.Settings.GetString(SettingKey.RemoteFolder)
    Private sFileExtensions As String = oGlobal.Settings.GetString(SettingKey.FileExtensions)
    ''' <summary>
    ''' Only ValidateFolder sets NoFolder or BadFolder. Only StartMonitor sets Started, and only
    ''' StopMonitor and cmdRemote_Click set Stopped.
    ''' </summary>
    Private nStatus As MonitorStatus = MonitorStatus.Stopped
    Private bFolderValid As Boolean = False
    Private bWatching As Boolean = False
    Private nInstalled As Integer = 0
    Private oFontInfo As New cTrueTypeInfo
    Private oType1 As New cTypeOneInfo
    Private sLogText As String = ""
    Private nPrevWindowState As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' Holds FileEntry objects in arrival order. ProcessFiles handles those queued when it starts
    ''' and then removes them; later arrivals wait for the next round.
    ''' </summary>
    Private aFiles As New ArrayList
    ''' <summary>
    ''' This is the quiet period in Timer ticks. Timer fires every 1000 ms, so 5 means roughly 5
    ''' seconds after the last file event.
    ''' </summary>
    Private nDelay As Integer = 5
    Private nSeconds As Integer = 0
    Private nHeightWithDetails = 0
    Private bDetailsVisible As Boolean = True

#End Region

#Region "Information Classes"

    ''' <summary>
    ''' One queued add or delete. The font type comes from the extension alone, and the file is not
    ''' opened here.
    ''' </summary>
    Private Class FileEntry
        Public sFileName As String
        Public nFileAction As FileAction
        Public oActionResult As FontManagerResult
        Public nFontType As FontType = FontType.Unknown

        Sub New(ByVal pFileName As String, ByVal pFileAction As FileAction)

            Dim sExt As String = ""

            sFileName = pFileName
            nFileAction = pFileAction
            oActionResult = New FontManagerResult

            sExt = Path.GetExtension(pFileName)
            ' The extension is compared in lower case, so ".TTF" and ".ttf" map the same way. Any
            ' other extension leaves nFontType as Unknown, and .ttc is mapped to OpenType rather
            ' than TrueTypeCollection.
            Select Case sExt.ToLower
                Case ".ttf" : nFontType = FontType.TrueType
                Case ".ttc", ".otf" : nFontType = FontType.OpenType
                Case ".pfm", ".pfb" : nFontType = FontType.Type1
            End Select

        End Sub

    End Class

#End Region

#Region "Enums"

    Private Enum MonitorStatus
        NoFolder
        Started
        Stopped
        BadFolder
    End Enum

    Private Enum FileAction
        Delete
        Add
    End Enum

#End Region

#Region "Form Events"

    Private Sub frmMain_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' F1 on the main window opens the help index.
        Help.ShowHelpIndex(Nothing, oGlobal.appHelpFile)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bMinimize As Boolean
        Dim nWindowState As FormWindowState
        Dim sMessage As String = ""

        ' Mono raises Load again when it recreates the window for a ShowInTaskbar change; the form
        ' is set up once, as on Windows.
        If oWatch IsNot Nothing Then Exit Sub

        nWindowState = FormWindowState.Normal
        bMinimize = False

        SetLicenseCosmetics()

        ' Create the watch object. Its events are raised on this form's thread.
        oWatch = New cWatchFolder(sRemoteFolder)
        oWatch.oWatch.SynchronizingObject = Me

        ' Restore the saved settings.
        RestoreSettings()

        'Check the file extensions list, if OTF is not included, use the original default: OTF,TTF
        If sFileExtensions.ToUpper.IndexOf("OTF") = -1 Then
            ' A list without "OTF" is replaced with this default and saved, so the check passes on
            ' the next start.
            sFileExtensions = "OTF, TTF, TTC, PFM, PFB"
            oGlobal.Settings.SetValue(SettingKey.FileExtensions, sFileExtensions)
        End If

        'Change minimized state to normal, so it can be minimized to the tray.
        If oGlobal.appStartupWindowState = FormWindowState.Minimized Then
            ' Resize hides the form to the tray only when moving from a non-minimized state, so
            ' the previous state is recorded as Normal. The minimize itself happens at the end of
            ' this method.
            nPrevWindowState = FormWindowState.Normal
            nWindowState = FormWindowState.Minimized
        End If

        ' Set the UI font, size and color.
        SetFormFont(Me, oGlobal.Settings.GetString(SettingKey.UserInterFaceFont))

        ' Set title bar and tray text to the app name.
        Me.Text = oGlobal.appName
        mnuHelpAbout.Text = "About " & oGlobal.appName
        mnuTrayOpen.Text = "Open " & oGlobal.appName
        TrayIcon.Text = oGlobal.appName

        ' Write some start-up information to the log.
        UpdateLog("Application start: " & Now)

        ' Get the license info
        If oGlobal.bIsRegistered Then
            UpdateLog("Licensed to: " & oGlobal.sUserName)
        Else
            UpdateLog("Unlicensed evaluation copy")
        End If

        ' Log the user config setting (user or machine).
        sMessage = "User specific configuration file: " & oGlobal.AdminSettings.GetBool(AdminSettingKey.UserSpecificSettings)
        UpdateLog(sMessage)

        ' Prepopulate the form.
        txtRemote.Text = sRemoteFolder
        ' txtRemote must be filled before StartMonitor, because StartMonitor reads the folder from
        ' the text box, not from the setting.
        txtLocal.Text = sFontFolder

        ' STOP: Yes, we know you're a programmer, but turn this on as a very last resort.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Check if the remote folder exists.
        bFolderValid = ValidateFolder()

        ' Start watching if desired.
        UpdateLog("Start watch on application startup=" & oGlobal.Settings.GetBool(SettingKey.MonitorOnStartup))
        If oGlobal.Settings.GetBool(SettingKey.MonitorOnStartup) = True Then
            StartMonitor()
        End If

        ' Set the initial monitoring state.
        SetFormState()

        ' Set the application's window state.
        Me.WindowState = nWindowState

    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Mono keeps a WindowState set during Load without applying it; it takes effect once the
        ' shown window is on the screen.
        BeginInvoke(New MethodInvoker(Sub() Me.WindowState = oGlobal.appStartupWindowState))
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The watcher is stopped before the settings are saved, so no file event arrives while the
        ' form closes.
        oWatch.StopWatch()
        ' Save Settings
        SaveSettings()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim nCurrentState As FormWindowState = Me.WindowState
        Dim bMinimize As Boolean

        ' Without MinimizeToTray the method exits before nPrevWindowState is updated.
        bMinimize = oGlobal.Settings.GetBool(SettingKey.MinimizeToTray)
        If Not bMinimize Then
            Exit Sub
        End If
        Select Case nCurrentState
            Case Windows.Forms.FormWindowState.Minimized
                TrayIcon.Visible = True
                Me.ShowInTaskbar = False
            Case Windows.Forms.FormWindowState.Normal
                ' Only a restore from Minimized brings the taskbar button back. Other Normal
                ' transitions leave it alone.
                If nPrevWindowState = FormWindowState.Minimized Then
                    Me.ShowInTaskbar = True
                    TrayIcon.Visible = False
                End If
        End Select
        nPrevWindowState = nCurrentState

    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics
        Dim shadowPen As Pen
        Dim whitePen As Pen
        Dim menuLine As Single
        Dim statusLine As Single

        shadowPen = New Pen(Drawing.SystemColors.ButtonShadow)
        whitePen = New Pen(Drawing.SystemColors.ControlLightLight)

        shadowPen.Width = 1.0F
        whitePen.Width = 1.0F

        menuLine = MenuStrip.Height
        statusLine = menuLine + 1

        ' A dark line at the bottom of the menu strip with a light line one pixel below gives an
        ' etched separator.
        g.DrawLine(shadowPen, 0, menuLine, Me.ClientRectangle.Width, menuLine)
        g.DrawLine(whitePen, 0, statusLine, Me.ClientRectangle.Width, statusLine)

        shadowPen.Dispose()
        whitePen.Dispose()
    End Sub

#End Region

#Region "Watch Events"

    Private Sub oWatchFileCreated(ByVal pFileName As String) Handles oWatch.FileCreated
        Dim sMessage As String
        Dim pExt As String

        ' Filter *.pfb files. This eliminates duplicate processing of PFB and PFM files.
        pExt = Path.GetExtension(pFileName).ToLower
        ' A Type 1 font is a .pfm and .pfb pair. Only the .pfm event is queued, and ProcessFiles
        ' derives the .pfb path from it, so each pair is handled once.
        If pExt = ".pfb" Then Exit Sub

        ' Create message for the log.
        sMessage = "New file: " & pFileName
        UpdateLog(sMessage)

        ' Add the file name to the collection.
        aFiles.Add(New FileEntry(pFileName, FileAction.Add))

        ' Reset the timer.
        ResetTimer()

    End Sub

    Private Sub oWatchFileDeleted(ByVal pFileName As String) Handles oWatch.FileDeleted
        Dim sMessage As String
        Dim pExt As String

        ' Filter *.pfb files.
        pExt = Path.GetExtension(pFileName).ToLower
        ' The same pairing rule applies to deletes: the .pfm entry carries the uninstall for both
        ' files.
        If pExt = ".pfb" Then Exit Sub

        ' Create message for the log.
        sMessage = "Deleted file: " & pFileName
        UpdateLog(sMessage)

        ' Add the file name to the collection.
        aFiles.Add(New FileEntry(pFileName, FileAction.Delete))

        ' Reset the timer.
        ResetTimer()
    End Sub

    Private Sub oWatchFileChanged(ByVal pFileName As String) Handles oWatch.FileChanged
        Dim sMessage As String

        ' Create message for the log.
        sMessage = "Changed file: " & pFileName
        ' Changes are logged only and never queued for install.
        UpdateLog(sMessage)

    End Sub

    Private Sub oWatch_FileWatchError(ByVal pMessage As String) Handles oWatch.FileWatchError
        Dim sMessage As String

        ' Create message for the log.
        sMessage = pMessage
        UpdateLog(sMessage)

        ' Reset if required.
        If Not oWatch.Watching Then
            StopMonitor()
        End If

    End Sub


#End Region

#Region "Control Events"

    Private Sub cmdRemote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemote.Click
        Dim sTemp As String
        Dim nResult As System.Windows.Forms.DialogResult

        ' Get reference to the current remote folder (in the form).
        sTemp = txtRemote.Text

        If sTemp.Length > 0 Then
            FolderBrowser.SelectedPath = sTemp
        End If

        ' Show the browse dialog.
        FolderBrowser.Description = "Select virtual font folder"
        nResult = FolderBrowser.ShowDialog()

        ' Get the selected path and assign it to the module level object and the form.
        If nResult = Windows.Forms.DialogResult.OK Then

            ' Set the new watch folder.
            sTemp = FolderBrowser.SelectedPath
            ' Set module level variables.
            sRemoteFolder = sTemp
            ' Set the text box in the form.
            txtRemote.Text = sRemoteFolder

            ' Give the user the benefit of the doubt that the newly selected folder
            ' has folder-level NTFS permissions to allow monitoring. Just mark the form something
            ' that indicates that it should be started.
            nStatus = MonitorStatus.Stopped
            ' The folder is not checked here. StartMonitor validates it again before watching
            ' begins.
            bFolderValid = True
            SetFormState()

            ' Save the path.
            oGlobal.Settings.SetValue(SettingKey.RemoteFolder, sTemp)

        End If

    End Sub

    Private Sub rdoStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStart.CheckedChanged
        ' Only a stopped watch starts: the tray menu checks the button after starting the watch.
        If rdoStart.Checked And nStatus = MonitorStatus.Stopped Then
            StartMonitor()
        End If
    End Sub

    Private Sub rdoStop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStop.CheckedChanged
        ' SetFormState checks the disabled button when there is no folder to watch: nothing stops.
        If rdoStop.Checked And rdoStop.Enabled Then
            StopMonitor()
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        System.Windows.Forms.Application.DoEvents()

        ' Count the seconds while watching.
        If nStatus = MonitorStatus.Started Then
            ' nSeconds counts only while Started. StopMonitor and ResetTimer set it back to 0.
            nSeconds += 1
        End If

        ' Process the queued files once the delay has passed.
        If nSeconds = nDelay And nStatus = MonitorStatus.Started And aFiles.Count > 0 Then
            ProcessFiles()
        End If
    End Sub

    Private Sub TrayIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayIcon.MouseDoubleClick
        ' Restore the form from the tray.
        RestoreFromTray()

    End Sub

    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click
        Dim bShow As Boolean

        ' Flip the visibility of the controls.
        bShow = txtLog.Visible = False

        If Not bShow Then
            ' The expanded height is remembered before collapsing so that Show Log can restore it.
            Me.nHeightWithDetails = Me.Height
        End If

        SetDetailVisibility(bShow)

    End Sub

#End Region

#Region "Methods"

    Private Sub StartMonitor()

        Dim sMessage As String

        ' Reset the source folder.
        sRemoteFolder = txtRemote.Text
        sMessage = "Starting watch on: " & sRemoteFolder
        UpdateLog(sMessage)
        sMessage = "Watching for " & sFileExtensions
        UpdateLog(sMessage)

        ' Validate that the folder exists.
        bFolderValid = ValidateFolder()

        ' Start monitoring.
        If bFolderValid Then
            ' Folder and extensions must be assigned before StartWatch.
            oWatch.Folder = sRemoteFolder
            oWatch.FileExtensions = sFileExtensions
            oWatch.StartWatch()
            bWatching = True
            nStatus = MonitorStatus.Started
        End If

        ' A valid folder that fails to reach Started, and the Stopped status, log nothing here.
        Select Case nStatus
            Case MonitorStatus.BadFolder
                sMessage = "Cannot start watch: Specified folder does not exist."
                UpdateLog(sMessage)
            Case MonitorStatus.NoFolder
                sMessage = "Cannot start watch: No folder specified."
                UpdateLog(sMessage)
            Case MonitorStatus.Started
                sMessage = "Watching started: " & Now
                UpdateLog(sMessage)
        End Select

        SetFormState()

    End Sub

    Private Sub StopMonitor()
        bWatching = False
        nStatus = MonitorStatus.Stopped
        oWatch.StopWatch()

        Dim sMessage As String
        sMessage = "Watching stopped: " & Now
        UpdateLog(sMessage)

        ' After a restart, queued files wait a full nDelay again.
        nSeconds = 0

        SetFormState()
    End Sub

    Private Function ValidateFolder() As Boolean

        Dim bValid As Boolean = True

        ' An empty path is checked before existence, so the two statuses stay distinct. On success
        ' nStatus is left unchanged.
        If sRemoteFolder.Length = 0 Then
            nStatus = MonitorStatus.NoFolder
            Return False
        End If

        ' Check that the folder exists, correct status appropriately.
        If Not My.Computer.FileSystem.DirectoryExists(sRemoteFolder) Then
            nStatus = MonitorStatus.BadFolder
            Return False
        End If

        Return True

    End Function
    Private Sub SetFormState()

        Dim sText As String = ""
        Dim sTrayText As String = ""
        Dim nColor As System.Drawing.Color = Drawing.Color.Black

        Select Case nStatus
            Case MonitorStatus.NoFolder
                sText = "Please select a folder to watch."
                nColor = Drawing.Color.Red
                ' Setting Checked raises CheckedChanged when the value changes. rdoStop is
                ' disabled first, so checking it does not call StopMonitor.
                rdoStart.Checked = False
                rdoStart.Enabled = False
                rdoStop.Checked = False
                rdoStop.Enabled = False
                rdoStop.Checked = True
                cmdRemote.Enabled = True
            Case MonitorStatus.BadFolder
                sText = "Please select a valid folder to watch."
                nColor = Drawing.Color.Red
                rdoStart.Checked = False
                rdoStart.Enabled = False
                rdoStop.Checked = False
                rdoStop.Enabled = False
                rdoStop.Checked = True
                cmdRemote.Enabled = True
            Case MonitorStatus.Started
                sText = "Watching remote folder for font changes"
                sTrayText = "Watching remote folder for font changes."
                nColor = Drawing.Color.Green
                rdoStart.Enabled = True
                rdoStop.Enabled = True
                ' The folder cannot be changed while watching. The user must stop first.
                cmdRemote.Enabled = False
                mnuTrayWatchRemoteFolder.Text = "Stop Watching Folder"
                mnuTrayWatchRemoteFolder.Image = My.Resources.Resources.Stop16x16
            Case MonitorStatus.Stopped
                sText = "Waiting to watch folder."
                sTrayText = "Waiting to watch folder."
                nColor = Drawing.Color.Red
                rdoStart.Enabled = True
                rdoStop.Enabled = True
                rdoStop.Checked = True
                cmdRemote.Enabled = True
                mnuTrayWatchRemoteFolder.Text = "Start Watching Folder"
                mnuTrayWatchRemoteFolder.Image = My.Resources.Resources.Run16x16
        End Select

        txtStatus.Text = sText
        txtStatus.ForeColor = nColor

        tsStatus.Text = sTrayText

    End Sub
    Private Sub SetLicenseCosmetics()
        ' All licence prompts are shown only for unregistered copies.
        tsReg.Visible = Not oGlobal.bIsRegistered
        mnuHelpEnterLicenseKey.Visible = Not oGlobal.bIsRegistered
        mnuHelpObtainLicenseKey.Visible = Not oGlobal.bIsRegistered
        mnuHelpLicenseInfo.Visible = Not oGlobal.bIsRegistered
        mnuHelpLicenseLine.Visible = Not oGlobal.bIsRegistered
    End Sub

    Private Sub UpdateLog(ByVal pNewEntry As String)

        ' Add the new entry to the events textbox.
        sLogText = pNewEntry & Chr(13) & Chr(10) & sLogText

        ' Display it in the form.
        txtLog.Text = sLogText

        ' Refresh the textbox.
        txtLog.Refresh()

    End Sub

    Private Sub ResetTimer()

        ' This restarts the quiet period counted in Timer_Tick.
        nSeconds = 0

        ' Update the event log.
        UpdateLog("Waiting " + nDelay.ToString + " seconds to process font files...")

        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub SetDetailVisibility(ByVal pVisible As Boolean)

        Dim sCaption As String = ""
        Dim nTop As Integer

        ' The log's left margin is reused as its bottom gap above the status strip.
        nTop = txtLog.Left

        If Not pVisible Then
            ' Equal minimum and maximum heights let the collapsed form be resized only in width.
            ' The height of 170 set below is raised to the 200 minimum.
            Me.MinimumSize = New Size(0, 200)
            Me.MaximumSize = New Size(Int32.MaxValue, 200)
            Me.Height = 170

            txtLog.Visible = False
            lblLog.Visible = False
            sCaption = "Show Log"
        Else
            Me.MinimumSize = New Size(0, 0)
            Me.MaximumSize = New Size(Int32.MaxValue, Int32.MaxValue)
            ' If no expanded height has been recorded, 400 is used.
            Me.Height = IIf(nHeightWithDetails = 0, 400, nHeightWithDetails)

            txtLog.Visible = True
            lblLog.Visible = True
            sCaption = "Hide Log"

            ' The bottom anchor is dropped while the height is set and then restored, so later
            ' resizes stretch the log from this new height. With the designer layout: 394 - 154 -
            ' 8 = 232 pixels.
            txtLog.Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right)
            txtLog.Height = StatusStrip.Top - txtLog.Top - nTop
            txtLog.Anchor = (AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom)

        End If

        cmdDetails.Text = sCaption
        bDetailsVisible = pVisible

    End Sub

#End Region

#Region "Settings Methods"

    Private Sub RestoreSettings()
        ' Restore the saved settings.
        RestoreWindowLocation(Me, SettingKey.MainWindowPlacement)

        ' If the log was hidden when settings were saved, the restored height is the collapsed
        ' one, so 400 is used as the expanded height instead.
        bDetailsVisible = oGlobal.Settings.GetBool(SettingKey.ShowDetails)
        If bDetailsVisible Then
            nHeightWithDetails = Me.Height
        Else
            nHeightWithDetails = 400
        End If
        SetDetailVisibility(bDetailsVisible)

    End Sub

    Private Sub SaveSettings()
        ' Save the placement of the window.
        SaveWindowLocation(Me, SettingKey.MainWindowPlacement)
        oGlobal.Settings.SetValue(SettingKey.ShowDetails, bDetailsVisible)
    End Sub

#End Region

#Region "Private Methods"

    Private Sub ProcessFiles()

        Dim nFileCount As Integer
        Dim nFileNumber As Integer
        Dim nPercent As Integer = 0
        Dim sFaceName As String
        Dim sMessage As String
        Dim dFontManager As New cFontManager
        ' The status text is kept so it can be put back after processing.
        Dim sStatus As String = tsStatus.Text
        Dim sDelay As String = ""
        Dim nAdded As Integer
        Dim nDeleted As Integer
        Dim sInstalls As String = ""
        Dim sUninstalls As String = ""
        Dim sNotifyMessage As String = ""
        Dim aFileToChange As FileEntry
        Dim aFileToWarn As FileEntry
        Dim nNewFiles As Integer
        Dim nRemovedFiles As Integer
        Dim sConfirm() As String

        nFileCount = aFiles.Count
        sFaceName = ""
        nFileNumber = 0
        nPercent = 0
        sMessage = ""
        nNewFiles = 0
        nRemovedFiles = 0

        If oGlobal.Settings.GetBool(SettingKey.ManyFontsWarning) Then
            ' The warning appears only when the count is strictly above the threshold. For
            ' example, 12 queued files against a threshold of 10 prompts, while exactly 10 does
            ' not.
            If nFileCount > oGlobal.Settings.GetInt(SettingKey.ManyFontsCount) Then
                ReDim sConfirm(4)
                sConfirm(0) = "Number of fonts to process ("
                sConfirm(1) = nFileCount
                sConfirm(2) = ") exceedes threshold ("
                sConfirm(3) = oGlobal.Settings.GetInt(SettingKey.ManyFontsCount)
                sConfirm(4) = ")."
                sMessage = String.Concat(sConfirm)
                UpdateLog(sMessage)
                sMessage = ""
                For Each aFileToWarn In aFiles
                    If aFileToWarn.nFileAction = FileAction.Add Then
                        nNewFiles += 1
                    End If
                    If aFileToWarn.nFileAction = FileAction.Delete Then
                        nRemovedFiles += 1
                    End If
                Next
                If nNewFiles > 0 Then
                    sMessage = nNewFiles & " font file" & IIf(nNewFiles > 1, "s", "") & " will be installed." & Chr(13)
                End If
                If nRemovedFiles > 0 Then
                    sMessage = sMessage & nRemovedFiles & " font file" & IIf(nRemovedFiles > 1, "s", "") & " will be uninstalled." & Chr(13)
                End If

                sMessage = sMessage & vbCr & "Do you wish to continue?"
                Dim nResult As MsgBoxResult = MsgBox(sMessage, MsgBoxStyle.YesNo + MsgBoxStyle.Question, oGlobal.appName)

                If nResult = MsgBoxResult.No Then
                    sMessage = "Font processing canceled by user."
                    UpdateLog(sMessage)
                    ' Answering No discards the files counted above. Nothing is installed or
                    ' uninstalled, and those files are not queued again.
                    aFiles.RemoveRange(0, nFileCount)
                    dFontManager = Nothing
                    Exit Sub
                End If

            End If
        End If

        sMessage = "Processing " & nFileCount & " font file" & IIf(nFileCount > 1, "s", "") & "..."
        UpdateLog(sMessage)
        tsStatus.Text = sMessage
        tsProgress.Value = 0
        tsProgress.Visible = True
        System.Windows.Forms.Application.DoEvents()

        ' Set FontManager properties.
        dFontManager.bCopyToFontsFolder = True

        ' A copy: files that arrive while these are processed are queued behind them.
        For Each aFileToChange In aFiles.GetRange(0, nFileCount).ToArray()

            ' Increment the file counter.
            nFileNumber += 1

            ' Calculate the current percentage complete.
            nPercent = Int(nFileNumber / nFileCount * 100)
            tsProgress.Value = nPercent
            tsProgress.ProgressBar.Value = nPercent
            System.Windows.Forms.Application.DoEvents()

            Select Case aFileToChange.nFileAction
                Case FileAction.Add
                    ' Process added or changed fonts
                    sMessage = "Adding: " & aFileToChange.sFileName
                    ' The file may be gone again by the time the delay has passed. That case is
                    ' recorded as ReadFontError and not counted.
                    If File.Exists(aFileToChange.sFileName) Then
                        ' Assign font information based on font type.
                        Select Case aFileToChange.nFontType
                            Case FontType.TrueType, FontType.OpenType, FontType.TrueTypeCollection
                                oFontInfo.TrueTypeFile = aFileToChange.sFileName
                                oFontInfo.RefreshFontInfo()
                                sFaceName = oFontInfo.FullFamilyName
                            Case FontType.Type1
                                oType1.PFMFile = aFileToChange.sFileName
                                sFaceName = oType1.PostScriptName
                        End Select
                        ' Lines for one file are prepended, so the block reads in order inside the
                        ' newest-first log.
                        sMessage = "Face name: " & sFaceName & vbCrLf & sMessage

                        ' Assign the file and font name to the font manager.
                        dFontManager.sFontFile = aFileToChange.sFileName

                        ' assign the font metric file for Type 1 fonts
                        If aFileToChange.nFontType = FontType.Type1 Then
                            ' The queued entry is the .pfm, so both halves of the pair are derived
                            ' from its name.
                            dFontManager.sFontFile = Path.ChangeExtension(aFileToChange.sFileName, ".pfb")
                            dFontManager.sMetricFile = Path.ChangeExtension(aFileToChange.sFileName, ".pfm")
                        End If

                        dFontManager.sFontName = sFaceName
                        dFontManager.nFontType = aFileToChange.nFontType

                        ' Perform the install event.
                        aFileToChange.oActionResult = dFontManager.Install()
                        sMessage = "Install: " & aFileToChange.oActionResult.ResultMessage & vbCrLf & sMessage

                        ' Increment the installed fonts counter.
                        If aFileToChange.oActionResult.ResultCode = fmResultCode.Success Then
                            nAdded += 1
                        End If
                    Else
                        ' Flag error if font is missing
                        aFileToChange.oActionResult.ResultCode = fmResultCode.ReadFontError
                        aFileToChange.oActionResult.ResultMessage = "Font file '" & aFileToChange.sFileName & "' not found."
                        sMessage = aFileToChange.oActionResult.ResultMessage & vbCrLf & sMessage
                    End If
                Case FileAction.Delete
                    ' Process deleted fonts.
                    sMessage = "Deleting: " & aFileToChange.sFileName

                    ' Assign the file and font name to the font manager properties.
                    dFontManager.sFontFile = aFileToChange.sFileName

                    ' assign the font metric file for Type 1 fonts
                    If aFileToChange.nFontType = FontType.Type1 Then
                        ' Deletes derive the pair the same way, because only the .pfm delete event
                        ' is queued.
                        dFontManager.sFontFile = Path.ChangeExtension(aFileToChange.sFileName, ".pfb")
                        dFontManager.sMetricFile = Path.ChangeExtension(aFileToChange.sFileName, ".pfm")
                    End If

                    dFontManager.nFontType = aFileToChange.nFontType

                    ' Perform the uninstall event.
                    aFileToChange.oActionResult = dFontManager.Uninstall()
                    sMessage = "Uninstall: " & aFileToChange.oActionResult.ResultMessage & vbCrLf & sMessage

                    ' Increment the removed fonts counter.
                    If aFileToChange.oActionResult.ResultCode = fmResultCode.Success Then
                        nDeleted += 1
                    End If

            End Select

            ' Update the log box.
            UpdateLog(sMessage)

            ' Processing delay.
            Dim i As Integer

            For i = 1 To 500
                sDelay = sDelay + Space(100)
            Next

        Next

        ' Remove the processed entries.
        aFiles.RemoveRange(0, nFileCount)

        ' Update the status drop down.
        If nAdded > 0 Then
            sMessage = nAdded & " " & IIf(nAdded = 1, "font ", "fonts ") & "installed."
            UpdateLog(sMessage)
        End If
        If nDeleted > 0 Then
            sMessage = nDeleted & " " & IIf(nDeleted = 1, "font ", "fonts ") & "uninstalled."
            UpdateLog(sMessage)
        End If

        ' Log any install or uninstall events.
        If nAdded > 0 Or nDeleted > 0 Then
            sMessage = "Broadcasting font change message to Windows."
            UpdateLog(sMessage)
            dFontManager.BroadcastFontChange()
        End If

        ' Update the log box.
        sMessage = "Font processing complete."
        UpdateLog(sMessage)

        ' Collapse the process bar and reset the status bar
        tsStatus.Text = sStatus
        tsProgress.Value = 0
        tsProgress.Visible = False

        ' Write some information to the tray icon if it is visible.
        If TrayIcon.Visible Then
            If nAdded > 0 Then
                sInstalls = nAdded & " " & IIf(nAdded = 1, "font ", "fonts ") & "installed."
            End If
            If nDeleted > 0 Then
                sUninstalls = nDeleted & " " & IIf(nDeleted = 1, "font ", "fonts ") & "uninstalled."
            End If
            sNotifyMessage = sInstalls
            If sUninstalls.Length > 0 Then
                sNotifyMessage = sNotifyMessage & vbCrLf & sUninstalls
            End If
            ' If every action failed or every file was missing, the user is pointed to the log.
            If nDeleted = 0 And nAdded = 0 Then
                sNotifyMessage = "Changes to the watched folder were detected, however no fonts were installed or uninstalled. "
                sNotifyMessage = sNotifyMessage & "Please check the log for errors."
            End If
            TrayIcon.BalloonTipIcon = ToolTipIcon.Info
            TrayIcon.BalloonTipText = sNotifyMessage
            TrayIcon.BalloonTipTitle = "Virtual Font Folder"
            TrayIcon.ShowBalloonTip(50)

        End If

        dFontManager = Nothing
    End Sub

#End Region

#Region "Tray Events"

    Private Sub RestoreFromTray()
        ' Restore the form from the tray. Mono recreates the window for a ShowInTaskbar change,
        ' and a window recreated minimized is not shown again, so the state is restored first.
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        TrayIcon.Visible = False

        ' Reset the previous window state.
        nPrevWindowState = FormWindowState.Normal

        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub mnuTrayOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayOpen.Click
        ' Restore the form from the tray.
        RestoreFromTray()

    End Sub

    Private Sub mnuTrayExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrayExit.Click

        ' Standard exit.
        Me.Close()

    End Sub

    Private Sub mnuTrayWatchRemoteFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTrayWatchRemoteFolder.Click

        ' Only Started and Stopped toggle here. With no folder or a bad folder the menu item does
        ' nothing.
        Select Case nStatus
            Case MonitorStatus.Started
                StopMonitor()
                ' StopMonitor's SetFormState has already checked rdoStop, so this assignment
                ' raises no further event.
                Me.rdoStop.Checked = True
            Case MonitorStatus.Stopped
                StartMonitor()
                Me.rdoStart.Checked = True
        End Select

    End Sub

#End Region

#Region "Menu Event Code"

    Private Sub mnuAppOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppOptions.Click
        Dim dOptions As New frmOptions
        Dim nResult As Windows.Forms.DialogResult

        ' Center dialog on parent and show it.
        nResult = dOptions.ShowDialog(Me)

        Select Case nResult
            Case Windows.Forms.DialogResult.OK

            Case Windows.Forms.DialogResult.Cancel
                ' Cancelled. Do nothing.
        End Select

        ' Destroy the object.
        dOptions.Dispose()

    End Sub

    Private Sub mnuAppClearEventLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppClearEventLog.Click

        Dim sMsg As String = ""

        sMsg = "Are you sure you want to clear the Event Log?"
        If MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, oGlobal.appName) = MsgBoxResult.Yes Then

            ' UpdateLog rebuilds the text box from sLogText, so both must be cleared.
            sLogText = ""

            ' Clear the textbox.
            txtLog.Clear()

        End If

    End Sub

    Private Sub mnuAppExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAppExit.Click
        ' Standard exit.
        Me.Close()
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        Help.ShowHelpIndex(Nothing, oGlobal.appHelpFile)
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click

        ' Show the about box.
        frmAbout.ShowDialog(Me)

        ' Destroy the object.
        frmAbout.Dispose()

        ' The licence items are re-applied after the dialog closes, so they match
        ' oGlobal.bIsRegistered as it stands then.
        SetLicenseCosmetics()

    End Sub

    Private Sub mnuHelpEnterLicenseKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpEnterLicenseKey.Click

        ' Show the code/activation dialog box.
        frmEnterCode.ShowDialog(Me)

        ' Destroy the object.
        frmEnterCode.Dispose()

        SetLicenseCosmetics()

    End Sub

    Private Sub mnuHelpLicenseInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpLicenseInfo.Click
        Help.ShowHelp(Me, oGlobal.appHelpFile, "purchase.html")
    End Sub

    Private Sub mnuHelpObtainLicenseKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpObtainLicenseKey.Click
        ' Show the license page.
        Process.Start(oGlobal.appOrderForm)
    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmSplash.Show()
    End Sub

    Private Sub tsReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsReg.Click
        Help.ShowHelp(Me, oGlobal.appHelpFile, "purchase.html")
    End Sub

    Private Sub tmrWatching_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWatching.Tick
        ' The watcher object still reports Watching, but its inner watcher has stopped raising
        ' events. That case is treated as the folder being unavailable, and monitoring stops. The
        ' check runs once a second. Mono's watcher raises no error when the folder goes away, so a
        ' missing folder counts as unavailable too.
        If oWatch.Watching And (Not oWatch.oWatch.EnableRaisingEvents Or Not My.Computer.FileSystem.DirectoryExists(oWatch.Folder)) Then
            lblWatching.Text = "fsw events disabled"
            UpdateLog("The watched folder is not available.")
            StopMonitor()
        Else
            lblWatching.Text = "enabled"
        End If
        lblWatching.Text = oWatch.oWatch.EnableRaisingEvents

    End Sub

End Class
