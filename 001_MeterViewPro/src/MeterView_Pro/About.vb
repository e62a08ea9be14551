Namespace MeterView_Pro
''' <summary>
''' The application name, version and logo. OK hides it.
''' </summary>
Public Class About

    Private Sub About_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        lblAppName.Text = MVPAppName
        lblVersion.Text = MVP_VERSION
        ' A missing logo leaves the picture empty.
        Try
            picLogo.ImageLocation = Application.StartupPath & LogoFileName
            picLogo.Load()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub butOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butOK.Click
        Visible = False
    End Sub

End Class
End Namespace
