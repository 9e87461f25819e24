''' <summary>
''' About box that shows the product version when it loads. One link opens a browse window on the
''' home site, and the other shows the log form. Each link hides this form afterward.
''' </summary>
Public Class About

    Private Sub About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = "Version: " & Application.ProductVersion
    End Sub

    Private Sub linkHome_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkHome.LinkClicked
        Call WebService.LaunchBrowseWindow("http://www.draralia.net", "")
        Me.Hide()
    End Sub

    Private Sub linkLog_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkLog.LinkClicked
        My.Forms.log.Show()
        Me.Hide()
    End Sub
End Class
