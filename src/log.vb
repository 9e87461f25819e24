Imports System.IO

''' <summary>
''' Shows the program's log file (what LogIT and WebService.LogError wrote), newest lines at the
''' bottom.
''' </summary>
Public Class log

    Private Sub log_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If File.Exists(Main.LogFilePath) Then
                ' LogIT may append while this reads, so the file is opened shared.
                Using stream As New FileStream(Main.LogFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete),
                      reader As New StreamReader(stream)
                    ' A multiline TextBox breaks lines only at CR LF.
                    txtLog.Text = reader.ReadToEnd().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                End Using
                txtLog.SelectionStart = txtLog.TextLength
                txtLog.ScrollToCaret()
            Else
                txtLog.Text = "The log is empty: " & Main.LogFilePath & " does not exist yet."
            End If
        Catch ex As Exception
            txtLog.Text = "The log could not be read: " & ex.Message
            Main.LogIT(ex.ToString() & " | log.log_Load")
        End Try
    End Sub

End Class
