Imports CefSharp
Imports CefSharp.WinForms
Imports System.Net
Imports Newtonsoft

Public Class LoginResponse

    Public Status As String
    Public Reason As String
    Public RedirectTo As String
    ''' <summary>
    ''' Starts as an empty list, so AddCookie works on any new instance.
    ''' </summary>
    Public Cookies As New List(Of CefSharp.Cookie)

    Public Sub New()

    End Sub

    Public Sub New(status As String, reason As String)
        Me.Status = status
        Me.Reason = reason
    End Sub

    ''' <summary>
    ''' Copies the .NET cookie into a new CefSharp cookie so the signed-in session can carry over
    ''' into the embedded browser. A session cookie (no expiry, Date.MinValue) stays a session cookie.
    ''' </summary>
    Public Sub AddCookie(cookie As System.Net.Cookie)
        Dim c As New CefSharp.Cookie With {
            .Name = cookie.Name,
            .Value = cookie.Value,
            .Domain = cookie.Domain,
            .HttpOnly = cookie.HttpOnly,
            .Path = cookie.Path,
            .Expires = If(cookie.Expires = Date.MinValue, New Date?(), cookie.Expires)
        }
        Cookies.Add(c)
    End Sub

End Class
