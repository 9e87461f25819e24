Imports System.ComponentModel
Imports System.IO
Imports System.Media
Imports System.Reflection

Namespace classes
Public Class Sound

  Private _oPlayer As SoundPlayer

  Public Sub New()
    InitializeSound()
  End Sub

  Private Sub InitializeSound()
    _oPlayer = New SoundPlayer
    ' Playback starts only from this handler, after the asynchronous load completes.
    AddHandler _oPlayer.LoadCompleted, AddressOf player_LoadCompleted
  End Sub

  Private Sub player_LoadCompleted(sender As Object, e As AsyncCompletedEventArgs)
    _oPlayer.Play()
  End Sub

  Public Sub PlayWaveResource(wav As String)
    Try
      Dim strResourceNameSpace As String = Assembly.GetExecutingAssembly().GetName().Name
      ' The resource name is the assembly name, a dot, then wav. For example, assembly "App" with
      ' "x.wav" gives "App.x.wav".
      Dim asmResources As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(strResourceNameSpace & "." & wav)
      ' An unknown name yields no stream, so nothing plays and nothing is logged.
      If asmResources Is Nothing Then
        Exit Sub
      End If
      _oPlayer.Stream = asmResources
      _oPlayer.LoadAsync()
    Catch ex As Exception
      ' Failures are logged through WebService instead of being rethrown.
      Dim msg As String = ex.Source.ToString & " | Sound.PlayWaveResource"
      Call WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, msg)
    End Try
  End Sub

End Class
End Namespace
