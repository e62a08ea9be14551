Namespace MeterView_Pro
''' <summary>
''' Status window. action_status shows a message without blocking; a time in 10 ms steps hides it
''' again, and a time of 0 keeps it until OK. close_retry and confirm_popup ask and wait.
''' </summary>
Public Class frmActStat

    Public Sub action_status(ByVal locMessage As String, ByVal locTime As Integer)
        lblStatus.Text = locMessage
        show_buttons(True, "", "")
        tmrStatusTime.Enabled = False
        If locTime > 0 Then
            tmrStatusTime.Interval = locTime * 10
            tmrStatusTime.Enabled = True
        End If
        If Not Visible Then Show()
        Refresh()
    End Sub

    Public Sub error_status(ByVal locMessage As String, ByVal locTime As Integer)
        action_status(locMessage, locTime)
    End Sub

    Public Sub action_stat_close()
        tmrStatusTime.Enabled = False
        Visible = False
    End Sub

    ''' <summary>
    ''' Asks Retry or Close and leaves the answer in ErrorAction.
    ''' </summary>
    Public Sub close_retry(ByVal locMessage As String)
        If ask(locMessage, "Retry", "Close", DialogResult.Retry) = DialogResult.Retry Then
            ErrorAction = ERROR_ACTION.EA_RETRY
        Else
            ErrorAction = ERROR_ACTION.EA_CLOSE
        End If
    End Sub

    ''' <summary>
    ''' Asks before resetting the meter to its factory defaults. On Yes the "Meter Defaults" command
    ''' goes to the meter, and the meter data is read again once the meter has restarted.
    ''' </summary>
    Public Sub confirm_popup(ByVal locMessage As String)
        Dim rslt As String

        If ask(locMessage, "Yes", "No", DialogResult.Yes) <> DialogResult.Yes Then Exit Sub
        ActiveData2(get_data_array_index("Meter Defaults")).StrValue = 65280
        rslt = MVStartup.send_command(1, "Meter Defaults")
        If rslt <> "Ok" Then
            action_status("Error - " & rslt, 0)
            Exit Sub
        End If
        MVPFactDefsCmd = True
        MVConfig.start_GPDelay(WF_METER_IN_RESET)
        MVConfig.butGetMeterData_Click(Me, EventArgs.Empty)
    End Sub

    Private Function ask(ByVal locMessage As String, ByVal yesText As String, ByVal noText As String, ByVal yesResult As DialogResult) As DialogResult
        action_stat_close()
        ' Asked in a window of its own: under Mono a form shown, hidden and then shown modal stays disabled.
        Using question As New frmActStat
            question.lblStatus.Text = locMessage
            question.show_buttons(False, yesText, noText)
            question.butYes.DialogResult = yesResult
            question.butNo.DialogResult = DialogResult.No
            Return question.ShowDialog()
        End Using
    End Function

    Private Sub show_buttons(ByVal okOnly As Boolean, ByVal yesText As String, ByVal noText As String)
        butOK.Visible = okOnly
        butYes.Visible = Not okOnly
        butNo.Visible = Not okOnly
        butYes.Text = yesText
        butNo.Text = noText
    End Sub

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOK.Click
        action_stat_close()
    End Sub

    Private Sub tmrStatusTime_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatusTime.Tick
        action_stat_close()
    End Sub

End Class
End Namespace
