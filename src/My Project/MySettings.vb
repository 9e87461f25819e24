Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Copies the saved settings into Main's globals (Login_Load calls it at start). Switches
        ''' become 0 / -1; remembered credentials are decrypted with the key "Alerter". Then, as
        ''' preferences_Load does, the voice object is made so voice alerts work at once.
        ''' </summary>
        Public Sub Load()
            Try
                gAutoOnline = CInt(onlineatstartup)
                gNewCallAlert = CInt(newcall)
                gNewVisitorAlert = CInt(newvisitor)
                gNewTicketAlert = CInt(newticket)
                gWaitingForResponseAlert = CInt(waitingforresponsealert)
                gLogOffOnLock = offlineonwindowslock
                gOpenDownloadFolder = opendownloadfolder
                iLogOFFTime = offlinewhenidle
                gSpeechSpeaker = speaker
                ' The property alerttype hides the enum's name here, hence Main.AlertType.
                gAlertType = CType(alerttype, Main.AlertType)
                gMainDomain = maindomain
                bRememberME = rememberme
                If rememberme Then
                    If emanr <> "" Then gUserName = DecryptText(emanr, "Alerter")
                    If ssap <> "" Then gPassword = DecryptText(ssap, "Alerter")
                End If
            Catch ex As Exception
                LogIT("MySettings.Load: " & ex.Message)
            End Try

            Try
                If oVoice Is Nothing Then oVoice = New SpeechLib.SpVoice
                bSpeechAvailable = oVoice.GetVoices("", "").Count > 0
            Catch ex As Exception
                bSpeechAvailable = False
                LogIT("MySettings.Load voices: " & ex.Message)
            End Try
        End Sub

    End Class
End Namespace
