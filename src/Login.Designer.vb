<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Login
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Login))
        Me.lblLogin = New System.Windows.Forms.Label()
        Me.chkRememberMe = New System.Windows.Forms.CheckBox()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.picLiveSymbol = New System.Windows.Forms.PictureBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.lblInfoLabel = New System.Windows.Forms.Label()
        Me.linkForgot = New System.Windows.Forms.LinkLabel()
        Me.txtUsername = New DraraLia.PlaceHolderTextBox()
        Me.txtPassword = New DraraLia.PlaceHolderTextBox()
        CType(Me.picLiveSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLogin
        '
        Me.lblLogin.AutoSize = True
        Me.lblLogin.Font = New System.Drawing.Font("Arial", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblLogin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.lblLogin.Location = New System.Drawing.Point(171, 31)
        Me.lblLogin.Name = "lblLogin"
        Me.lblLogin.Size = New System.Drawing.Size(74, 28)
        Me.lblLogin.TabIndex = 1
        Me.lblLogin.Text = "Login"
        '
        'chkRememberMe
        '
        Me.chkRememberMe.AutoSize = True
        Me.chkRememberMe.BackColor = System.Drawing.Color.Transparent
        Me.chkRememberMe.Checked = True
        Me.chkRememberMe.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRememberMe.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.chkRememberMe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.chkRememberMe.Location = New System.Drawing.Point(48, 171)
        Me.chkRememberMe.Name = "chkRememberMe"
        Me.chkRememberMe.Size = New System.Drawing.Size(110, 19)
        Me.chkRememberMe.TabIndex = 4
        Me.chkRememberMe.Text = "Remember me"
        Me.chkRememberMe.UseVisualStyleBackColor = False
        '
        'btnLogin
        '
        Me.btnLogin.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.btnLogin.ForeColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.btnLogin.Location = New System.Drawing.Point(285, 167)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.TabIndex = 5
        Me.btnLogin.Text = "&Go"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'picLiveSymbol
        '
        Me.picLiveSymbol.BackColor = System.Drawing.Color.Transparent
        Me.picLiveSymbol.Image = CType(resources.GetObject("picLiveSymbol.Image"), System.Drawing.Image)
        Me.picLiveSymbol.Location = New System.Drawing.Point(115, 3)
        Me.picLiveSymbol.Name = "picLiveSymbol"
        Me.picLiveSymbol.Size = New System.Drawing.Size(190, 209)
        Me.picLiveSymbol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLiveSymbol.TabIndex = 0
        Me.picLiveSymbol.TabStop = False
        '
        'picLoading
        '
        Me.picLoading.Image = CType(resources.GetObject("picLoading.Image"), System.Drawing.Image)
        Me.picLoading.Location = New System.Drawing.Point(314, 170)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(18, 19)
        Me.picLoading.TabIndex = 8
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'lblInfoLabel
        '
        Me.lblInfoLabel.AutoSize = True
        Me.lblInfoLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblInfoLabel.ForeColor = System.Drawing.Color.Red
        Me.lblInfoLabel.Location = New System.Drawing.Point(48, 131)
        Me.lblInfoLabel.Name = "lblInfoLabel"
        Me.lblInfoLabel.Size = New System.Drawing.Size(74, 15)
        Me.lblInfoLabel.TabIndex = 9
        Me.lblInfoLabel.Text = "Login failed."
        Me.lblInfoLabel.Visible = False
        '
        'linkForgot
        '
        Me.linkForgot.AutoSize = True
        Me.linkForgot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkForgot.Location = New System.Drawing.Point(273, 130)
        Me.linkForgot.Name = "linkForgot"
        Me.linkForgot.Size = New System.Drawing.Size(89, 14)
        Me.linkForgot.TabIndex = 4
        Me.linkForgot.TabStop = True
        Me.linkForgot.Text = "forgot password"
        '
        'txtUsername
        '
        Me.txtUsername.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        Me.txtUsername.ForeColor = System.Drawing.Color.Gray
        Me.txtUsername.Location = New System.Drawing.Point(48, 72)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.PlaceHolderText = "Username"
        Me.txtUsername.Size = New System.Drawing.Size(312, 24)
        Me.txtUsername.TabIndex = 2
        Me.txtUsername.TabStop = True
        Me.txtUsername.Text = "Username"
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel)
        Me.txtPassword.ForeColor = System.Drawing.Color.Gray
        Me.txtPassword.Location = New System.Drawing.Point(48, 102)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.PlaceHolderText = "Password"
        Me.txtPassword.Size = New System.Drawing.Size(312, 24)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.TabStop = True
        '
        'login
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(416, 212)
        Me.Controls.Add(Me.linkForgot)
        Me.Controls.Add(Me.lblInfoLabel)
        Me.Controls.Add(Me.picLoading)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.chkRememberMe)
        Me.Controls.Add(Me.lblLogin)
        Me.Controls.Add(Me.picLiveSymbol)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraraLia"
        Me.TopMost = True
        CType(Me.picLiveSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLogin As Label
    Friend WithEvents chkRememberMe As CheckBox
    Friend WithEvents btnLogin As Button
    Friend WithEvents picLiveSymbol As PictureBox
    Friend WithEvents txtPassword As PlaceHolderTextBox
    Friend WithEvents txtUsername As PlaceHolderTextBox
    Friend WithEvents picLoading As PictureBox
    Friend WithEvents lblInfoLabel As Label
    Friend WithEvents linkForgot As LinkLabel
End Class
