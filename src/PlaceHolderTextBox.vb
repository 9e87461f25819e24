Imports System.Drawing

Public Class PlaceHolderTextBox
    Inherits TextBox

    ''' <summary>
    ''' Starts True so the first focus clears the styling; it is reset each time placeholder text is
    ''' shown.
    ''' </summary>
    Private isPlaceHolder As Boolean = True
    Private _placeHolderText As String
    Public Property PlaceHolderText As String
        Get
            Return _placeHolderText
        End Get
        Set(ByVal value As String)
            _placeHolderText = value
            ' Setting the property shows the text at once only while the box is empty.
            setPlaceholder()
        End Set
    End Property

    Private Sub setPlaceholder()
        If (String.IsNullOrEmpty(Me.Text)) Then
            Me.Text = PlaceHolderText
            Me.ForeColor = Color.Gray
            ' Builds a new Font from the current one, changing only its style.
            Me.Font = New Font(Me.Font, FontStyle.Italic)
            isPlaceHolder = True
        End If
    End Sub

    Private Sub removePlaceHolder()
        If (isPlaceHolder) Then
            ' Text is cleared only if it still equals the placeholder, so typed text survives.
            If Me.Text = PlaceHolderText Then Me.Text = ""
            Me.ForeColor = System.Drawing.SystemColors.WindowText
            Me.Font = New Font(Me.Font, FontStyle.Regular)
            isPlaceHolder = False
        End If
    End Sub

    ''' <summary>
    ''' GotFocus hides the placeholder and LostFocus restores it for an empty box; the
    ''' event-signature overloads below forward to the parameterless versions.
    ''' </summary>
    Public Sub New()
        AddHandler GotFocus, AddressOf removePlaceHolder
        AddHandler LostFocus, AddressOf setPlaceholder
    End Sub

    Private Sub setPlaceholder(ByVal sender As Object, ByVal e As System.EventArgs)
        setPlaceholder()
    End Sub

    Private Sub removePlaceHolder(ByVal sender As Object, ByVal e As System.EventArgs)
        removePlaceHolder()
    End Sub
End Class
