Namespace User
''' <summary>
''' The edit dialog of a system user (pbSysUsers): user name, password, group, call-centre number,
''' stopped, repeated login and manager flags.
''' </summary>
Public Class dlgUser
    Inherits dlgNoteBase

    Friend txtUserID As New TextBox
    Friend txtPassword As New TextBox
    Friend cmbGroup As New ComboBox
    Friend txtCCID As New TextBox
    Friend chkIsStopped As New CheckBox
    Friend chkIsAllowRepeatLogin As New CheckBox
    Friend chkIsManager As New CheckBox

    Public Sub New()
        MyBase.New()
        Me.Text = "用户"
        txtUserID.Name = "txtUserID"
        txtPassword.Name = "txtPassword"
        ' The password is masked on screen.
        txtPassword.PasswordChar = "*"c
        cmbGroup.Name = "cmbGroup"
        ' DropDownList limits the choice to the loaded groups.
        cmbGroup.DropDownStyle = ComboBoxStyle.DropDownList
        txtCCID.Name = "txtCCID"
        chkIsStopped.Name = "chkIsStopped"
        chkIsAllowRepeatLogin.Name = "chkIsAllowRepeatLogin"
        chkIsManager.Name = "chkIsManager"
        AddField("用户名：", txtUserID)
        AddField("密码：", txtPassword)
        AddField("用户组：", cmbGroup)
        AddField("呼叫工号：", txtCCID)
        AddField("禁用：", chkIsStopped)
        AddField("允许重复登录：", chkIsAllowRepeatLogin)
        AddField("系统管理员：", chkIsManager)
        ' FillList fills a ListBox, so a hidden one collects the groups, which are then copied
        ' into the combo. ShowNote and ReadNote expect these items to be clsUserGroup.
        Dim groups As New ListBox
        Call New clsUserGroup().FillList(groups)
        For Each g As Object In groups.Items
            cmbGroup.Items.Add(g)
        Next
    End Sub

    Protected Overrides ReadOnly Property Title() As String
        Get
            Return "M_User"
        End Get
    End Property

    Protected Overrides Function NewNote() As User.BraviLin.IPSNote
        Return New clsUser
    End Function

    ''' <summary>
    ''' Casts mNote. Always holds because NewNote returns a clsUser.
    ''' </summary>
    Private ReadOnly Property User() As clsUser
        Get
            Return DirectCast(mNote, clsUser)
        End Get
    End Property

    Protected Overrides Sub ShowNote()
        txtUserID.Text = User.UserID
        txtPassword.Text = User.Password
        ' Starting from -1 leaves the combo blank when no group matches. If several items match,
        ' the last one is selected.
        cmbGroup.SelectedIndex = -1
        For i As Integer = 0 To cmbGroup.Items.Count - 1
            If CType(cmbGroup.Items(i), clsUserGroup).TypeNo = User.UserGroupNo Then cmbGroup.SelectedIndex = i
        Next
        ' These values are read by property name from the record rather than through typed
        ' properties.
        txtCCID.Text = CStr(User.PropertyValue("CCID"))
        chkIsStopped.Checked = CBool(User.PropertyValue("IsStopped"))
        chkIsAllowRepeatLogin.Checked = CBool(User.PropertyValue("IsAllowRepeatLogin"))
        chkIsManager.Checked = User.IsManager
    End Sub

    Protected Overrides Sub ReadNote()
        User.UserID = txtUserID.Text
        User.Password = txtPassword.Text
        ' With no group chosen, the record keeps its previous group number.
        If cmbGroup.SelectedItem IsNot Nothing Then User.UserGroupNo = CType(cmbGroup.SelectedItem, clsUserGroup).TypeNo
        User.PropertyValue("CCID") = txtCCID.Text
        User.PropertyValue("IsStopped") = chkIsStopped.Checked
        User.PropertyValue("IsAllowRepeatLogin") = chkIsAllowRepeatLogin.Checked
        User.PropertyValue("IsManager") = chkIsManager.Checked
        ' The user list shows these under the columns' field and alias names.
        Dim sGroup As String = If(cmbGroup.SelectedItem Is Nothing, "", cmbGroup.Text)
        User.PropertyValue("UserGroupName") = sGroup
        User.PropertyValue("pbUserGroup.GroupName") = sGroup
        User.PropertyValue("pbSysUsers.UserID") = txtUserID.Text
        User.PropertyValue("pbSysUsers.CCID") = txtCCID.Text
        User.PropertyValue("pbSysUsers.IsStopped") = chkIsStopped.Checked
        User.PropertyValue("pbSysUsers.IsAllowRepeatLogin") = chkIsAllowRepeatLogin.Checked
    End Sub
End Class
End Namespace
