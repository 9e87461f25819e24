' Stands in for SAPI's SpVoice (SpeechLib COM), which this system lacks: the voices are those of
' espeak-ng (`espeak-ng --voices`) and Speak runs espeak-ng with the chosen voice.
Namespace Global.SpeechLib

    ''' <summary>
    ''' One espeak-ng voice: GetDescription gives its name, Id its voice file (for -v).
    ''' </summary>
    Public Class SpObjectToken
        Implements ISpeechObjectToken

        Public ReadOnly Property Id As String
        Public ReadOnly Property Name As String

        Public Sub New(id As String, name As String)
            Me.Id = id
            Me.Name = name
        End Sub

        Public Function GetDescription(Optional Locale As Integer = 0) As String Implements ISpeechObjectToken.GetDescription
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' The voices in espeak-ng's order; Item(i) throws outside 0 to Count - 1.
    ''' </summary>
    Public Class SpObjectTokens
        Inherits List(Of ISpeechObjectToken)
    End Class

    Public Class SpVoice

        ''' <summary>Nothing speaks with espeak-ng's default voice.</summary>
        Public Property Voice As ISpeechObjectToken
        Private _streams As Integer

        ''' <summary>
        ''' Reads the columns Pty Language Age/Gender VoiceName File Other; the attribute filters
        ''' are not applied. Without espeak-ng there are no voices.
        ''' </summary>
        Public Function GetVoices(Optional RequiredAttributes As String = "", Optional OptionalAttributes As String = "") As SpObjectTokens
            Dim tokens As New SpObjectTokens
            Try
                Using p As Process = Process.Start(New ProcessStartInfo("espeak-ng", "--voices") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    For Each line In p.StandardOutput.ReadToEnd().Split(ControlChars.Lf).Skip(1)
                        Dim f = line.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
                        If f.Length >= 5 Then tokens.Add(New SpObjectToken(f(4), f(3).Replace("_", " ")))
                    Next
                    p.WaitForExit()
                End Using
            Catch ex As ComponentModel.Win32Exception
                DraraLia.Main.LogIT("SpVoice.GetVoices: espeak-ng not found: " & ex.Message)
            End Try
            Return tokens
        End Function

        ''' <summary>
        ''' Runs espeak-ng -v voice "text", waiting unless Flags has SVSFlagsAsync. Returns the stream
        ''' number, counting from 1 as SAPI does.
        ''' </summary>
        Public Function Speak(Text As String, Optional Flags As SpeechVoiceSpeakFlags = SpeechVoiceSpeakFlags.SVSFDefault) As Integer
            Dim token = TryCast(Voice, SpObjectToken)
            Dim args = If(token Is Nothing, "", "-v " & Quote(token.Id) & " ") & Quote(Text)
            Dim p As Process = Process.Start(New ProcessStartInfo("espeak-ng", args) With {.UseShellExecute = False})
            If (Flags And SpeechVoiceSpeakFlags.SVSFlagsAsync) = 0 Then
                p.WaitForExit()
                p.Dispose()
            End If
            _streams += 1
            Return _streams
        End Function

        Private Shared Function Quote(s As String) As String
            Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
        End Function
    End Class

End Namespace
