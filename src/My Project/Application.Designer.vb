' VB application framework: the standalone start opens frmComprobacionesCaja through its
' parameterless constructor.
Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ComprobacionesCaja.frmComprobacionesCaja
        End Sub
    End Class
End Namespace
