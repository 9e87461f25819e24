''' <summary>
''' Edits the proxy that WebService's requests go through (gProxyIP1..4, gProxyPort,
''' gProxyDomain, gProxyUserName, gProxyPassword). An empty first IP part means no proxy.
''' </summary>
Public Class ProxySetup

    Private Sub ProxySetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtIP1.Text = gProxyIP1
        txtIP2.Text = gProxyIP2
        txtIP3.Text = gProxyIP3
        txtIP4.Text = gProxyIP4
        txtPort.Text = gProxyPort
        txtDomain.Text = gProxyDomain
        txtUserName.Text = gProxyUserName
        txtPassword.Text = gProxyPassword
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        gProxyIP1 = txtIP1.Text.Trim()
        gProxyIP2 = txtIP2.Text.Trim()
        gProxyIP3 = txtIP3.Text.Trim()
        gProxyIP4 = txtIP4.Text.Trim()
        gProxyPort = txtPort.Text.Trim()
        gProxyDomain = txtDomain.Text.Trim()
        gProxyUserName = txtUserName.Text.Trim()
        gProxyPassword = txtPassword.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
