<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reportanissue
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Reportanissue))
        ticketBrowser = New WebBrowser()
        SuspendLayout()
        ' 
        ' ticketBrowser
        ' 
        ticketBrowser.Dock = DockStyle.Fill
        ticketBrowser.Location = New Point(0, 0)
        ticketBrowser.MinimumSize = New Size(20, 20)
        ticketBrowser.Name = "ticketBrowser"
        ticketBrowser.Size = New Size(645, 636)
        ticketBrowser.TabIndex = 0
        ' 
        ' Reportanissue
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(645, 636)
        Controls.Add(ticketBrowser)
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Name = "Reportanissue"
        StartPosition = FormStartPosition.CenterParent
        Text = "Report an issue"
        TopMost = True
        ResumeLayout(False)
    End Sub

    Friend WithEvents ticketBrowser As WebBrowser
End Class
