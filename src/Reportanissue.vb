''' <summary>
''' When the form loads, it points the embedded browser at the visitor ticket page under
''' Main.gMainDomain.
''' </summary>
Public Class Reportanissue
    Private Sub Reportanissue_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ticketBrowser.Navigate(Main.gMainDomain + "/evlatro/ticketsvisitor.aspx?lhnid=1&origin=WinApp", False)
    End Sub
End Class
