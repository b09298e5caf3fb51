<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRemote = New System.Windows.Forms.TextBox
        Me.txtLocal = New System.Windows.Forms.TextBox
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.cmdRemote = New System.Windows.Forms.Button
        Me.lblLog = New System.Windows.Forms.Label
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.tsReg = New System.Windows.Forms.ToolStripStatusLabel
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.rdoStart = New System.Windows.Forms.RadioButton
        Me.rdoStop = New System.Windows.Forms.RadioButton
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTrayOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrayWatchRemoteFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTrayExit = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.mnuApp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAppExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpLicenseInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpObtainLicenseKey = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpEnterLicenseKey = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpLicenseLine = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.lblWatching = New System.Windows.Forms.Label
        Me.tmrWatching = New System.Windows.Forms.Timer(Me.components)
        Me.mnuAppClearEventLog = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip.SuspendLayout()
        Me.TrayMenu.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Folder to Watch:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Windows Fonts Folder:"
        '
        'txtRemote
        '
        Me.txtRemote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRemote.Location = New System.Drawing.Point(147, 33)
        Me.txtRemote.Name = "txtRemote"
        Me.txtRemote.Size = New System.Drawing.Size(299, 20)
        Me.txtRemote.TabIndex = 2
        '
        'txtLocal
        '
        Me.txtLocal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocal.Location = New System.Drawing.Point(147, 59)
        Me.txtLocal.Name = "txtLocal"
        Me.txtLocal.ReadOnly = True
        Me.txtLocal.Size = New System.Drawing.Size(299, 20)
        Me.txtLocal.TabIndex = 3
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(8, 154)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLog.Size = New System.Drawing.Size(540, 233)
        Me.txtLog.TabIndex = 4
        Me.txtLog.WordWrap = False
        '
        'cmdRemote
        '
        Me.cmdRemote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemote.Location = New System.Drawing.Point(452, 32)
        Me.cmdRemote.Name = "cmdRemote"
        Me.cmdRemote.Size = New System.Drawing.Size(98, 22)
        Me.cmdRemote.TabIndex = 5
        Me.cmdRemote.Text = "Select Folder"
        Me.cmdRemote.UseVisualStyleBackColor = True
        '
        'lblLog
        '
        Me.lblLog.AutoSize = True
        Me.lblLog.Location = New System.Drawing.Point(8, 137)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(59, 13)
        Me.lblLog.TabIndex = 6
        Me.lblLog.Text = "Event Log:"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatus, Me.tsProgress, Me.tsReg})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 394)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(555, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'tsStatus
        '
        Me.tsStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsStatus.Margin = New System.Windows.Forms.Padding(0, 3, 30, 2)
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(102, 17)
        Me.tsStatus.Text = "Remote Font Folder"
        '
        'tsProgress
        '
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 16)
        Me.tsProgress.Visible = False
        '
        'tsReg
        '
        Me.tsReg.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.tsReg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsReg.Image = Global.VirtualFontFolder.My.Resources.Resources.exclamation16x16
        Me.tsReg.IsLink = True
        Me.tsReg.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.tsReg.LinkColor = System.Drawing.Color.Red
        Me.tsReg.Name = "tsReg"
        Me.tsReg.Padding = New System.Windows.Forms.Padding(25, 0, 0, 0)
        Me.tsReg.Size = New System.Drawing.Size(208, 17)
        Me.tsReg.Text = "Click for license information"
        Me.tsReg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsReg.VisitedLinkColor = System.Drawing.Color.Red
        '
        'rdoStart
        '
        Me.rdoStart.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoStart.ForeColor = System.Drawing.Color.Green
        Me.rdoStart.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdoStart.Location = New System.Drawing.Point(147, 111)
        Me.rdoStart.Name = "rdoStart"
        Me.rdoStart.Size = New System.Drawing.Size(96, 23)
        Me.rdoStart.TabIndex = 9
        Me.rdoStart.Text = "Start"
        Me.rdoStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoStart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.rdoStart.UseVisualStyleBackColor = True
        '
        'rdoStop
        '
        Me.rdoStop.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdoStop.ForeColor = System.Drawing.Color.Red
        Me.rdoStop.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rdoStop.Location = New System.Drawing.Point(249, 111)
        Me.rdoStop.Name = "rdoStop"
        Me.rdoStop.Size = New System.Drawing.Size(96, 23)
        Me.rdoStop.TabIndex = 10
        Me.rdoStop.Text = "Stop"
        Me.rdoStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.rdoStop.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        Me.txtStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.BackColor = System.Drawing.SystemColors.Control
        Me.txtStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtStatus.ForeColor = System.Drawing.Color.Red
        Me.txtStatus.Location = New System.Drawing.Point(147, 85)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(299, 20)
        Me.txtStatus.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Status:"
        '
        'TrayIcon
        '
        Me.TrayIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.TrayIcon.BalloonTipText = "Some text about the event goes here."
        Me.TrayIcon.BalloonTipTitle = "Title title"
        Me.TrayIcon.ContextMenuStrip = Me.TrayMenu
        Me.TrayIcon.Icon = CType(resources.GetObject("TrayIcon.Icon"), System.Drawing.Icon)
        '
        'TrayMenu
        '
        Me.TrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTrayOpen, Me.mnuTrayWatchRemoteFolder, Me.ToolStripSeparator1, Me.mnuTrayExit})
        Me.TrayMenu.Name = "TrayMenu"
        Me.TrayMenu.Size = New System.Drawing.Size(234, 76)
        '
        'mnuTrayOpen
        '
        Me.mnuTrayOpen.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuTrayOpen.Image = Global.VirtualFontFolder.My.Resources.Resources.appicon16x16
        Me.mnuTrayOpen.Name = "mnuTrayOpen"
        Me.mnuTrayOpen.Size = New System.Drawing.Size(233, 22)
        Me.mnuTrayOpen.Text = "Open Virtual Font Folder"
        '
        'mnuTrayWatchRemoteFolder
        '
        Me.mnuTrayWatchRemoteFolder.Name = "mnuTrayWatchRemoteFolder"
        Me.mnuTrayWatchRemoteFolder.Size = New System.Drawing.Size(233, 22)
        Me.mnuTrayWatchRemoteFolder.Text = "Watch Remote Folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(230, 6)
        '
        'mnuTrayExit
        '
        Me.mnuTrayExit.Name = "mnuTrayExit"
        Me.mnuTrayExit.Size = New System.Drawing.Size(233, 22)
        Me.mnuTrayExit.Text = "E&xit"
        '
        'Timer
        '
        Me.Timer.Enabled = True
        Me.Timer.Interval = 1000
        '
        'cmdDetails
        '
        Me.cmdDetails.Location = New System.Drawing.Point(351, 111)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(96, 23)
        Me.cmdDetails.TabIndex = 13
        Me.cmdDetails.Text = "Hide Log"
        Me.cmdDetails.UseVisualStyleBackColor = True
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuApp, Me.mnuHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(555, 24)
        Me.MenuStrip.TabIndex = 14
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'mnuApp
        '
        Me.mnuApp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAppOptions, Me.mnuAppClearEventLog, Me.ToolStripSeparator2, Me.mnuAppExit})
        Me.mnuApp.Name = "mnuApp"
        Me.mnuApp.Size = New System.Drawing.Size(71, 20)
        Me.mnuApp.Text = "&Application"
        '
        'mnuAppOptions
        '
        Me.mnuAppOptions.Image = CType(resources.GetObject("mnuAppOptions.Image"), System.Drawing.Image)
        Me.mnuAppOptions.Name = "mnuAppOptions"
        Me.mnuAppOptions.Size = New System.Drawing.Size(152, 22)
        Me.mnuAppOptions.Text = "&Options..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        'mnuAppExit
        '
        Me.mnuAppExit.Name = "mnuAppExit"
        Me.mnuAppExit.Size = New System.Drawing.Size(152, 22)
        Me.mnuAppExit.Text = "E&xit"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.ToolStripSeparator3, Me.mnuHelpLicenseInfo, Me.mnuHelpObtainLicenseKey, Me.mnuHelpEnterLicenseKey, Me.mnuHelpLicenseLine, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Image = Global.VirtualFontFolder.My.Resources.Resources.help16x16
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.Size = New System.Drawing.Size(223, 22)
        Me.mnuHelpContents.Text = "&Contents"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(220, 6)
        '
        'mnuHelpLicenseInfo
        '
        Me.mnuHelpLicenseInfo.Name = "mnuHelpLicenseInfo"
        Me.mnuHelpLicenseInfo.Size = New System.Drawing.Size(223, 22)
        Me.mnuHelpLicenseInfo.Text = "License and &Pricing Information"
        '
        'mnuHelpObtainLicenseKey
        '
        Me.mnuHelpObtainLicenseKey.Name = "mnuHelpObtainLicenseKey"
        Me.mnuHelpObtainLicenseKey.Size = New System.Drawing.Size(223, 22)
        Me.mnuHelpObtainLicenseKey.Text = "&Online Order Form"
        '
        'mnuHelpEnterLicenseKey
        '
        Me.mnuHelpEnterLicenseKey.Name = "mnuHelpEnterLicenseKey"
        Me.mnuHelpEnterLicenseKey.Size = New System.Drawing.Size(223, 22)
        Me.mnuHelpEnterLicenseKey.Text = "&Enter License Key..."
        '
        'mnuHelpLicenseLine
        '
        Me.mnuHelpLicenseLine.Name = "mnuHelpLicenseLine"
        Me.mnuHelpLicenseLine.Size = New System.Drawing.Size(220, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Image = Global.VirtualFontFolder.My.Resources.Resources.about16x16
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(223, 22)
        Me.mnuHelpAbout.Text = "&About Remote Font Folder"
        '
        'lblWatching
        '
        Me.lblWatching.AutoSize = True
        Me.lblWatching.Location = New System.Drawing.Point(463, 88)
        Me.lblWatching.Name = "lblWatching"
        Me.lblWatching.Size = New System.Drawing.Size(63, 13)
        Me.lblWatching.TabIndex = 15
        Me.lblWatching.Text = "lblWatching"
        Me.lblWatching.Visible = False
        '
        'tmrWatching
        '
        Me.tmrWatching.Enabled = True
        Me.tmrWatching.Interval = 1000
        '
        'mnuAppClearEventLog
        '
        Me.mnuAppClearEventLog.Name = "mnuAppClearEventLog"
        Me.mnuAppClearEventLog.Size = New System.Drawing.Size(152, 22)
        Me.mnuAppClearEventLog.Text = "Clear Event Log"
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(555, 416)
        Me.Controls.Add(Me.lblWatching)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.rdoStop)
        Me.Controls.Add(Me.rdoStart)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.lblLog)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.cmdRemote)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLocal)
        Me.Controls.Add(Me.txtRemote)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.Text = "Virtual Font Folder"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.TrayMenu.ResumeLayout(False)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRemote As System.Windows.Forms.TextBox
    Friend WithEvents txtLocal As System.Windows.Forms.TextBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents cmdRemote As System.Windows.Forms.Button
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents rdoStart As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStop As System.Windows.Forms.RadioButton
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmdDetails As System.Windows.Forms.Button
    Friend WithEvents TrayMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTrayWatchRemoteFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTrayOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTrayExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuApp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAppOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAppExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsReg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuHelpLicenseInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpObtainLicenseKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpEnterLicenseKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpLicenseLine As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblWatching As System.Windows.Forms.Label
    Friend WithEvents tmrWatching As System.Windows.Forms.Timer
    Friend WithEvents mnuAppClearEventLog As System.Windows.Forms.ToolStripMenuItem

End Class
