Imports ComFun
Imports ComFun.ModuleCommonFunction
Imports User
Imports User.BraviLin

' The program keeps its connection, user and message hook in shared state: tests run one by one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The jobs of the user rights administration, run as the program joins them, behind the login
' (the forms are opened directly, as the main form's menu does).
Public Class RightsJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Every text passed to the message hook while a test runs is appended here, so tests can
    ''' assert on the exact prompts and errors the program raised without any dialog appearing.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Each test gets a new instance, so the hook and the current user's flags are set again before
    ''' every test; the shared state they write is what the non-parallel setting above protects.
    ''' </summary>
    Public Sub New()
        ' The hook returns at once instead of showing a box. Example: style YesNo Or Question = 4
        ' + 32 = 36, and 36 And 4 = 4, so the answer is Yes. YesNoCancel = 3, and 3 And 4 = 0, so
        ' that style gets Ok, as do OkOnly and OkCancel.
        MessageHandler = Function(msg As String, style As MsgBoxStyle)
                             Messages.Add(msg)
                             Return If((style And MsgBoxStyle.YesNo) <> 0, MsgBoxResult.Yes, MsgBoxResult.Ok)
                         End Function
        ' Manager and CRM system are set on the shared current user; the tests that check which
        ' rights rows the grid shows depend on the CRM system being chosen here.
        CurUser.PropertyValue("IsManager") = True
        CurUser.PropertyValue("SystemID") = Enum_SystemID.ES_CRM
    End Sub

    ''' <summary>
    ''' Clears the hook and disposes every form a test left open, so one failing test does not leave
    ''' windows that a later WhenShown or ListForm would pick up.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MessageHandler = Nothing
        ' ToArray copies the list first, because disposing a form removes it from OpenForms, and
        ' changing that collection while enumerating it would throw.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Each test passes its own database name, so rows inserted by one test are not seen by
    ''' another. The inserts that follow rely on generated numbers such as group 1.
    ''' </summary>
    Private Shared Sub UseDatabase(ByVal name As String)
        CurDataParam.ConnectionString = TestSupport.SqlStandIn.ConnectionString(name, "src/Database")
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row of the first table. An empty result throws on
    ''' Rows(0), so a Scalar call inside an assertion also checks that the row exists.
    ''' </summary>
    Private Shared Function Scalar(ByVal sql As String) As Object
        Return GetDataSet(sql).Tables(0).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Calls a private instance method of a form by name. GetMethod returns Nothing for an unknown
    ''' name, which ends in a NullReferenceException. An exception thrown inside the method arrives
    ''' wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Sub Run(ByVal frm As Object, ByVal method As String, ByVal ParamArray args() As Object)
        frm.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, args)
    End Sub

    ''' <summary>Runs work on the first open form of type T once a modal loop shows it.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal work As Action(Of T))
        ' A modal form blocks the calling line in its own message loop, but a Windows Forms timer
        ' still ticks on the UI thread inside that loop. Polling every 50 ms therefore reaches the
        ' dialog, so WhenShown must be called before the action that opens it.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                ' OpenForms can list a form before it has been shown; waiting for
                                ' Visible avoids typing into a form whose load has not finished.
                                If f Is Nothing OrElse Not f.Visible Then Return
                                ' The timer is stopped before the work runs, so a later tick
                                ' cannot start the same work again while a button click inside it
                                ' is still running.
                                tm.Stop()
                                work(f)
                                ' Closing the form ends its modal loop, which lets the action that
                                ' opened it return to the test.
                                f.Close()
                            End Sub
        tm.Start()
    End Sub

    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Control
        ' Searches child containers too, so controls on tab pages and panels are found. It returns
        ' the first match, and a name that matches nothing throws on index 0.
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        ' Delegates to the control overload below, after finding the control by name on the form.
        Click(Field(f, name))
    End Sub

    ''' <summary>
    ''' OnClick is taken from Control, but Invoke still dispatches to any override in the actual
    ''' control class, so button-specific click handling runs.
    ''' </summary>
    Private Shared Sub Click(ByVal c As Control)
        ' raised as a click would, also on a tab page or drop-down that is not shown
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function ListForm(ByVal main As Form) As frmRecordListForm
        ' Takes the last list-form MDI child. The tests close each list before opening the next
        ' one, so the list just opened is the one returned.
        Return main.MdiChildren.OfType(Of frmRecordListForm)().Last()
    End Function

    ''' <summary>A tool of the list's toolbar, by its key.</summary>
    Private Shared Function Tool(ByVal lst As frmRecordListForm, ByVal key As String) As Infragistics.Win.UltraWinToolbars.ToolBase
        ' The toolbar manager sits in a private field of the list form, read by reflection.
        ' Assigning the resulting Object to the typed variable is a late-bound conversion.
        Dim menu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager = lst.GetType().GetField("_uMenu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lst)
        ' Looks up the toolbar tool by its key in the manager's tool collection.
        Return menu.Tools(key)
    End Function

    ''' <summary>The panel of the list's Find, Filter or Sort drop-down.</summary>
    Private Shared Function Popup(ByVal lst As frmRecordListForm, ByVal key As String) As Control
        ' DirectCast throws InvalidCastException if the key names a tool that is not a popup
        ' container; the returned panel holds the drop-down's own text box, combo and button.
        Return DirectCast(Tool(lst, key), Infragistics.Win.UltraWinToolbars.PopupControlContainerTool).Control
    End Function

    <Fact>
    Public Sub UserListPagesAddsModifiesAndDeletes()
        ' A new database for this test, so the counts below start from what this test inserts.
        UseDatabase("AppJobList")
        ' The logged-in user's number is kept here because the criteria check at the end of the
        ' test filters on it.
        CurDataParam.LoginUserNo = CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'Admin'"))
        ' The group inserted first in this database is expected to get number 1, which the user
        ' rows below use as UserGroup.
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        ' Three extra users make the list non-trivial, so the row-count comparisons below cover
        ' more than a single row.
        For i As Integer = 1 To 3
            ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('U" & i & "','',1,'',0,0,0)")
        Next
        Using main As New frmMain
            main.Show()
            Dim users As New clsUserEdit
            users.ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            ' Lets queued window messages run, so the list has filled its grid before rows are
            ' counted.
            Application.DoEvents()
            Dim n As Integer = CInt(Scalar("Select Count(*) From pbSysUsers"))
            ' Data rows are the grid's rows minus its fixed header rows. For example, with 4 users
            ' and one fixed row, Rows.Count is 5.
            Assert.Equal(n, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)

            ' add: the list's AddNew opens dlgUser, typed in and saved; the list shows the new row
            WhenShown(Of dlgUser)(Sub(d)
                                      ' a name that is taken is refused
                                      Field(d, "txtUserID").Text = "Admin"
                                      ' The handler records the refusal and returns Ok, so the
                                      ' dialog stays open and the same lambda can go on to enter a
                                      ' valid name.
                                      Click(d, "btnSave")
                                      Field(d, "txtUserID").Text = "Newcomer"
                                      ' Index 0 is the first entry of the group combo; the
                                      ' assertion below checks that it was saved as group 1.
                                      DirectCast(Field(d, "cmbGroup"), ComboBox).SelectedIndex = 0
                                      Click(d, "btnSave")
                                  End Sub)
            ' This runs the list's action as the toolbar would; the modal dialog it opens is
            ' served by the WhenShown set up just before.
            Run(lst, "DoAction", "AddNew")
            ' StartsWith is used so the check still holds if more text follows the name in the
            ' message.
            Assert.Contains(Messages, Function(m) m.StartsWith("用户名Admin已存在。"))
            Assert.Equal(n + 1, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            ' Counts only the row with both the new name and group 1, so a save with a wrong group
            ' would fail the test.
            Assert.Equal(1, CInt(Scalar("Select Count(*) From pbSysUsers Where UserID = 'Newcomer' And UserGroup = 1")))

            ' modify the new row
            lst.ListControl.Row = lst.ListControl.Rows.Count - 1
            ' The dialog must open on the row selected just above, which is the last row, the one
            ' just added.
            WhenShown(Of dlgUser)(Sub(d)
                                      Assert.Equal("Newcomer", Field(d, "txtUserID").Text)
                                      ' Only the CCID field is changed, so a matching value in the
                                      ' table shows that Modify saved the edited dialog.
                                      Field(d, "txtCCID").Text = "8001"
                                      Click(d, "btnSave")
                                  End Sub)
            ' Triggers Modify, which opens the dialog handled by the WhenShown just registered.
            Run(lst, "DoAction", "Modify")
            ' Reads back the one field the dialog edited.
            Assert.Equal("8001", CStr(Scalar("Select CCID From pbSysUsers Where UserID = 'Newcomer'")))

            ' delete it: asked, checked for use, gone from table and list, written to the diary
            Run(lst, "DoAction", "Delete")
            ' The delete confirmation is answered Yes by the handler, so the row is removed
            ' without any dialog.
            Assert.Equal(0, CInt(Scalar("Select Count(*) From pbSysUsers Where UserID = 'Newcomer'")))
            ' The list is back to its size before the add, so the deleted row has also left the
            ' grid.
            Assert.Equal(n, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            ' Exactly one diary row with the delete action exists, matching the single delete done
            ' here.
            Assert.Equal(1, CInt(Scalar("Select Count(*) From pbUserDaily Where Action = '删除'")))
            ' The list is closed and the main form disposed before the criteria check that follows
            ' the Using block.
            lst.Close()
        End Using
        ' the list's criteria are kept for the logged-in user
        Assert.Equal(1, CInt(Scalar("Select Count(*) From pbNewReportCriteria Where Title = 'M_User' And UserNo = " & CurDataParam.LoginUserNo)))
    End Sub

    ''' <summary>A user Clerk in a new group 1; returns his number.</summary>
    Private Shared Function AddClerk() As Integer
        ' AddClerk is called only at the start of a test's own database, so this group is expected
        ' to be number 1, which ShowRights hard-codes.
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('Clerk','',1,'',0,0,0)")
        ' The user's number is generated by the database and read back by ID.
        Return CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'Clerk'"))
    End Function

    ''' <summary>The rights form on a user of group 1, shown and loaded.</summary>
    Private Shared Function ShowRights(ByVal no As Integer) As frmUserRight
        ' Both numbers are set before Show, so the form's load sees the user and the group.
        Dim frm As New frmUserRight
        frm.UserNo = no
        frm.UserGroupNo = 1
        frm.Show()
        ' Lets the form finish loading its grids before callers search their rows.
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub RightsOfAUserAreSavedAndReloadedTheSame()
        UseDatabase("AppJobRights")
        ' Creates the user whose rights this test edits, saves and reloads.
        Dim no As Integer = AddClerk()
        Using frm As frmUserRight = ShowRights(no)
            Dim vsRight As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vsRight")
            Dim row As Integer = -1
            ' The grid rows carry the function title in UserData; the last row with the wanted
            ' title wins.
            For i As Integer = vsRight.Rows.Fixed To vsRight.Rows.Count - 1
                If CStr(vsRight.Rows(i).UserData) = "M_OrderList" Then row = i
            Next
            ' Fails both when no row matched, leaving -1, and when only a header row matched.
            Assert.True(row > 0)
            ' all rights of one function, and the view right of another taken away again
            vsRight.SetCellCheck(row, vsRight.Cols("AllRight").Index, C1.Win.C1FlexGrid.CheckEnum.TSChecked)
            ' Setting a check in code does not run the form's edit logic, so the handler is called
            ' directly with the same row and column a user edit would pass.
            Run(frm, "vsRight_AfterEdit", vsRight, New C1.Win.C1FlexGrid.RowColEventArgs(row, vsRight.Cols("AllRight").Index))
            vsRight.SetCellCheck(row, vsRight.Cols("UR_Delete").Index, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            ' With every right checked and Delete then cleared, the form should set the AllRight
            ' cell to the gray, part-checked state asserted next.
            Run(frm, "vsRight_AfterEdit", vsRight, New C1.Win.C1FlexGrid.RowColEventArgs(row, vsRight.Cols("UR_Delete").Index))
            Assert.Equal(C1.Win.C1FlexGrid.CheckEnum.TSGrayed, vsRight.GetCellCheck(row, vsRight.Cols("AllRight").Index))
            ' the view right's scope chosen three times: the last choice is kept
            vsRight.Row = row
            ' The View cell is made current because the scope buttons apply to the right in the
            ' current cell.
            vsRight.Col = vsRight.Cols("UR_View").Index
            ' Scopes are chosen in turn, same group, then all, then self; after reloading, only
            ' Self must be stored for View.
            For Each opt As String In {"optRightApplySameGroup", "optRightApplyAll", "optRightApplySelf"}
                DirectCast(Field(frm, opt), RadioButton).Checked = True
            Next
            ' a login host, a city, and a date limit
            Click(frm, "btnAddHostRow")
            Dim vsHost As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vsHost")
            vsHost.SetData(vsHost.Rows.Count - 1, 1, "PC-01")
            ' The edit handler is called directly so the form takes the typed value into its data.
            Run(frm, "vsHost_AfterEdit", vsHost, New C1.Win.C1FlexGrid.RowColEventArgs(vsHost.Rows.Count - 1, 1))
            Click(frm, "btnCAddRow")
            Dim vsCity As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vsCity")
            ' The city goes through the picker's after-edit handler, with both display text and
            ' value given.
            Run(frm, "vsCity_PSAfterEdit", vsCity, New ReportSetup.PSEditEventArgs(vsCity.Rows.Count - 1, 1, "上海", "上海"))
            DirectCast(Field(frm, "chkIsDateLimited"), CheckBox).Checked = False
            ' Saving is expected to report success through the message hook.
            frm.DoAction("AssignRight")
            Assert.Contains("授权成功。", Messages)
            ' the city changed and saved again: the row keeps its number and is not stored again
            Run(frm, "vsCity_PSAfterEdit", vsCity, New ReportSetup.PSEditEventArgs(vsCity.Rows.Count - 1, 1, "北京", "北京"))
            ' A second save after changing the city must update the existing row.
            frm.DoAction("AssignRight")
            ' Exactly one city row for the user means the second save did not add a copy.
            Assert.Equal(1, CInt(Scalar("Select Count(*) From pbUserRelativeToCity Where UserNo = " & no)))
        End Using

        ' A new rights object reads everything back from the database, so the checks below test
        ' what was stored, not the form's memory.
        Dim r As New clsUserRight
        Assert.True(r.FillUserRight(no))
        ' The right flags are combined with Or, and -1 is the department number used for the
        ' rights in these tests.
        Assert.True(r.HasRight(Enum_UserRight.UR_View Or Enum_UserRight.UR_Modify, "M_OrderList", -1))
        ' Delete was unchecked in the grid, so it must not survive the save.
        Assert.False(r.HasRight(Enum_UserRight.UR_Delete, "M_OrderList", -1))
        Dim scopes As clsFunRightApplys = r.FunRights.ItemByDept(-1, "M_OrderList").FunRightApplys
        ' Only one scope entry exists, the one set for View.
        Assert.Equal(1, scopes.Count)
        Assert.Equal(Enum_UserRightApply.URA_Self, scopes.Item(Enum_UserRight.UR_View).UserRightApply)
        ' Entry 1 is the first login host row saved for the user.
        Assert.Equal("PC-01", DirectCast(r.UserLoginHosts.ItemByEntry(1), clsUserLoginHost).HostName)
        ' The city is the second one entered, which the re-save kept in the same row.
        Assert.Equal("北京", DirectCast(r.UserRelativeToCitys.ItemByEntry(1), clsUserRelativeToCity).CityName)
        Assert.True(r.LoginDateTime.IsDateLimited)
    End Sub

    <Fact>
    Public Sub UnselectAllKeepsTheRightsThatTheGridDoesNotShow()
        UseDatabase("AppJobUnselect")
        ' A new user in group 1, as ShowRights expects.
        Dim no As Integer = AddClerk()
        ' the view right of a shown function and of a finance one that the CRM grid leaves out
        Dim r As New clsUserRight
        Assert.True(r.FillUserRight(no))
        ' M_Customer is given a right here directly in code, because the grid of the CRM system
        ' chosen in the constructor has no row for it.
        For Each title As String In {"M_OrderList", "M_Customer"}
            r.FunRights.Add(New clsFunRight With {.FunTitle = title, .DeptNo = -1, .RightData = Enum_UserRight.UR_View})
        Next
        ' Saved through the rights class, so the form loads these rights from the database.
        Assert.True(r.SaveUserRight())
        Using frm As frmUserRight = ShowRights(no)
            ' Unselect-all and save act only through the grid, so the test checks that a right
            ' without a grid row is kept.
            frm.DoAction("UnSelectAll")
            frm.DoAction("AssignRight")
        End Using
        ' The same object is filled again from the database, replacing what it held before the
        ' form saved.
        Assert.True(r.FillUserRight(no))
        Assert.False(r.HasRight(Enum_UserRight.UR_View, "M_OrderList", -1))
        Assert.True(r.HasRight(Enum_UserRight.UR_View, "M_Customer", -1))
    End Sub

    <Fact>
    Public Sub SaleAreaRowLosesItsAreaWhenItsCityChanges()
        UseDatabase("AppJobSaleArea")
        ' A new user in group 1, as ShowRights expects.
        Dim no As Integer = AddClerk()
        Using frm As frmUserRight = ShowRights(no)
            ' Adds a sale-area row; its column 1 holds the city and column 2 the area.
            Click(frm, "btnSAAddRow")
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vsSaleArea")
            Dim row As Integer = vs.Rows.Count - 1
            ' 北京 and its area 海淀, then the city changed to 上海
            Run(frm, "vsSaleArea_PSAfterEdit", vs, New ReportSetup.PSEditEventArgs(row, 1, "北京", "北京"))
            Run(frm, "vsSaleArea_PSAfterEdit", vs, New ReportSetup.PSEditEventArgs(row, 2, "海淀", "1"))
            Run(frm, "vsSaleArea_PSAfterEdit", vs, New ReportSetup.PSEditEventArgs(row, 1, "上海", "上海"))
            ' Changing the city must empty the area cell, because the old area does not belong to
            ' the new city.
            Assert.Equal("", CStr(vs.GetData(row, 2)))
            frm.DoAction("AssignRight")
        End Using
        ' The query throws if the row is missing, so it checks that the row was saved with the new
        ' city and that its area number is stored as 0.
        Assert.Equal(0, CInt(Scalar("Select AreaNo From pbUserRelativeToSaleArea Where UserNo = " & no & " And CityNo = 2")))
    End Sub

    <Fact>
    Public Sub RoleIsAddedWithItsDetailsFromTheRoleList()
        UseDatabase("AppJobRole")
        ' The role list is shown as an MDI child of the main form, which ListForm finds.
        Using main As New frmMain
            main.Show()
            Dim roles As New clsRoleEdit
            roles.ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            ' The dialog is filled while it is modal inside AddNew below.
            WhenShown(Of dlgRole)(Sub(d)
                                      Field(d, "txtRoleID").Text = "R01"
                                      Field(d, "txtRoleName").Text = "订单审核"
                                      Dim vs As DataGridView = Field(d, "vsDetail")
                                      ' A detail row is added before its cells are written; column
                                      ' 0 holds the note type and column 1 the city.
                                      Click(d, "btnAddDetail")
                                      vs.Rows(0).Cells(0).Value = "订单"
                                      vs.Rows(0).Cells(1).Value = "上海"
                                      ' The second detail gets no city, which must come back as
                                      ' city number 0.
                                      Click(d, "btnAddDetail")
                                      vs.Rows(1).Cells(0).Value = "合同"
                                      Click(d, "btnSave")
                                  End Sub)
            Run(lst, "DoAction", "AddNew")
            ' The database starts with no role, so one data row means the list shows the saved
            ' role.
            Assert.Equal(1, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            lst.Close()
        End Using
        Dim roleNo As Integer = CInt(Scalar("Select RoleNo From pbRole Where RoleID = 'R01'"))
        ' The record is late bound through Object, so FillValue and the properties below are
        ' resolved at run time.
        Dim role As Object = New clsRoleEdit().GetNewNote()
        Assert.True(role.FillValue(roleNo))
        Assert.Equal("订单审核", role.RoleName)
        ' Both detail rows typed in the dialog were stored.
        Assert.Equal(2, role.Details.Count)
        Dim first As clsRoleDetail = role.Details.ItemByEntry(1)
        Assert.Equal("订单", first.NoteTypeName)
        Assert.Equal("上海", first.CityName)
        ' The detail saved without a city has CityNo 0.
        Assert.Equal(0, CType(role.Details.ItemByEntry(2), clsRoleDetail).CityNo)
    End Sub

    <Fact>
    Public Sub RoleDetailRemovedAndAddedAgainIsSaved()
        UseDatabase("AppJobRoleDetail")
        ' One role and one detail inserted directly, which Modify loads into the dialog.
        ExecuteCommand("Insert Into pbRole(RoleID,RoleName,Remark,IsStopped) Values('R01','甲','',0)")
        ExecuteCommand("Insert Into pbRoleDetail(RoleNo,EntryNo,NoteTypeNo,CityNo) Values(1,1,1,2)")
        Using main As New frmMain
            main.Show()
            Call New clsRoleEdit().ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            ' Selects the first data row, the only role, for Modify.
            lst.ListControl.Row = lst.ListControl.Rows.Fixed
            ' the row taken out and typed in again the same: no duplicate of a deleted row
            WhenShown(Of dlgRole)(Sub(d)
                                      Dim vs As DataGridView = Field(d, "vsDetail")
                                      ' The current cell decides which detail row Remove takes
                                      ' out.
                                      vs.CurrentCell = vs.Rows(0).Cells(0)
                                      Click(d, "btnRemoveDetail")
                                      Click(d, "btnAddDetail")
                                      vs.Rows(0).Cells(0).Value = "订单"
                                      vs.Rows(0).Cells(1).Value = "上海"
                                      Click(d, "btnSave")
                                  End Sub)
            Run(lst, "DoAction", "Modify")
            lst.Close()
        End Using
        ' The only message is the save success, so neither an error nor a duplicate warning was
        ' raised.
        Assert.Equal(New String() {"保存成功。"}, Messages.ToArray())
        ' Exactly one detail with the same note type and city remains after removing and adding it
        ' again.
        Assert.Equal(1, CInt(Scalar("Select Count(*) From pbRoleDetail Where RoleNo = 1 And NoteTypeNo = 1 And CityNo = 2")))
        ' The test takes DetailNo 1 to be the row inserted above; its absence shows the removed
        ' row was deleted and the typed row stored as a new one.
        Assert.Equal(0, CInt(Scalar("Select Count(*) From pbRoleDetail Where DetailNo = 1")))
    End Sub

    <Fact>
    Public Sub FindFromTheBeginningSearchesEveryColumnAgain()
        UseDatabase("AppJobFind")
        ' U1's CCID 8001 is a value in a column after the user ID, which the first search must
        ' reach.
        ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('U1','',1,'8001',0,0,0)")
        Using main As New frmMain
            main.Show()
            Call New clsUserEdit().ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid = lst.ListControl
            ' the list's Find drop-down: a text typed in and 查找 clicked, a later column first
            Dim find As Control = Popup(lst, "Find")
            ' The searches are for a CCID, then a text no row has, then a user ID; the last must
            ' still find its match after the failed search.
            For Each text As String In {"8001", "Nobody", "Admin"}
                find.Controls.OfType(Of TextBox)().Single().Text = text
                Click(find.Controls.OfType(Of Button)().Single())
            Next
            ' The grid's current cell holds the value searched last.
            Assert.Equal("Admin", CStr(vs(vs.Row, vs.Col)))
            lst.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ListShowsAllRowsSortedAndSurvivesAMistypedFilter()
        UseDatabase("AppJobShowAll")
        ' B is inserted before A, so the expected order comes from the sort and not from the
        ' insert order.
        For Each id As String In {"B", "A"}
            ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('" & id & "','',1,'',0,0,0)")
        Next
        Using main As New frmMain
            main.Show()
            Call New clsUserEdit().ShowList()
            Dim lst As frmRecordListForm = ListForm(main)
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid = lst.ListControl
            ' every row on one page, sorted by the user ID from the Sort drop-down
            Dim paging As Infragistics.Win.UltraWinToolbars.ComboBoxTool = Tool(lst, "IsSplitPage")
            ' Index 0 is the choice that shows every row on one page; the action is run next
            ' because setting the index alone starts nothing.
            paging.SelectedIndex = 0
            Run(lst, "DoAction", "IsSplitPage")
            Dim sort As Control = Popup(lst, "Sort")
            ' The sort column is chosen by its item text, the table and field name.
            sort.Controls.OfType(Of ComboBox)().Single().SelectedItem = "pbSysUsers.UserID"
            Click(sort.Controls.OfType(Of Button)().Single())
            ' Range gives the data row indexes. For example, with 1 fixed row and Count 4 it
            ' yields rows 1, 2 and 3, whose column 1 must read A, Admin, B.
            Assert.Equal(New String() {"A", "Admin", "B"}, Enumerable.Range(vs.Rows.Fixed, vs.Rows.Count - vs.Rows.Fixed).Select(Function(r) CStr(vs(r, 1))).ToArray())
            Assert.Empty(Messages)
            ' An empty sort item clears the sort before paging is turned on again.
            sort.Controls.OfType(Of ComboBox)().Single().SelectedItem = ""
            Click(sort.Controls.OfType(Of Button)().Single())
            ' paged again, a filter typed wrong: the error is shown and the list is drawn again
            paging.SelectedIndex = 1
            Run(lst, "DoAction", "IsSplitPage")
            Dim filter As Control = Popup(lst, "Filter")
            ' An incomplete condition, so the filter query fails.
            filter.Controls.OfType(Of TextBox)().Single().Text = "UserID ="
            ' Earlier messages are cleared, so the check below sees only what the filter raised.
            Messages.Clear()
            Click(filter.Controls.OfType(Of Button)().Single())
            Assert.NotEmpty(Messages)
            ' The grid must be redrawing again after the failed filter.
            Assert.True(vs.Redraw)
            lst.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LoginTimeWindowPastMidnightAllowsTheHoursBeforeItsEnd()
        ' No database is used; the check works only on the login-time settings held in memory.
        Dim right As New clsUserRight
        right.LoginDateTime.IsTimeLimited = True
        ' every day from a minute after now across midnight to a minute from now
        For Each d As String In [Enum].GetNames(GetType(DayOfWeek))
            CallByName(right.LoginDateTime, d, CallType.Let, True)
            ' Begin is later than end, so the window wraps past midnight. Example: at 10:00, begin
            ' is 10:02 and end 10:01, and 10:00 lies in the part before the end.
            CallByName(right.LoginDateTime, d & "Begin", CallType.Let, Now.AddMinutes(2))
            CallByName(right.LoginDateTime, d & "End", CallType.Let, Now.AddMinutes(1))
        Next
        Assert.True(right.ValidLoginTime())
    End Sub

    ' An employee record of the program's own (Friend) class.
    Private Shared Function NewEmployee() As Object
        ' The class is Friend and cannot be named here, so it is created from its full name; an
        ' unknown name gives Nothing and then throws in CreateInstance.
        Return Activator.CreateInstance(GetType(clsUserEdit).Assembly.GetType("User.clsEmployee"))
    End Function

    <Fact>
    Public Sub EmployeeIsSavedWithAPhotoAndReadBack()
        UseDatabase("AppJobEmployee")
        ' The first department in this database is expected to be number 1, which the employee
        ' uses.
        ExecuteCommand("Insert Into pbDepartment(DepartmentID,DepartmentName) Values('D1','市场部')")
        Dim emp As Object = NewEmployee()
        emp.EmpID = "E001"
        emp.EmpName = "张三"
        emp.DepartmentNo = 1
        ' A 12 by 8 image with one red pixel, so size and pixel content can both be checked after
        ' the round trip.
        Dim photo As New Drawing.Bitmap(12, 8)
        photo.SetPixel(3, 2, Drawing.Color.Red)
        emp.EmpPhoto = photo
        ' The save must give the new employee a generated number.
        Assert.True(emp.Save(True))
        Assert.True(emp.EmpNo > 0)

        Dim back As Object = NewEmployee()
        Assert.True(back.FillValue(emp.EmpNo))
        ' The department name is not set on the new record; it is read back by number.
        Assert.Equal("市场部", CStr(back.PropertyValue("DepartmentName")))
        Dim img As Drawing.Bitmap = back.EmpPhoto
        Assert.Equal(New Drawing.Size(12, 8), img.Size)
        ' Colors are compared as ARGB values, because Color equality also compares names, and a
        ' pixel read back is not the named Red.
        Assert.Equal(Drawing.Color.Red.ToArgb(), img.GetPixel(3, 2).ToArgb())
        ' the same ID again is refused before anything is stored
        Dim twin As Object = NewEmployee()
        twin.EmpID = "E001"
        twin.EmpName = "李四"
        ' A second employee with the same ID must not be saved.
        Assert.False(twin.Save(True))
        ' One employee row proves the refused save stored nothing.
        Assert.Equal(1, CInt(Scalar("Select Count(*) From pbEmployee")))
    End Sub

    <Fact>
    Public Sub EachListActionWritesADiaryRowThatTheDiaryListShows()
        UseDatabase("AppJobDiary")
        ' The diary rows are written under the current user's number, which is set to Admin's
        ' here.
        CurUser.UserNo = CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'Admin'"))
        ' A list right on the diary function is added in memory, so the diary list may open.
        Dim seen As New clsFunRight
        seen.FunTitle = "M_UserDiary"
        seen.DeptNo = -1
        seen.RightData = Enum_UserRight.UR_ViewList
        CurUser.UserRight.FunRights.Add(seen)
        ' The right is removed in Finally, so the shared current user does not keep it for later
        ' tests even if an assertion fails.
        Try
            Using main As New frmMain
                main.Show()
                Call New clsRoleEdit().ShowList()
                Dim roles As frmRecordListForm = ListForm(main)
                ' With the fill on opening, this refresh makes two list rows in the diary.
                Run(roles, "DoAction", "Refresh")
                roles.Close()
                ' the list's fill on opening and its refresh
                Assert.Equal(2, CInt(Scalar("Select Count(*) From pbUserDaily Where Action = '刷新列表' And UserNo = " & CurUser.UserNo)))

                ' the diary list shows every row written before it filled
                Dim n As Integer = CInt(Scalar("Select Count(*) From pbUserDaily"))
                ' The diary list fills only after the rows counted above were written.
                Call New clsUserDiary().ShowList()
                Dim diary As frmRecordListForm = ListForm(main)
                ' An exact-type check: the diary has its own list form class.
                Assert.IsType(Of frmUserDiary)(diary)
                Dim vs As C1.Win.C1FlexGrid.C1FlexGrid = diary.ListControl
                ' The lower bound is the count taken before the diary opened; the upper bound is
                ' read afterwards, allowing for rows written while it filled.
                Assert.InRange(vs.Rows.Count - vs.Rows.Fixed, n, CInt(Scalar("Select Count(*) From pbUserDaily")))
                ' The first data row is expected to be Admin's list-refresh entry.
                Assert.Equal("Admin", CStr(vs(vs.Rows.Fixed, "UserID")))
                Assert.Equal("刷新列表", CStr(vs(vs.Rows.Fixed, "Action")))
                diary.Close()
            End Using
        Finally
            CurUser.UserRight.FunRights.Remove(seen)
        End Try
    End Sub

    <Fact>
    Public Sub LicensedHostListKeepsNoHostBeyondTheLicensedCount()
        UseDatabase("AppJobHosts")
        ' A host row already stored must also disappear on save when no host is licensed.
        ExecuteCommand("Insert Into pbAssignHost(EntryNo,ColName1,ColName2,LatestLoginTime) Values(1,'A','B','2020-01-01')")
        ' without a registration key no host is licensed: none is listed, none is kept on save
        Assert.Equal(0, clsUser.SpecialKey())
        ' The form is shown without a parent and filled through DoEvents.
        Using frm As New frmAssignHost
            frm.Show()
            Application.DoEvents()
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vs")
            ' No data rows, only the fixed ones, means no host is listed.
            Assert.Equal(vs.Rows.Fixed, vs.Rows.Count)
            Click(frm, "btnAddRow")
            vs.SetData(vs.Rows.Count - 1, 1, "PC-01")
            vs.SetData(vs.Rows.Count - 1, 2, "SERIAL")
            ' The typed host is not kept either, and the table ends empty.
            Click(frm, "btnSave")
            Assert.Equal(0, CInt(Scalar("Select Count(*) From pbAssignHost")))
            frm.Close()
        End Using
        ' Closing the form asks the exit question, which the handler answered.
        Assert.Contains("是否确认退出软件注册授权窗口？", Messages)
    End Sub

    <Fact>
    Public Sub BatchStatusChangeNeedsAStatusField()
        UseDatabase("AppJobBatch")
        Dim roles As New clsRoleEdit
        ' The handler answers Yes to the confirmation, so the job goes on to find that roles have
        ' no status field.
        roles.BatchCheck(1)
        ' Exactly these two messages, in this order: the confirmation, then the refusal.
        Assert.Equal(New String() {"系统正准备对显示列表中的单据进行批量修改状态，是否确认？", "该记录没有状态字段，不能进行批量审核。"}, Messages.ToArray())
    End Sub

    <Fact>
    Public Sub PastedRightsReplaceTheOtherUsersRowsAndLeaveTheCopiedOnes()
        UseDatabase("AppJobPaste")
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        ' User A will have a city row and user B a host row, so the paste replaces B's rows with
        ' A's.
        ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('A','',1,'',0,0,0)")
        ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values('B','',1,'',0,0,0)")
        Dim a As Integer = CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'A'"))
        Dim b As Integer = CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'B'"))
        ExecuteCommand("Insert Into pbUserRelativeToCity(UserNo,EntryNo,CityNo) Values(" & a & ",1,1)")
        ExecuteCommand("Insert Into pbUserLoginHost(UserNo,EntryNo,HostName) Values(" & b & ",1,'PC-B')")
        Using frm As frmUserRight = ShowRights(a)
            ' Copy takes the rights of A, who is shown in the form.
            frm.DoAction("Copy")
            ' Choosing B in the user combo comes before Paste, so the pasted rights belong to B.
            SetUComboListIndex(Field(frm, "ucmbUser"), b)
            frm.DoAction("Paste")
            ' Two rows, a header and A's one city, show the copied rows in the grid.
            Assert.Equal(2, DirectCast(Field(frm, "vsCity"), C1.Win.C1FlexGrid.C1FlexGrid).Rows.Count)
            frm.DoAction("AssignRight")
        End Using
        ' A keeps its own city row.
        Assert.Equal(1, CInt(Scalar("Select Count(*) From pbUserRelativeToCity Where UserNo = " & a)))
        Assert.Equal(1, CInt(Scalar("Select Count(*) From pbUserRelativeToCity Where UserNo = " & b)))
        ' B's host row is gone, because A had no host to paste.
        Assert.Equal(0, CInt(Scalar("Select Count(*) From pbUserLoginHost")))
    End Sub

    <Fact>
    Public Sub RoleIsPickedFromTheRoleListAsALookup()
        UseDatabase("AppJobLookup")
        ExecuteCommand("Insert Into pbRole(RoleID,RoleName,Remark,IsStopped) Values('R01','甲','',0)")
        ExecuteCommand("Insert Into pbRole(RoleID,RoleName,Remark,IsStopped) Values('R02','乙','',0)")
        ' the list opens on the row of the ID handed in
        WhenShown(Of frmRecordListForm)(Sub(f) Run(f, "DoAction", "OK"))
        Dim no As Integer = -1
        Dim id As String = "R02"
        ' The ID goes in as the row to open on; the number and ID come back as the choice.
        Call New clsRoleEdit().ShowList(no, id, False, True)
        Assert.Equal(CInt(Scalar("Select RoleNo From pbRole Where RoleID = 'R02'")), no)
        Assert.Equal("R02", id)
    End Sub

    <Fact>
    Public Sub GroupIsPickedFromTheSimpleList()
        UseDatabase("AppJobSimpleList")
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('财务部')")
        ' Selects the second group in the list box and confirms.
        WhenShown(Of frmSimpleList)(Sub(f)
                                        DirectCast(Field(f, "lst"), ListBox).SelectedIndex = 1
                                        Click(f, "btnOK")
                                    End Sub)
        Dim no As Integer = -1
        Call New clsUserGroup().ShowList(True, no)
        ' The second group inserted in this database is expected to be number 2.
        Assert.Equal(2, no)
    End Sub

    ''' <summary>Types text into the next input box and accepts it.</summary>
    Private Shared Sub Answer(ByVal text As String)
        ' Like WhenShown, it must be set up before the action that opens the input box, because
        ' that box is modal.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' Takes any modal form, not one of a given type, so no other modal
                                ' form may be open when it ticks.
                                Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal)
                                If f Is Nothing Then Return
                                tm.Stop()
                                f.Controls.OfType(Of TextBox)().Single().Text = text
                                ' Throws if the form has no accept button; clicking it takes the
                                ' typed text.
                                f.AcceptButton.PerformClick()
                            End Sub
        tm.Start()
    End Sub

    <Fact>
    Public Sub GroupIsAddedRenamedAndDeletedInTheUserListsTypeTree()
        UseDatabase("AppJobTypeTree")
        Using main As New frmMain
            main.Show()
            ' The arguments opening the list with its type tree are passed by position, leaving
            ' the first two at their defaults.
            Call New clsUserEdit().ShowList(, , True, False, True)
            Dim lst As frmRecordListForm = ListForm(main)
            ' Focus on the tree makes the following actions work on groups and not on users.
            lst.ActiveControl = lst.TypeControl
            ' the name is asked for with an input box
            Answer("财务部")
            Run(lst, "DoAction", "AddNew")
            Answer("财务科")
            Run(lst, "DoAction", "Modify")
            ' Val reads the leading number of the node key; a key with no leading digits gives 0.
            Dim no As Integer = CInt(Val(lst.TypeControl.ActiveNode.Key))
            Assert.Equal("财务科", lst.TypeControl.ActiveNode.Text)
            Assert.Equal("财务科", CStr(Scalar("Select GroupName From pbUserGroup Where GroupNo = " & no)))
            ' deleted: the row is gone and another node is active
            Run(lst, "DoAction", "Delete")
            Assert.Equal(0, CInt(Scalar("Select Count(*) From pbUserGroup Where GroupNo = " & no)))
            Assert.NotNull(lst.TypeControl.ActiveNode)
            lst.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EmployeeListOpensOnceTheManagerGrantsHimselfItsListRight()
        UseDatabase("AppJobEmpList")
        ' One employee, which the list shows once the right is granted.
        ExecuteCommand("Insert Into pbEmployee(EmpID,EmpName,IsMarried,bFired) Values('E001','张三',0,0)")
        ' a group of other users: the rights form must not fall back to it
        ExecuteCommand("Insert Into pbUserGroup(GroupName) Values('销售部')")
        ' The insert takes the newest group number from the table, so the user lands in the group
        ' just added without a fixed number.
        ExecuteCommand("Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Select 'Clerk','',Max(GroupNo),'',0,0,0 From pbUserGroup")
        ' The current user is filled from the database as Admin; the system is then set again for
        ' the CRM grid.
        CurUser.FillValue(CInt(Scalar("Select UserNo From pbSysUsers Where UserID = 'Admin'")))
        CurUser.PropertyValue("SystemID") = Enum_SystemID.ES_CRM
        ' A Friend class, created from its name and called late bound.
        Dim employees As Object = Activator.CreateInstance(GetType(clsUserEdit).Assembly.GetType("User.clsEmployeeEdit"))
        Using main As New frmMain
            main.Show()
            ' Without the list right, no list opens and a message is raised instead.
            employees.ShowList(-1, "", True, False, True)
            Assert.Empty(main.MdiChildren)
            Assert.Equal("您没有在职员维护中进行查看列表的权限。", Messages.Last())

            ' 授权 on Admin's row of the user list opens the rights form on Admin
            Call New clsUserEdit().ShowList()
            Dim users As frmRecordListForm = ListForm(main)
            ' Selects the list's first data row, the row whose user the rights form opens on.
            users.ListControl.Row = users.ListControl.Rows.Fixed
            ' The rights form opens modally from the user list's action below and is handled here.
            WhenShown(Of frmUserRight)(Sub(frm)
                                           Dim vsRight As C1.Win.C1FlexGrid.C1FlexGrid = Field(frm, "vsRight")
                                           Dim row As Integer = -1
                                           For i As Integer = vsRight.Rows.Fixed To vsRight.Rows.Count - 1
                                               ' The last grid row with the employee function's
                                               ' title is the one edited.
                                               If CStr(vsRight.Rows(i).UserData) = "M_Employee" Then row = i
                                           Next
                                           Dim col As Integer = vsRight.Cols("UR_ViewList").Index
                                           Dim args As New C1.Win.C1FlexGrid.RowColEventArgs(row, col)
                                           ' The before-edit handler must not cancel, so the cell
                                           ' is editable for this user.
                                           Run(frm, "vsRight_BeforeEdit", vsRight, args)
                                           Assert.False(args.Cancel)
                                           vsRight.SetCellCheck(row, col, C1.Win.C1FlexGrid.CheckEnum.Checked)
                                           ' The same row and column arguments are passed after
                                           ' the check is set.
                                           Run(frm, "vsRight_AfterEdit", vsRight, args)
                                           frm.DoAction("AssignRight")
                                       End Sub)
            ' Opens the rights form for the selected user, handled by the WhenShown above.
            Run(users, "DoAction", "AssignRight")
            users.Close()
            ' Opening the list again must now succeed with the granted right.
            employees.ShowList(-1, "", True, False, True)
            Dim lst As frmRecordListForm = ListForm(main)
            ' One data row, the employee inserted at the start.
            Assert.Equal(1, lst.ListControl.Rows.Count - lst.ListControl.Rows.Fixed)
            lst.Close()
        End Using
    End Sub

End Class
