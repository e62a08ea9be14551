Namespace MeterView_Pro
''' <summary>
''' Asks for the meter password when PassWord1 to PassWord3 are set. A password equal to one of
''' them carries out the action waiting in SendDataPWFlag: 1 send all, 2 Manual, 3 Auto.
''' </summary>
Public Class MVPassword

    Private Sub MVPassword_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        txtPassword.Text = ""
        lblPWStatus.Text = ""
    End Sub

    Public Function password_matches(ByVal locPassword As String) As Boolean
        Dim dataIndex, y As Integer

        If Not IsNumeric(locPassword) Then Return False
        dataIndex = get_data_array_index("PassWord1")
        For y = 0 To 2
            If ActiveData2(dataIndex + y).StrValue <> "0" And CSng(ActiveData2(dataIndex + y).StrValue) = CSng(locPassword) Then Return True
        Next
        Return False
    End Function

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOK.Click
        If Not password_matches(txtPassword.Text) Then
            lblPWStatus.Text = "Incorrect password"
            MVConfig.txtConfigStatus.Text = "Incorrect password"
            Exit Sub
        End If
        Visible = False
        Select Case SendDataPWFlag
            Case 1
                MVConfig.send_all_data()
            Case 2
                MVConfig.force_manual()
            Case 3
                MVConfig.force_auto()
        End Select
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Visible = False
    End Sub

End Class
End Namespace
