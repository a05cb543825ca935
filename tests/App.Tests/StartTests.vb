Imports ComFun
Imports ComFun.ModuleCommonFunction
Imports User

' The start: the login dialog and its licence check, and the MDI main form behind it.
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Every message passed to MessageHandler during a test lands here; xUnit builds a new instance
    ''' for each test, so the counts asserted below start from zero.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)

    ''' <summary>dlgLogin with its OK step reachable from the test.</summary>
    Private Class LoginDialog
        Inherits dlgLogin
        Public Sub ClickOK()
            btnOKOnClick()
        End Sub
        ''' <summary>
        ''' Searches nested controls by name; a missing name makes the indexing throw rather than
        ''' silently skip.
        ''' </summary>
        Public Sub Type(ByVal name As String, ByVal text As String)
            Me.Controls.Find(name, True)(0).Text = text
        End Sub
    End Class

    Public Sub New()
        ' Messages are recorded and answered Ok, so no box blocks the test.
        MessageHandler = Function(msg As String, style As MsgBoxStyle)
                             Messages.Add(msg)
                             Return MsgBoxResult.Ok
                         End Function
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleared so later code cannot keep writing into this test's list.
        MessageHandler = Nothing
    End Sub

    <Fact>
    Public Sub LoginWithoutRegistrationIsRefusedWithTheProgramsMessage()
        Using dlg As New LoginDialog
            dlg.Type("txtUserID", "Clerk")
            dlg.Type("txtPassword", "secret")
            dlg.ClickOK()
            Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
        End Using
        Assert.Equal(1, Messages.Count)
        Assert.StartsWith("软件可能还没有注册", Messages(0))
    End Sub

    <Fact>
    Public Sub AdminWithTheRightPasswordIsStillRefusedByTheLicenceCheck()
        ' The user check then runs against this test database.
        CurDataParam.ConnectionString = TestSupport.SqlStandIn.ConnectionString("AppStartLogin", "src/Database")
        Using dlg As New LoginDialog
            dlg.Type("txtUserID", "Admin")
            dlg.Type("txtPassword", "wrong")
            dlg.ClickOK()
            ' A wrong password gives its message first and leaves the dialog open for a retry.
            Assert.Equal("用户名或密码错误，请重新输入。", Messages(0))
            dlg.Type("txtPassword", "admin")
            dlg.ClickOK()
            Assert.NotEqual(DialogResult.OK, dlg.DialogResult)
        End Using
        Assert.Equal(2, Messages.Count)
        ' The correct password passes the user check, so the second message comes from the licence
        ' check.
        Assert.Equal("软件没有注册或本机没有得到授权，请与系统管理员联系。", Messages(1))
        ' The user ID is stored even though the licence refused the login.
        Assert.Equal("Admin", CurDataParam.LoginUserID)
    End Sub

    <Fact>
    Public Sub MainFormOpensAsTheMdiParentWithItsMenu()
        Using f As New frmMain
            f.Show()
            ' Lets the form's load handlers run before the assertions.
            Application.DoEvents()
            Assert.Same(f, ModuleMDIForm.MDIForm)
            Assert.True(f.IsMdiContainer)
            Dim sys As ToolStripMenuItem = DirectCast(f.MainMenuStrip.Items(0), ToolStripMenuItem)
            Dim captions As New List(Of String)
            For Each it As ToolStripItem In sys.DropDownItems
                ' Only menu items are counted, so separators are skipped.
                If TypeOf it Is ToolStripMenuItem Then captions.Add(it.Text)
            Next
            Assert.Equal(New String() {"用户维护(&U)", "用户组(&G)", "角色维护(&R)", "职员维护(&E)", "用户日志(&D)", "软件注册授权(&H)", "退出(&X)"}, captions.ToArray())
            ModuleMDIForm.SetStatusText("正在进行批量审核")
            Assert.Equal("正在进行批量审核", f.Controls.OfType(Of StatusStrip)().Single().Items(0).Text)
            f.Close()
        End Using
        ' Closing the form clears the shared MDIForm reference.
        Assert.Null(ModuleMDIForm.MDIForm)
    End Sub
End Class
