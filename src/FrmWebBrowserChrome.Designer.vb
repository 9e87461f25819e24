Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWebBrowserChrome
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWebBrowserChrome))
        Me.nfiAlert = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuPop = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OperatorPanelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OfflineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreferencesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mainTimer = New System.Windows.Forms.Timer(Me.components)
        Me.extraTimer = New System.Windows.Forms.Timer(Me.components)
        Me.notifyTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBrowser = New System.Windows.Forms.Panel()
        Me.pnlLoading = New System.Windows.Forms.Panel()
        Me.pnlPageRefresh = New System.Windows.Forms.Panel()
        Me.picBoxPageRefreshLogo = New System.Windows.Forms.PictureBox()
        Me.picBoxPageRefreshLabel = New System.Windows.Forms.PictureBox()
        Me.picBoxPageRefreshBtn = New System.Windows.Forms.PictureBox()
        Me.pnlLoadingImage = New System.Windows.Forms.Panel()
        Me.picBoxLogo = New System.Windows.Forms.PictureBox()
        Me.picBoxLabel = New System.Windows.Forms.PictureBox()
        Me.picBoxAnimation = New System.Windows.Forms.PictureBox()
        Me.SettingsMenu = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReloadToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToggleToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportIssueToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DevToolsToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlPageRefreshBtn = New System.Windows.Forms.Panel()
        Me.mnuPop.SuspendLayout()
        Me.pnlBrowser.SuspendLayout()
        Me.pnlLoading.SuspendLayout()
        Me.pnlPageRefresh.SuspendLayout()
        CType(Me.picBoxPageRefreshLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxPageRefreshLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxPageRefreshBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLoadingImage.SuspendLayout()
        CType(Me.picBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBoxAnimation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SettingsMenu.SuspendLayout()
        Me.pnlPageRefreshBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'nfiAlert
        '
        Me.nfiAlert.ContextMenuStrip = Me.mnuPop
        Me.nfiAlert.Icon = CType(resources.GetObject("nfiAlert.Icon"), System.Drawing.Icon)
        Me.nfiAlert.Text = "DraraLia "
        Me.nfiAlert.Visible = True
        '
        'mnuPop
        '
        Me.mnuPop.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuPop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperatorPanelToolStripMenuItem, Me.ToolStripSeparator2, Me.OnlineToolStripMenuItem, Me.OfflineToolStripMenuItem, Me.ToolStripSeparator3, Me.PreferencesToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.mnuPop.Name = "mnuPop"
        Me.mnuPop.Size = New System.Drawing.Size(180, 136)
        '
        'OperatorPanelToolStripMenuItem
        '
        Me.OperatorPanelToolStripMenuItem.Name = "OperatorPanelToolStripMenuItem"
        Me.OperatorPanelToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.OperatorPanelToolStripMenuItem.Text = "Operator panel"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(176, 6)
        '
        'OnlineToolStripMenuItem
        '
        Me.OnlineToolStripMenuItem.Name = "OnlineToolStripMenuItem"
        Me.OnlineToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.OnlineToolStripMenuItem.Text = "Online"
        '
        'OfflineToolStripMenuItem
        '
        Me.OfflineToolStripMenuItem.Name = "OfflineToolStripMenuItem"
        Me.OfflineToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.OfflineToolStripMenuItem.Text = "Offline"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(176, 6)
        '
        'PreferencesToolStripMenuItem2
        '
        Me.PreferencesToolStripMenuItem2.Name = "PreferencesToolStripMenuItem2"
        Me.PreferencesToolStripMenuItem2.Size = New System.Drawing.Size(179, 24)
        Me.PreferencesToolStripMenuItem2.Text = "Preferences"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(179, 24)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'mainTimer
        '
        Me.mainTimer.Interval = 8000
        '
        'extraTimer
        '
        Me.extraTimer.Enabled = True
        Me.extraTimer.Interval = 180000
        '
        'notifyTimer
        '
        Me.notifyTimer.Interval = 12000
        '
        'pnlBrowser
        '
        Me.pnlBrowser.Controls.Add(Me.pnlLoading)
        Me.pnlBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBrowser.Location = New System.Drawing.Point(0, 0)
        Me.pnlBrowser.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlBrowser.Name = "pnlBrowser"
        Me.pnlBrowser.Size = New System.Drawing.Size(1150, 434)
        Me.pnlBrowser.TabIndex = 6
        '
        'pnlLoading
        '
        Me.pnlLoading.BackColor = System.Drawing.SystemColors.Window
        Me.pnlLoading.Controls.Add(Me.pnlPageRefresh)
        Me.pnlLoading.Controls.Add(Me.pnlLoadingImage)
        Me.pnlLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLoading.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoading.Name = "pnlLoading"
        Me.pnlLoading.Size = New System.Drawing.Size(1150, 434)
        Me.pnlLoading.TabIndex = 0
        '
        'pnlPageRefresh
        '
        Me.pnlPageRefresh.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlPageRefresh.BackColor = System.Drawing.Color.Transparent
        Me.pnlPageRefresh.Controls.Add(Me.picBoxPageRefreshLogo)
        Me.pnlPageRefresh.Controls.Add(Me.picBoxPageRefreshLabel)
        Me.pnlPageRefresh.Controls.Add(Me.pnlPageRefreshBtn)
        Me.pnlPageRefresh.Location = New System.Drawing.Point(73, 48)
        Me.pnlPageRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlPageRefresh.Name = "pnlPageRefresh"
        Me.pnlPageRefresh.Size = New System.Drawing.Size(675, 350)
        Me.pnlPageRefresh.TabIndex = 3
        '
        'picBoxPageRefreshLogo
        '
        Me.picBoxPageRefreshLogo.BackColor = System.Drawing.Color.Transparent
        Me.picBoxPageRefreshLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBoxPageRefreshLogo.Image = Global.DraraLia.My.Resources.Resources.loading_logo
        Me.picBoxPageRefreshLogo.InitialImage = Nothing
        Me.picBoxPageRefreshLogo.Location = New System.Drawing.Point(0, 0)
        Me.picBoxPageRefreshLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.picBoxPageRefreshLogo.Name = "picBoxPageRefreshLogo"
        Me.picBoxPageRefreshLogo.Size = New System.Drawing.Size(675, 182)
        Me.picBoxPageRefreshLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxPageRefreshLogo.TabIndex = 0
        Me.picBoxPageRefreshLogo.TabStop = False
        '
        'picBoxPageRefreshLabel
        '
        Me.picBoxPageRefreshLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picBoxPageRefreshLabel.Image = Global.DraraLia.My.Resources.Resources.page_refresh_text
        Me.picBoxPageRefreshLabel.Location = New System.Drawing.Point(0, 182)
        Me.picBoxPageRefreshLabel.Name = "picBoxPageRefreshLabel"
        Me.picBoxPageRefreshLabel.Size = New System.Drawing.Size(675, 128)
        Me.picBoxPageRefreshLabel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxPageRefreshLabel.TabIndex = 2
        Me.picBoxPageRefreshLabel.TabStop = False
        '
        'picBoxPageRefreshBtn
        '
        Me.picBoxPageRefreshBtn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picBoxPageRefreshBtn.Image = Global.DraraLia.My.Resources.Resources.page_refresh_button
        Me.picBoxPageRefreshBtn.Location = New System.Drawing.Point(247, -9)
        Me.picBoxPageRefreshBtn.Name = "picBoxPageRefreshBtn"
        Me.picBoxPageRefreshBtn.Size = New System.Drawing.Size(112, 30)
        Me.picBoxPageRefreshBtn.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoxPageRefreshBtn.TabIndex = 3
        Me.picBoxPageRefreshBtn.TabStop = False
        '
        'pnlLoadingImage
        '
        Me.pnlLoadingImage.BackColor = System.Drawing.Color.Transparent
        Me.pnlLoadingImage.Controls.Add(Me.picBoxLogo)
        Me.pnlLoadingImage.Controls.Add(Me.picBoxLabel)
        Me.pnlLoadingImage.Controls.Add(Me.picBoxAnimation)
        Me.pnlLoadingImage.Location = New System.Drawing.Point(442, 48)
        Me.pnlLoadingImage.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLoadingImage.Name = "pnlLoadingImage"
        Me.pnlLoadingImage.Size = New System.Drawing.Size(500, 320)
        Me.pnlLoadingImage.TabIndex = 2
        '
        'picBoxLogo
        '
        Me.picBoxLogo.BackColor = System.Drawing.Color.Transparent
        Me.picBoxLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picBoxLogo.Image = Global.DraraLia.My.Resources.Resources.loading_logo
        Me.picBoxLogo.InitialImage = Nothing
        Me.picBoxLogo.Location = New System.Drawing.Point(0, 0)
        Me.picBoxLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.picBoxLogo.Name = "picBoxLogo"
        Me.picBoxLogo.Size = New System.Drawing.Size(500, 220)
        Me.picBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxLogo.TabIndex = 0
        Me.picBoxLogo.TabStop = False
        '
        'picBoxLabel
        '
        Me.picBoxLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picBoxLabel.Image = Global.DraraLia.My.Resources.Resources.loading_loading
        Me.picBoxLabel.Location = New System.Drawing.Point(0, 220)
        Me.picBoxLabel.Name = "picBoxLabel"
        Me.picBoxLabel.Size = New System.Drawing.Size(500, 50)
        Me.picBoxLabel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxLabel.TabIndex = 2
        Me.picBoxLabel.TabStop = False
        '
        'picBoxAnimation
        '
        Me.picBoxAnimation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picBoxAnimation.Image = Global.DraraLia.My.Resources.Resources.loading_anim
        Me.picBoxAnimation.Location = New System.Drawing.Point(0, 270)
        Me.picBoxAnimation.Name = "picBoxAnimation"
        Me.picBoxAnimation.Size = New System.Drawing.Size(500, 50)
        Me.picBoxAnimation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picBoxAnimation.TabIndex = 3
        Me.picBoxAnimation.TabStop = False
        '
        'SettingsMenu
        '
        Me.SettingsMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SettingsMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.SettingsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.SettingsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStrip})
        Me.SettingsMenu.Location = New System.Drawing.Point(150, 11)
        Me.SettingsMenu.Name = "SettingsMenu"
        Me.SettingsMenu.Padding = New System.Windows.Forms.Padding(0)
        Me.SettingsMenu.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.SettingsMenu.Size = New System.Drawing.Size(36, 24)
        Me.SettingsMenu.TabIndex = 8
        Me.SettingsMenu.Text = "Settings"
        '
        'SettingsToolStrip
        '
        Me.SettingsToolStrip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SettingsToolStrip.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolsToolStripItem, Me.ViewToolStripItem, Me.HelpToolStripItem})
        Me.SettingsToolStrip.Image = Global.DraraLia.My.Resources.Resources.output_onlinepngtools
        Me.SettingsToolStrip.Name = "SettingsToolStrip"
        Me.SettingsToolStrip.Size = New System.Drawing.Size(34, 24)
        '
        'ToolsToolStripItem
        '
        Me.ToolsToolStripItem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolsToolStripItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolsToolStripItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreferencesToolStripItem})
        Me.ToolsToolStripItem.Name = "ToolsToolStripItem"
        Me.ToolsToolStripItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ToolsToolStripItem.Size = New System.Drawing.Size(127, 26)
        Me.ToolsToolStripItem.Text = "Tools"
        '
        'PreferencesToolStripItem
        '
        Me.PreferencesToolStripItem.Name = "PreferencesToolStripItem"
        Me.PreferencesToolStripItem.Size = New System.Drawing.Size(168, 26)
        Me.PreferencesToolStripItem.Text = "Preferences"
        '
        'ViewToolStripItem
        '
        Me.ViewToolStripItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ViewToolStripItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReloadToolStripItem, Me.ToggleToolStripItem})
        Me.ViewToolStripItem.Name = "ViewToolStripItem"
        Me.ViewToolStripItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ViewToolStripItem.Size = New System.Drawing.Size(127, 26)
        Me.ViewToolStripItem.Text = "View"
        '
        'ReloadToolStripItem
        '
        Me.ReloadToolStripItem.Name = "ReloadToolStripItem"
        Me.ReloadToolStripItem.Size = New System.Drawing.Size(213, 26)
        Me.ReloadToolStripItem.Text = "Reload"
        '
        'ToggleToolStripItem
        '
        Me.ToggleToolStripItem.Name = "ToggleToolStripItem"
        Me.ToggleToolStripItem.Size = New System.Drawing.Size(213, 26)
        Me.ToggleToolStripItem.Text = "Toggle Full Screen"
        '
        'HelpToolStripItem
        '
        Me.HelpToolStripItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HelpToolStripItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateToolStripItem, Me.ReportIssueToolStripItem, Me.DevToolsToolStripItem, Me.ToolStripSeparator5, Me.AboutToolStripItem})
        Me.HelpToolStripItem.Name = "HelpToolStripItem"
        Me.HelpToolStripItem.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.HelpToolStripItem.Size = New System.Drawing.Size(127, 26)
        Me.HelpToolStripItem.Text = "Help"
        '
        'UpdateToolStripItem
        '
        Me.UpdateToolStripItem.Name = "UpdateToolStripItem"
        Me.UpdateToolStripItem.Size = New System.Drawing.Size(226, 26)
        Me.UpdateToolStripItem.Text = "Check For Updates"
        '
        'ReportIssueToolStripItem
        '
        Me.ReportIssueToolStripItem.Name = "ReportIssueToolStripItem"
        Me.ReportIssueToolStripItem.Size = New System.Drawing.Size(226, 26)
        Me.ReportIssueToolStripItem.Text = "Report An Issue"
        '
        'DevToolsToolStripItem
        '
        Me.DevToolsToolStripItem.Name = "DevToolsToolStripItem"
        Me.DevToolsToolStripItem.Size = New System.Drawing.Size(226, 26)
        Me.DevToolsToolStripItem.Text = "Show DevTools"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(223, 6)
        '
        'AboutToolStripItem
        '
        Me.AboutToolStripItem.Name = "AboutToolStripItem"
        Me.AboutToolStripItem.Size = New System.Drawing.Size(226, 26)
        Me.AboutToolStripItem.Text = "About DraraLia"
        '
        'pnlPageRefreshBtn
        '
        Me.pnlPageRefreshBtn.Controls.Add(Me.picBoxPageRefreshBtn)
        Me.pnlPageRefreshBtn.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPageRefreshBtn.Location = New System.Drawing.Point(0, 310)
        Me.pnlPageRefreshBtn.Name = "pnlPageRefreshBtn"
        Me.pnlPageRefreshBtn.Size = New System.Drawing.Size(675, 40)
        Me.pnlPageRefreshBtn.TabIndex = 4
        '
        'FrmWebBrowserChrome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1150, 434)
        Me.Controls.Add(Me.SettingsMenu)
        Me.Controls.Add(Me.pnlBrowser)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "FrmWebBrowserChrome"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.mnuPop.ResumeLayout(False)
        Me.pnlBrowser.ResumeLayout(False)
        Me.pnlLoading.ResumeLayout(False)
        Me.pnlPageRefresh.ResumeLayout(False)
        CType(Me.picBoxPageRefreshLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxPageRefreshLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxPageRefreshBtn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLoadingImage.ResumeLayout(False)
        CType(Me.picBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBoxAnimation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SettingsMenu.ResumeLayout(False)
        Me.SettingsMenu.PerformLayout()
        Me.pnlPageRefreshBtn.ResumeLayout(False)
        Me.pnlPageRefreshBtn.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nfiAlert As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuPop As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OperatorPanelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OfflineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mainTimer As System.Windows.Forms.Timer
    Friend WithEvents extraTimer As System.Windows.Forms.Timer
    Friend WithEvents PreferencesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents notifyTimer As System.Windows.Forms.Timer
    Friend WithEvents pnlBrowser As System.Windows.Forms.Panel
    Friend WithEvents SettingsMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreferencesToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportIssueToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DevToolsToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToggleToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlLoading As System.Windows.Forms.Panel
    Friend WithEvents picBoxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pnlLoadingImage As System.Windows.Forms.Panel
    Friend WithEvents picBoxLabel As System.Windows.Forms.PictureBox
    Friend WithEvents picBoxAnimation As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPageRefresh As System.Windows.Forms.Panel
    Friend WithEvents picBoxPageRefreshLogo As System.Windows.Forms.PictureBox
    Friend WithEvents picBoxPageRefreshLabel As System.Windows.Forms.PictureBox
    Friend WithEvents picBoxPageRefreshBtn As System.Windows.Forms.PictureBox
    Friend WithEvents pnlPageRefreshBtn As System.Windows.Forms.Panel

End Class
