''' <summary>
''' Preferences dialog that fills its controls from global alert and presence settings on Load, and
''' on Ok copies the controls back into those globals and then into My.Settings, which it saves.
''' Load also lists the installed speech voices and sets bSpeechAvailable from whether any were
''' found. The voice picker is shown only for the Voice alert type, both at Load and whenever the
''' alert type changes. Ok hides the form, while Cancel closes it.
''' </summary>
Public Class preferences
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Close drops this instance and its edits, so the next show makes a new one and Load refills
        ' the controls from the globals.
        Me.Close()
    End Sub
    Private Sub cboAlertType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAlertType.SelectedIndexChanged
        ' AlertType follows the item order, but Load tests the item text instead, so both must
        ' change together if the items are reordered.
        If cboAlertType.SelectedIndex = AlertType.Voice Then
            lblVoice.Visible = True
            cboVOX.Visible = True
        Else
            lblVoice.Visible = False
            cboVOX.Visible = False
        End If
    End Sub
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try

            gAlertType = cboAlertType.SelectedIndex
            gAutoOnline = chkAutoOnline.Checked
            gNewCallAlert = chkCallNotification.Checked
            gNewVisitorAlert = chkNewVisitorAlert.Checked
            gLogOffOnLock = chkOfflineOnLock.Checked
            gNewTicketAlert = chkTicketEvents.Checked
            gWaitingForResponseAlert = chkWaitingForResponse.Checked
            ' The word "never" is stored as -1, the same value Load turns back into "never".
            iLogOFFTime = cmbLogOFFTime.Text.Replace("never", "-1")
            ' With no voices listed, nothing is selected and -1 is stored.
            gSpeechSpeaker = cboVOX.SelectedIndex
            gOpenDownloadFolder = chkOpenDownloadFolder.Checked

            ' The globals are already set, so the running program keeps the new values even if the
            ' write or Save below throws.
            My.Settings.alerttype = gAlertType
            My.Settings.onlineatstartup = gAutoOnline
            My.Settings.newcall = gNewCallAlert
            My.Settings.newvisitor = gNewVisitorAlert
            My.Settings.offlineonwindowslock = gLogOffOnLock
            My.Settings.newticket = gNewTicketAlert
            My.Settings.waitingforresponsealert = gWaitingForResponseAlert
            My.Settings.offlinewhenidle = iLogOFFTime
            My.Settings.speaker = gSpeechSpeaker
            My.Settings.opendownloadfolder = gOpenDownloadFolder

            My.Settings.Save()

        Catch ex As Exception
            MsgBox(ex.Message)

            Dim sSource As String = ex.Source.ToString & " | frmAlert.Ok_Click"
            WebService.LogError("Alerter", ex.ToString, ex.Message.ToString, sSource)
        Finally
            Me.Cursor = Cursors.Default
            ' Hide runs in Finally, so the form goes away whether or not saving succeeded, and
            ' unlike Cancel the instance is kept.
            Me.Hide()
        End Try
    End Sub

    Private Sub preferences_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Me.evlatroToolTip.SetToolTip(Me.chkNewVisitorAlert, "A notification triggered upon the arrival of a visitor " & vbCrLf & "who hasn’t visited your site in the last 24 hours")
            Me.evlatroToolTip.SetToolTip(Me.chkTicketEvents, "A notification triggered upon the submission or  " & vbCrLf & "assignment of a new support ticket")
            Me.evlatroToolTip.SetToolTip(Me.lblIdleLogout, "If your computer keyboard and mouse are not used " & vbCrLf & "for the amount of minutes defined in this setting" & vbCrLf & "your status will be automatically set to [offline]")
            Me.evlatroToolTip.SetToolTip(Me.chkAutoOnline, "Automatically set your status to [Online] " & vbCrLf & "when Windows starts or unlocks")
            Me.evlatroToolTip.SetToolTip(Me.chkOfflineOnLock, "Automatically set your status to [Offline] when Windows locks")

            Call GetOSInfo()

            ' Without a speech engine the voice list stays empty, and the settings below are still
            ' filled in.
            Try
                ' The speech object is created once and reused on later loads.
                If oVoice Is Nothing Then
                    oVoice = New SpeechLib.SpVoice
                End If

                For Each speaker As SpeechLib.ISpeechObjectToken In oVoice.GetVoices("", "")
                    cboVOX.Items.Add(speaker.GetDescription(0))
                Next
            Catch ex As Exception
                LogIT("preferences_Load voices: " & ex.Message)
            End Try

            If cboVOX.Items.Count <= 0 Then
                bSpeechAvailable = False
            Else
                ' Preselecting the saved voice, else the first, gives Ok a valid speaker index even
                ' when the alert type is not Voice.
                cboVOX.SelectedIndex = If(gSpeechSpeaker > 0 AndAlso gSpeechSpeaker < cboVOX.Items.Count, gSpeechSpeaker, 0)
                bSpeechAvailable = True
            End If

            ' Setting SelectedIndex raises SelectedIndexChanged, which already toggles the voice
            ' controls. An index outside the list throws, jumps to the outer Catch and leaves the
            ' remaining controls unfilled.
            cboAlertType.SelectedIndex = gAlertType
            chkAutoOnline.Checked = gAutoOnline
            chkCallNotification.Checked = gNewCallAlert
            chkNewVisitorAlert.Checked = gNewVisitorAlert
            chkOfflineOnLock.Checked = gLogOffOnLock
            chkTicketEvents.Checked = gNewTicketAlert
            chkWaitingForResponse.Checked = gWaitingForResponseAlert
            ' A stored -1 shows as "never", and any other value shows as its number.
            cmbLogOFFTime.Text = IIf(iLogOFFTime = -1, "never", iLogOFFTime)
            chkOpenDownloadFolder.Checked = gOpenDownloadFolder

            If cboAlertType.SelectedItem.ToString = "Voice" Then
                lblVoice.Visible = True
                cboVOX.Visible = True
                cboVOX.SelectedIndex = gSpeechSpeaker
            Else
                lblVoice.Visible = False
                cboVOX.Visible = False
            End If
        Catch ex As Exception
            ' Errors are only logged, so the form still opens with whatever controls were filled
            ' before the failure.
            LogIT("preferences_Load: " & ex.Message)
        End Try
    End Sub

End Class
