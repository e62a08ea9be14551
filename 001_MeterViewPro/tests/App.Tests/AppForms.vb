''' <summary>
''' The program's default form instances, as its own code reaches them.
''' </summary>
Public Module AppForms
    ''' <summary>
    ''' Each property returns the default instance from My.MyProject.Forms, so a test that reaches
    ''' MVConfig or frmActStat here works on the same form object that MVUtilities_2 and frmActStat
    ''' use through these names, such as MVConfig.txtConfigStatus or frmActStat.action_status.
    ''' </summary>
    Public ReadOnly Property MVStartup As MVStartup
        Get
            Return My.MyProject.Forms.MVStartup
        End Get
    End Property
    Public ReadOnly Property MVConfig As MVConfig
        Get
            Return My.MyProject.Forms.MVConfig
        End Get
    End Property
    ''' <summary>
    ''' Status messages and the Retry/Close and Yes/No questions all go through this one instance.
    ''' </summary>
    Public ReadOnly Property frmActStat As frmActStat
        Get
            Return My.MyProject.Forms.frmActStat
        End Get
    End Property
    Public ReadOnly Property MVPassword As MVPassword
        Get
            Return My.MyProject.Forms.MVPassword
        End Get
    End Property
    Public ReadOnly Property SerialSupport As SerialSupport
        Get
            Return My.MyProject.Forms.SerialSupport
        End Get
    End Property
    Public ReadOnly Property MVMonitor As MVMonitor
        Get
            Return My.MyProject.Forms.MVMonitor
        End Get
    End Property
    Public ReadOnly Property MVCustomMon As MVCustomMon
        Get
            Return My.MyProject.Forms.MVCustomMon
        End Get
    End Property
End Module
