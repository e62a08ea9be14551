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
        Dim context As New ApplicationContext()
        Dim uiThread As New Thread(Sub()
                                       made = New Control()
                                       made.CreateControl()
                                       Dim handle = made.Handle
                                       ready.Set()
                                       Application.Run(context)
                                   End Sub)
        uiThread.IsBackground = True
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.Start()
        ready.WaitOne()
        ' The loop ends, forms left as they are, before the test domain is unloaded: an abort of the
        ' thread in the middle of a message now and then hung the unload.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                             made.Invoke(New MethodInvoker(AddressOf context.ExitThread))
                                                             uiThread.Join()
                                                         End Sub
        Return made
    End Function

    Public Shared Sub Run(ByVal action As Action)
        Dim failure As Exception = Nothing
        unanswered = Nothing
        marshal.Invoke(New MethodInvoker(Sub()
                                             Try
                                                 action()
                                             Catch ex As Exception
                                                 failure = ex
                                             End Try
                                         End Sub))
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
        If unanswered IsNot Nothing Then Throw New Exception("A window did not answer a click: " & unanswered)
    End Sub

    Private Shared unanswered As String

    ''' <summary>
    ''' Clicks a button of a modal dialog once it is up, from the dialog's own message loop, as a
    ''' user does: a window that does not answer is left with DialogResult Abort, and Run fails.
    ''' </summary>
    Public Shared Sub click_when_shown(ByVal button As Func(Of Button))
        Dim clicker As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler clicker.Tick, Sub()
                                     Dim target = button()
                                     If target IsNot Nothing AndAlso target.Visible AndAlso target.FindForm().Visible Then
                                         clicker.Stop()
                                         If target.CanSelect Then
                                             target.PerformClick()
                                         Else
                                             unanswered = target.Text
                                             target.FindForm().DialogResult = DialogResult.Abort
                                         End If
                                     End If
                                 End Sub
        clicker.Start()
    End Sub

    ''' <summary>
    ''' The question of the status window (Retry/Close, Yes/No) while it is asked.
    ''' </summary>
    Public Shared Function question() As frmActStat
        Return Application.OpenForms.OfType(Of frmActStat)().FirstOrDefault(Function(form) form.Modal)
    End Function

    ''' <summary>
    ''' Start-up, then Configure with no meter: the chosen type's default file, panels built.
    ''' </summary>
    Public Shared Sub configure_offline(ByVal typeIndex As Integer)
        IO.File.Delete(StartupFile("SVStartup.bin"))
        AppInit()
        set_cbo_index(MVStartup.cboMeterType, typeIndex)
        ComPortReady = False
        click(MVStartup.cmdConfig)
        frmActStat.action_stat_close()
    End Sub

    ''' <summary>
    ''' Raises a button's Click as a user's click does, also on a form that is not on screen
    ''' (PerformClick does nothing there).
    ''' </summary>
    Public Shared Sub click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Answers the next showing of a file dialog with a file name and its OK button, or with its
    ''' Cancel button when the name is Nothing.
    ''' </summary>
    Public Shared Sub answer_file_dialog(ByVal dialog As FileDialog, ByVal fileName As String)
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    Dim form As Form = field("form")
                                    If form IsNot Nothing AndAlso form.Visible Then
                                        answer.Stop()
                                        If fileName Is Nothing Then
                                            DirectCast(field("cancelButton"), Button).PerformClick()
                                            Exit Sub
                                        End If
                                        DirectCast(field("fileNameComboBox"), ComboBox).Text = fileName
                                        DirectCast(field("openSaveButton"), Button).PerformClick()
                                    End If
                                End Sub
        answer.Start()
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds or the time runs out.
    ''' </summary>
    Public Shared Function wait_for(ByVal condition As Func(Of Boolean), ByVal milliseconds As Integer) As Boolean
        Dim deadline = Date.Now.AddMilliseconds(milliseconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function

    Public Shared Function data_index(ByVal name As String) As Integer
        Return get_data_array_index(name)
    End Function

    ''' <summary>
    ''' Where the program looks for its files.
    ''' </summary>
    Public Shared ReadOnly Property StartupFile(ByVal name As String) As String
        Get
            Return IO.Path.Combine(Application.StartupPath, name)
        End Get
    End Property
End Class
