' The start 008 lacked: the application framework shows frmBuildNetwork as the main form.
Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.VELVATEC.EVVALIN.NHDUtilities.NetworkBuilder.frmBuildNetwork
        End Sub
    End Class
End Namespace
