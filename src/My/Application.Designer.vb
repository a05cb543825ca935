Namespace My
    ''' <summary>
    ''' The start: the login dialog first; when it is cancelled the program ends, otherwise the MDI
    ''' main form opens.
    ''' </summary>
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Function OnStartup(ByVal eventArgs As Global.Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            Using dlg As New Global.User.dlgLogin
                If dlg.ShowDialog() <> Global.System.Windows.Forms.DialogResult.OK Then Return False
            End Using
            Return MyBase.OnStartup(eventArgs)
        End Function

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.User.frmMain
        End Sub
    End Class
End Namespace
