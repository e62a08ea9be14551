Namespace MeterView_Pro
Module MVPrivLabel

    Sub write_desktop_icon()
        '*************************************************************************
        'NAME:          write_desktop_icon
        '
        'FUNCTION:      Create a shortcut on the users desktop for MeterView Pro
        '
        Dim lnk As IWshRuntimeLibrary.WshShortcut
        Dim iconpath As String
        Dim wsh As New IWshRuntimeLibrary.WshShell
        Dim desktopPath As String
        desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)

        ' CreateShortcut also opens an existing shortcut with this name, so running this again
        ' overwrites it; nothing is written to disk until Save is called.
        lnk = wsh.CreateShortcut(desktopPath & "\" & MVUtilities.MVPAppName & ".lnk")

        '
        ' Specify the target file path of the shortcut
        '
        lnk.TargetPath = Application.ExecutablePath

        '
        ' Specify the path to the icon that will appear
        '
        iconpath = Application.StartupPath & "\PrivateLabel\" & MVUtilities.IconFileName
        write_com_log_string("IconPath", iconpath)
        ' This path must match the one logged above.
        lnk.IconLocation = Application.StartupPath & "\PrivateLabel\" & MVUtilities.IconFileName
        '
        ' Save the shortcut information
        '
        lnk.Save()

    End Sub

End Module
End Namespace
