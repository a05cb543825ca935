Imports ComFun
Imports ComFun.ModuleCommonFunction
Imports User
Imports User.BraviLin

' The jobs of the user rights administration, run as the program joins them, behind the login
' (the forms are opened directly, as the main form's menu does).
Public Class RightsJobsTests
    Implements IDisposable

    Private ReadOnly Messages As New List(Of String)

    Public Sub New()
        MessageHandler = Function(msg As String, style As MsgBoxStyle)
                             Messages.Add(msg)
                             Return If((style And MsgBoxStyle.YesNo) <> 0, MsgBoxResult.Yes, MsgBoxResult.Ok)
                         End Function
        CurUser.PropertyValue("IsManager") = True
        CurUser.PropertyValue("SystemID") = Enum_SystemID.ES_CRM
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MessageHandler = Nothing
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub

    Private Shared Sub UseDatabase(ByVal name As String)
        CurDataParam.ConnectionString = TestSupport.SqlStandIn.ConnectionString(name, "src/Database")
    End Sub

    Private Shared Function Scalar(ByVal sql As String) As Object
        Return GetDataSet(sql).Tables(0).Rows(0)(0)
    End Function

    Private Shared Sub Run(ByVal frm As Object, ByVal method As String, ByVal ParamArray args() As Object)
        frm.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, args)
    End Sub

    ''' <summary>Runs work on the first open form of type T once a modal loop shows it.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal work As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing OrElse Not f.Visible Then Return
                                tm.Stop()
                                work(f)
                                f.Close()
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        DirectCast(Field(f, name), Button).PerformClick()
    End Sub

    Private Shared Function ListForm(ByVal main As Form) As frmRecordListForm
        Return main.MdiChildren.OfType(Of frmRecordListForm)().Last()
    End Function

    <Fact>
    Public Sub UserListPagesAddsModifiesAndDeletes()
        UseDatabase("AppJobList")
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        For i As Integer = 1 To 3
            ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('U" & i & "','',1,'',0,0,0)")
        Next
        Using main As New frmMain
            main.Show()
            Dim users As New clsUserEdit
            users.ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            Application.DoEvents()
            Dim n As Integer = CInt(Scalar("Select Count(*) From pbSysUsers"))
            Assert.Equal(n, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)

            ' add: the list's AddNew opens dlgUser, typed in and saved; the list shows the new row
            WhenShown(Of dlgUser)(Sub(d)
                                      Field(d, "txtUserID").Text = "Newcomer"
                                      DirectCast(Field(d, "cmbGroup"), ComboBox).SelectedIndex = 0
                                      Click(d, "btnSave")
                                  End Sub)
            Run(lst, "DoAction", "AddNew")
            Assert.Equal(n + 1, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            Assert.Equal(1, CInt(Scalar("Select Count(*) From pbSysUsers Where UserID = 'Newcomer' And UserGroup = 1")))

            ' modify the new row
            lst.ListControl.Row = lst.ListControl.Rows.Count - 1
            WhenShown(Of dlgUser)(Sub(d)
                                      Assert.Equal("Newcomer", Field(d, "txtUserID").Text)
                                      Field(d, "txtCCID").Text = "8001"
                                      Click(d, "btnSave")
                                  End Sub)
            Run(lst, "DoAction", "Modify")
            Assert.Equal("8001", CStr(Scalar("Select CCID From pbSysUsers Where UserID = 'Newcomer'")))

            ' delete it: asked, checked for use, gone from table and list, written to the diary
            Run(lst, "DoAction", "Delete")
            Assert.Equal(0, CInt(Scalar("Select Count(*) From pbSysUsers Where UserID = 'Newcomer'")))
            Assert.Equal(n, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            Assert.Equal(1, CInt(Scalar("Select Count(*) From pbUserDaily Where Action = '删除'")))
            lst.Close()
        End Using
    End Sub

End Class
