' Stand-in for the COM class registry behind Type.GetTypeFromProgID, which excel_out calls to see
' whether Excel is installed. Mono throws NotImplementedException ("Unmanaged activation is not
' supported") there; inside the program's namespace this class answers the same call by finding a
' class of the program with that ProgId attribute, as Mono's CreateObject does.
Namespace MeterView_Pro

    Friend NotInheritable Class Type

        Public Shared Function GetTypeFromProgID(ByVal progID As String, ByVal throwOnError As Boolean) As System.Type
            For Each candidate As System.Type In GetType(Type).Assembly.GetTypes()
                For Each attribute As System.Runtime.InteropServices.ProgIdAttribute In candidate.GetCustomAttributes(GetType(System.Runtime.InteropServices.ProgIdAttribute), False)
                    If attribute.Value = progID Then Return candidate
                Next
            Next
            If throwOnError Then Throw New System.TypeLoadException("No class is registered for " & progID)
            Return Nothing
        End Function

    End Class

End Namespace
