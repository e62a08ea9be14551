' Stand-in for the Windows Script Host shortcut types (IWshRuntimeLibrary) that write_desktop_icon
' uses. No .lnk format here: Save writes the shortcut file at its path as plain text, one
' "Name=value" line for the target and the icon.
Namespace IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Public ReadOnly Property FullName As String
        Public Property TargetPath As String = ""
        Public Property IconLocation As String = ""

        Friend Sub New(ByVal PathLink As String)
            FullName = PathLink
        End Sub

        Public Sub Save()
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FullName.Replace("\"c, System.IO.Path.DirectorySeparatorChar)))
            System.IO.File.WriteAllLines(FullName, New String() {"[Shortcut]", "TargetPath=" & TargetPath, "IconLocation=" & IconLocation})
        End Sub
    End Class

End Namespace
