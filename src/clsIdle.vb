''' <summary>
''' Measures how long the user has left the keyboard and mouse alone. There is no call into
''' user32 (it is not to be had under Mono): a message filter on the UI thread stamps the time of
''' every keyboard or mouse message that reaches a window of this program. The filter is
''' registered once, on the first use; that first use must be on the UI thread.
''' </summary>
Public Class clsIdle

    Private Shared ReadOnly _lock As New Object
    Private Shared _filter As InputFilter
    Private Shared _lastInput As DateTime = DateTime.UtcNow

    ''' <summary>
    ''' Seconds since the last keyboard or mouse input; before any input, since the first use.
    ''' </summary>
    Public Shared ReadOnly Property IdleTimeInSecs As Integer
        Get
            Start()
            Return CInt(Math.Floor((DateTime.UtcNow - _lastInput).TotalSeconds))
        End Get
    End Property

    ''' <summary>
    ''' Registers the input filter, once. Creating a clsIdle or reading IdleTimeInSecs does it too.
    ''' </summary>
    Public Shared Sub Start()
        SyncLock _lock
            If _filter IsNot Nothing Then Return
            _filter = New InputFilter
            _lastInput = DateTime.UtcNow
        End SyncLock
        Application.AddMessageFilter(_filter)
    End Sub

    Public Sub New()
        Start()
    End Sub

    ''' <summary>
    ''' Notes keyboard and mouse messages (client and non-client) and lets every message through.
    ''' </summary>
    Private Class InputFilter
        Implements IMessageFilter

        Private Const WM_NCMOUSEMOVE As Integer = &HA0
        Private Const WM_NCXBUTTONDBLCLK As Integer = &HAD
        Private Const WM_KEYFIRST As Integer = &H100
        Private Const WM_KEYLAST As Integer = &H109
        Private Const WM_MOUSEFIRST As Integer = &H200
        Private Const WM_MOUSELAST As Integer = &H20E

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If (m.Msg >= WM_KEYFIRST AndAlso m.Msg <= WM_KEYLAST) OrElse
               (m.Msg >= WM_MOUSEFIRST AndAlso m.Msg <= WM_MOUSELAST) OrElse
               (m.Msg >= WM_NCMOUSEMOVE AndAlso m.Msg <= WM_NCXBUTTONDBLCLK) Then
                _lastInput = DateTime.UtcNow
            End If
            Return False
        End Function
    End Class

End Class
