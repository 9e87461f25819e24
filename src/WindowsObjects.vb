''' <summary>
''' Questions about the program's windows.
''' </summary>
Public Module WindowsObjects

    ''' <summary>
    ''' True when a form of this program is the active (foreground) window.
    ''' </summary>
    Public Function ApplicationIsActivated() As Boolean
        Return Form.ActiveForm IsNot Nothing
    End Function

End Module
