<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class preferences
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.groupAccount = New System.Windows.Forms.GroupBox()
        Me.chkOfflineOnLock = New System.Windows.Forms.CheckBox()
        Me.chkAutoOnline = New System.Windows.Forms.CheckBox()
        Me.cmbLogOFFTime = New System.Windows.Forms.ComboBox()
        Me.lblIdleLogout = New System.Windows.Forms.Label()
        Me.groupNotification = New System.Windows.Forms.GroupBox()
        Me.chkCallNotification = New System.Windows.Forms.CheckBox()
        Me.chkWaitingForResponse = New System.Windows.Forms.CheckBox()
        Me.chkTicketEvents = New System.Windows.Forms.CheckBox()
        Me.chkNewVisitorAlert = New System.Windows.Forms.CheckBox()
        Me.groupSounds = New System.Windows.Forms.GroupBox()
        Me.lblAlertType = New System.Windows.Forms.Label()
        Me.cboAlertType = New System.Windows.Forms.ComboBox()
        Me.cboVOX = New System.Windows.Forms.ComboBox()
        Me.lblVoice = New System.Windows.Forms.Label()
        Me.evlatroToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.groupDownloads = New System.Windows.Forms.GroupBox()
        Me.chkOpenDownloadFolder = New System.Windows.Forms.CheckBox()
        Me.groupAccount.SuspendLayout()
        Me.groupNotification.SuspendLayout()
        Me.groupSounds.SuspendLayout()
        Me.groupDownloads.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.btnCancel.Location = New System.Drawing.Point(121, 409)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.btnOk.Location = New System.Drawing.Point(202, 409)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'groupAccount
        '
        Me.groupAccount.Controls.Add(Me.chkOfflineOnLock)
        Me.groupAccount.Controls.Add(Me.chkAutoOnline)
        Me.groupAccount.Controls.Add(Me.cmbLogOFFTime)
        Me.groupAccount.Controls.Add(Me.lblIdleLogout)
        Me.groupAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.groupAccount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.groupAccount.Location = New System.Drawing.Point(5, 12)
        Me.groupAccount.Name = "groupAccount"
        Me.groupAccount.Size = New System.Drawing.Size(272, 95)
        Me.groupAccount.TabIndex = 2
        Me.groupAccount.TabStop = False
        Me.groupAccount.Text = "Account"
        '
        'chkOfflineOnLock
        '
        Me.chkOfflineOnLock.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOfflineOnLock.Checked = True
        Me.chkOfflineOnLock.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOfflineOnLock.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkOfflineOnLock.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkOfflineOnLock.Location = New System.Drawing.Point(12, 65)
        Me.chkOfflineOnLock.Name = "chkOfflineOnLock"
        Me.chkOfflineOnLock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOfflineOnLock.Size = New System.Drawing.Size(247, 18)
        Me.chkOfflineOnLock.TabIndex = 39
        Me.chkOfflineOnLock.Text = "Offline on Windows Lock"
        Me.chkOfflineOnLock.UseVisualStyleBackColor = True
        '
        'chkAutoOnline
        '
        Me.chkAutoOnline.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoOnline.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkAutoOnline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkAutoOnline.Location = New System.Drawing.Point(12, 45)
        Me.chkAutoOnline.Name = "chkAutoOnline"
        Me.chkAutoOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoOnline.Size = New System.Drawing.Size(247, 18)
        Me.chkAutoOnline.TabIndex = 38
        Me.chkAutoOnline.Text = "Online at Startup"
        Me.chkAutoOnline.UseVisualStyleBackColor = True
        '
        'cmbLogOFFTime
        '
        Me.cmbLogOFFTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLogOFFTime.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cmbLogOFFTime.Items.AddRange(New Object() {"5", "10", "15", "20", "30", "60", "90", "180", "360", "never"})
        Me.cmbLogOFFTime.Location = New System.Drawing.Point(183, 22)
        Me.cmbLogOFFTime.Name = "cmbLogOFFTime"
        Me.cmbLogOFFTime.Size = New System.Drawing.Size(76, 21)
        Me.cmbLogOFFTime.TabIndex = 35
        '
        'lblIdleLogout
        '
        Me.lblIdleLogout.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblIdleLogout.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.lblIdleLogout.Location = New System.Drawing.Point(12, 24)
        Me.lblIdleLogout.Name = "lblIdleLogout"
        Me.lblIdleLogout.Size = New System.Drawing.Size(140, 16)
        Me.lblIdleLogout.TabIndex = 36
        Me.lblIdleLogout.Text = "Offline when idle"
        '
        'groupNotification
        '
        Me.groupNotification.Controls.Add(Me.chkCallNotification)
        Me.groupNotification.Controls.Add(Me.chkWaitingForResponse)
        Me.groupNotification.Controls.Add(Me.chkTicketEvents)
        Me.groupNotification.Controls.Add(Me.chkNewVisitorAlert)
        Me.groupNotification.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.groupNotification.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.groupNotification.Location = New System.Drawing.Point(5, 113)
        Me.groupNotification.Name = "groupNotification"
        Me.groupNotification.Size = New System.Drawing.Size(272, 117)
        Me.groupNotification.TabIndex = 35
        Me.groupNotification.TabStop = False
        Me.groupNotification.Text = "Notifications"
        '
        'chkCallNotification
        '
        Me.chkCallNotification.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCallNotification.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkCallNotification.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkCallNotification.Location = New System.Drawing.Point(12, 63)
        Me.chkCallNotification.Name = "chkCallNotification"
        Me.chkCallNotification.Size = New System.Drawing.Size(247, 18)
        Me.chkCallNotification.TabIndex = 40
        Me.chkCallNotification.Text = "Calls"
        Me.chkCallNotification.UseVisualStyleBackColor = True
        '
        'chkWaitingForResponse
        '
        Me.chkWaitingForResponse.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkWaitingForResponse.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkWaitingForResponse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkWaitingForResponse.Location = New System.Drawing.Point(12, 24)
        Me.chkWaitingForResponse.Name = "chkWaitingForResponse"
        Me.chkWaitingForResponse.Size = New System.Drawing.Size(247, 18)
        Me.chkWaitingForResponse.TabIndex = 39
        Me.chkWaitingForResponse.Text = "Chat: Visitor Waiting for response"
        Me.chkWaitingForResponse.UseVisualStyleBackColor = True
        '
        'chkTicketEvents
        '
        Me.chkTicketEvents.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTicketEvents.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkTicketEvents.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkTicketEvents.Location = New System.Drawing.Point(12, 43)
        Me.chkTicketEvents.Name = "chkTicketEvents"
        Me.chkTicketEvents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTicketEvents.Size = New System.Drawing.Size(247, 18)
        Me.chkTicketEvents.TabIndex = 38
        Me.chkTicketEvents.Text = "Tickets"
        Me.chkTicketEvents.UseVisualStyleBackColor = True
        '
        'chkNewVisitorAlert
        '
        Me.chkNewVisitorAlert.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNewVisitorAlert.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkNewVisitorAlert.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkNewVisitorAlert.Location = New System.Drawing.Point(12, 84)
        Me.chkNewVisitorAlert.Name = "chkNewVisitorAlert"
        Me.chkNewVisitorAlert.Size = New System.Drawing.Size(247, 18)
        Me.chkNewVisitorAlert.TabIndex = 37
        Me.chkNewVisitorAlert.Text = "New Visitors"
        Me.chkNewVisitorAlert.UseVisualStyleBackColor = True
        '
        'groupSounds
        '
        Me.groupSounds.Controls.Add(Me.lblAlertType)
        Me.groupSounds.Controls.Add(Me.cboAlertType)
        Me.groupSounds.Controls.Add(Me.cboVOX)
        Me.groupSounds.Controls.Add(Me.lblVoice)
        Me.groupSounds.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.groupSounds.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.groupSounds.Location = New System.Drawing.Point(5, 236)
        Me.groupSounds.Name = "groupSounds"
        Me.groupSounds.Size = New System.Drawing.Size(272, 98)
        Me.groupSounds.TabIndex = 36
        Me.groupSounds.TabStop = False
        Me.groupSounds.Text = "Sounds"
        '
        'lblAlertType
        '
        Me.lblAlertType.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblAlertType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.lblAlertType.Location = New System.Drawing.Point(29, 29)
        Me.lblAlertType.Name = "lblAlertType"
        Me.lblAlertType.Size = New System.Drawing.Size(71, 23)
        Me.lblAlertType.TabIndex = 33
        Me.lblAlertType.Text = "Alert Type"
        '
        'cboAlertType
        '
        Me.cboAlertType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlertType.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cboAlertType.FormattingEnabled = True
        Me.cboAlertType.Items.AddRange(New Object() {"Sound", "Voice", "Visual Only"})
        Me.cboAlertType.Location = New System.Drawing.Point(101, 26)
        Me.cboAlertType.Name = "cboAlertType"
        Me.cboAlertType.Size = New System.Drawing.Size(144, 21)
        Me.cboAlertType.TabIndex = 32
        '
        'cboVOX
        '
        Me.cboVOX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVOX.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.cboVOX.FormattingEnabled = True
        Me.cboVOX.Location = New System.Drawing.Point(101, 51)
        Me.cboVOX.Name = "cboVOX"
        Me.cboVOX.Size = New System.Drawing.Size(144, 21)
        Me.cboVOX.TabIndex = 30
        '
        'lblVoice
        '
        Me.lblVoice.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblVoice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.lblVoice.Location = New System.Drawing.Point(28, 53)
        Me.lblVoice.Name = "lblVoice"
        Me.lblVoice.Size = New System.Drawing.Size(71, 23)
        Me.lblVoice.TabIndex = 31
        Me.lblVoice.Text = "Speaker"
        '
        'groupDownloads
        '
        Me.groupDownloads.Controls.Add(Me.chkOpenDownloadFolder)
        Me.groupDownloads.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.groupDownloads.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.groupDownloads.Location = New System.Drawing.Point(5, 340)
        Me.groupDownloads.Name = "groupDownloads"
        Me.groupDownloads.Size = New System.Drawing.Size(272, 63)
        Me.groupDownloads.TabIndex = 37
        Me.groupDownloads.TabStop = False
        Me.groupDownloads.Text = "Downloads"
        '
        'chkOpenDownloadFolder
        '
        Me.chkOpenDownloadFolder.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOpenDownloadFolder.Checked = True
        Me.chkOpenDownloadFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOpenDownloadFolder.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkOpenDownloadFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkOpenDownloadFolder.Location = New System.Drawing.Point(13, 22)
        Me.chkOpenDownloadFolder.Name = "chkOpenDownloadFolder"
        Me.chkOpenDownloadFolder.Size = New System.Drawing.Size(247, 18)
        Me.chkOpenDownloadFolder.TabIndex = 41
        Me.chkOpenDownloadFolder.Text = "Open downloads for saved files"
        Me.chkOpenDownloadFolder.UseVisualStyleBackColor = True
        '
        'preferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(283, 441)
        Me.ControlBox = False
        Me.Controls.Add(Me.groupDownloads)
        Me.Controls.Add(Me.groupSounds)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.groupAccount)
        Me.Controls.Add(Me.groupNotification)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "preferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferences"
        Me.TopMost = True
        Me.groupAccount.ResumeLayout(False)
        Me.groupNotification.ResumeLayout(False)
        Me.groupSounds.ResumeLayout(False)
        Me.groupDownloads.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Windows.Forms.Button
    Friend WithEvents btnOk As Windows.Forms.Button
    Friend WithEvents groupAccount As Windows.Forms.GroupBox
    Friend WithEvents groupNotification As Windows.Forms.GroupBox
    Friend WithEvents groupSounds As Windows.Forms.GroupBox
    Friend WithEvents lblAlertType As Windows.Forms.Label
    Friend WithEvents cboAlertType As Windows.Forms.ComboBox
    Friend WithEvents cboVOX As Windows.Forms.ComboBox
    Friend WithEvents lblVoice As Windows.Forms.Label
    Friend WithEvents chkOfflineOnLock As Windows.Forms.CheckBox
    Friend WithEvents chkAutoOnline As Windows.Forms.CheckBox
    Friend WithEvents cmbLogOFFTime As Windows.Forms.ComboBox
    Friend WithEvents lblIdleLogout As Windows.Forms.Label
    Friend WithEvents chkCallNotification As Windows.Forms.CheckBox
    Friend WithEvents chkWaitingForResponse As Windows.Forms.CheckBox
    Friend WithEvents chkTicketEvents As Windows.Forms.CheckBox
    Friend WithEvents chkNewVisitorAlert As Windows.Forms.CheckBox
    Friend WithEvents evlatroToolTip As Windows.Forms.ToolTip
    Friend WithEvents groupDownloads As Windows.Forms.GroupBox
    Friend WithEvents chkOpenDownloadFolder As Windows.Forms.CheckBox
End Class
