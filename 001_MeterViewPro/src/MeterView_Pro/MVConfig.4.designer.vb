Namespace MeterView_Pro
Partial Class MVConfig
    Inherits System.Windows.Forms.Form

End Class
End Namespace
