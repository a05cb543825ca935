Namespace User
''' <summary>
''' The MDI main form of the program and its status bar: the lists open as its children, and long
''' jobs show their progress here.
''' </summary>
Public Module ModuleMDIForm

    Public MDIForm As frmMain

    Public Sub SetStatusText(ByVal strText As String)
        If MDIForm Is Nothing Then Exit Sub
        MDIForm.lblStatus.Text = strText
        MDIForm.StatusBar.Refresh()
    End Sub

    Public Sub BeginProgress(ByVal lMax As Integer)
        If MDIForm Is Nothing Then Exit Sub
        MDIForm.pgbStatus.Maximum = Math.Max(lMax, 1)
        MDIForm.pgbStatus.Value = 0
        MDIForm.pgbStatus.Visible = True
    End Sub

    Public Sub UpdateProgress(ByVal lValue As Integer)
        If MDIForm Is Nothing Then Exit Sub
        MDIForm.pgbStatus.Value = Math.Max(0, Math.Min(lValue, MDIForm.pgbStatus.Maximum))
    End Sub

    Public Sub EndProgress()
        If MDIForm Is Nothing Then Exit Sub
        MDIForm.pgbStatus.Visible = False
    End Sub
End Module
End Namespace
