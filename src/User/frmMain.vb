Imports User.BraviLin

Namespace User
''' <summary>
''' The MDI main form (ModuleMDIForm.MDIForm): its menu opens the record lists and forms that no
''' other screen opens.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The shared ModuleMDIForm.MDIForm points to this form from the moment it loads until it
        ' closes.
        ModuleMDIForm.MDIForm = Me
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The reference is cleared only while it still points to this form, so a different form
        ' stored there is left in place.
        If ModuleMDIForm.MDIForm Is Me Then ModuleMDIForm.MDIForm = Nothing
    End Sub

    Private Sub mnuUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUser.Click
        ' Each click builds a new edit object. The user and employee lists pass the same ShowList
        ' arguments, while the role and diary lists differ from them only in the last one.
        Dim c As New clsUserEdit
        c.ShowList(, , True, False, True)
    End Sub

    Private Sub mnuUserGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUserGroup.Click
        Dim c As New clsUserGroup
        c.ShowList(False)
    End Sub

    Private Sub mnuRole_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRole.Click
        Dim c As New clsRoleEdit
        c.ShowList(, , True, False, False)
    End Sub

    Private Sub mnuEmployee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEmployee.Click
        Dim c As New clsEmployeeEdit
        c.ShowList(, , True, False, True)
    End Sub

    Private Sub mnuUserDiary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUserDiary.Click
        Dim c As New clsUserDiary
        c.ShowList(, , True, False, False)
    End Sub

    Private Sub mnuAssignHost_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAssignHost.Click
        Dim c As New clsUserEdit
        ' Host assignment goes through a new clsUserEdit's AssignHost rather than through a list.
        c.AssignHost()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Closing raises FormClosed, which clears the shared reference that was set on load.
        Me.Close()
    End Sub
End Class
End Namespace
