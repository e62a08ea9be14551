Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one long-lived UI thread with a message loop, as the program runs: its forms,
''' timers and DoEvents waits all belong to that thread.
''' </summary>
Public NotInheritable Class Ui
    Private Shared ReadOnly marshal As Control = start_ui_thread()

    Private Shared Function start_ui_thread() As Control
        Dim made As Control = Nothing
        Dim ready As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                       made = New Control()
                                       made.CreateControl()
                                       Dim handle = made.Handle
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.WaitOne()
        Return made
    End Function

    Public Shared Sub Run(ByVal action As Action)
        Dim failure As Exception = Nothing
        marshal.Invoke(New MethodInvoker(Sub()
                                             Try
                                                 action()
                                             Catch ex As Exception
                                                 failure = ex
                                             End Try
                                         End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ''' <summary>
    ''' Clicks a button of a modal dialog once it is up, from the dialog's own message loop.
    ''' </summary>
    Public Shared Sub click_when_shown(ByVal button As Func(Of Button))
        Dim clicker As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler clicker.Tick, Sub()
                                     If button().Visible AndAlso button().FindForm().Visible Then
                                         clicker.Stop()
                                         button().PerformClick()
                                     End If
                                 End Sub
        clicker.Start()
    End Sub

    ''' <summary>
    ''' Where the program looks for its files.
    ''' </summary>
    Public Shared ReadOnly Property StartupFile(ByVal name As String) As String
        Get
            Return IO.Path.Combine(Application.StartupPath, name)
        End Get
    End Property
End Class
