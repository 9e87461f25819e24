' Wraps Windows session notifications. Constructing an instance subscribes to the static
' SystemEvents.SessionSwitch event, and each switch is raised again as StateChanged. IsLocked
' checks the input desktop directly and does not depend on the events. Dispose removes the static
' subscription, which would otherwise keep the instance reachable. Errors in construction,
' forwarding and disposal are logged through DraraLia.WebService.LogError and are not thrown.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.Win32

Public Class WindowsSession
    Implements IDisposable

    ''' <summary>
    ''' These are desktop access rights. IsLocked combines them as 1 Or &amp;H80 = &amp;H81 (129),
    ''' which asks for read and write access.
    ''' </summary>
    Private Const _desktop_ReadObjects As Integer = 1
    Private Const _desktop_WriteObjects As Integer = &H80

    ''' <summary>
    ''' Set by Dispose(Boolean) so that a repeated call does not remove the handler again.
    ''' </summary>
    Private _disposed As Boolean

    Public Event StateChanged As EventHandler(Of SessionSwitchEventArgs)

    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Public Sub New()
        Try
            AddHandler SystemEvents.SessionSwitch, AddressOf SystemEvents_SessionSwitch
        Catch ex As Exception
            Dim strError As String = ex.Source.ToString() + " | windowsession.new"
            DraraLia.WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, strError)
        End Try
    End Sub

    Private Sub SystemEvents_SessionSwitch(ByVal sender As Object, ByVal e As SessionSwitchEventArgs)
        Try
            OnStateChanged(e)
        Catch ex As Exception
            Dim strError As String = ex.Source.ToString() + " | SystemEvents_SessionSwitch"
            DraraLia.WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, strError)
        End Try
    End Sub

    ''' <summary>
    ''' An exception from a subscriber stops the remaining handlers in the invocation list. It is
    ''' logged here, so it does not reach the SystemEvents caller.
    ''' </summary>
    Protected Overridable Sub OnStateChanged(ByVal e As SessionSwitchEventArgs)
        Try
            RaiseEvent StateChanged(Me, e)
        Catch ex As Exception
            Dim strError As String = ex.Source.ToString() + " | OnStateChanged"
            DraraLia.WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, strError)
        End Try
    End Sub

    ''' <summary>
    ''' OpenInputDesktop returns zero when the current input desktop cannot be opened with read and
    ''' write access, for example while the lock screen is showing. Any zero handle, whatever the
    ''' cause, is reported as locked.
    ''' </summary>
    Public Function IsLocked() As Boolean
        Dim hDesktop As IntPtr = IntPtr.Zero

        Try
            hDesktop = OpenInputDesktop(0, False, _desktop_WriteObjects Or _desktop_ReadObjects)
            Return hDesktop = IntPtr.Zero
        Finally
            If hDesktop <> IntPtr.Zero Then
                CloseDesktop(hDesktop)
            End If
        End Try
    End Function

    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception
            Dim strError As String = ex.Source.ToString() + " | Dispose"
            DraraLia.WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, strError)
        End Try
    End Sub

    <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Try
            'Check to see if Dispose has already been called
            If Not _disposed Then
                'Protect callers from accessing freed items
                If disposing Then
                    'Release managed resources
                    RemoveHandler SystemEvents.SessionSwitch, AddressOf SystemEvents_SessionSwitch
                End If
            End If
            _disposed = True
        Catch ex As Exception
            Dim strError As String = ex.Source.ToString() + " | Dispose1"
            DraraLia.WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, strError)
        End Try
    End Sub

    ''' <summary>
    ''' SetLastError keeps the Win32 error code available through Marshal.GetLastWin32Error, but
    ''' IsLocked only checks for a zero handle.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function OpenInputDesktop(ByVal dwFlags As Integer, ByVal fInherit As Boolean, ByVal dwDesiredAccess As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Shared Function CloseDesktop(ByVal hDesktop As IntPtr) As Boolean
    End Function
End Class
