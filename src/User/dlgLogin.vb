' Login dialog that checks locally stored software registration data before it authenticates a
' user and records the session. On load, the saved register name and serial number are read from
' the "PrintSoft" settings, stripped of their 【】 wrapper, converted with
' clsUser.ConvertSepcialString and shown, and the update-source options are restored. For any user
' ID other than Admin, OK first requires the shown values to match the saved ones. It then checks
' the password, password complexity and serial number through clsUser and CurUser, fills
' CurDataParam and saves the update settings. Saving writes the register values back in the
' wrapped form that loading expects.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ComFun.ModuleCommonFunction
Imports System.Management


Namespace User
Partial Public Class dlgLogin

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Record number looked up from the user ID, set only after the password check succeeds.
    ''' </summary>
    Public UserNo As Integer

    ''' <summary>
    ''' Because this is Overridable, a derived dialog can replace the OK logic. DialogResult becomes
    ''' OK only at the very end, so any failed check leaves the dialog open.
    ''' </summary>
    Protected Overridable Sub btnOKOnClick()
        Dim oUser As clsUser, blnInvalid As Boolean

        ' The comparison ignores case, so "admin" or "ADMIN" also skips the registration checks.
        If StrComp(Me.txtUserID.Text, "Admin", CompareMethod.Text) <> 0 Then
            blnInvalid = IsEmptyStr(Me.txtRegisterName.Text) Or IsEmptyStr(Me.lblSerialNo.Text)
            If blnInvalid Then
                Alert("软件可能还没有注册，请单击软件注册按钮，然后单击激活序列号按钮，告诉系统管理员该软件的序列号，然后再填入系统管理反馈给您的软件注册名称，并保存注册注册信息。")
                Exit Sub
            End If

            ' The stored values are read again with the same conversion used on load and kept in
            ' Tag to compare with the screen. An edit that has not been saved, or a newly
            ' generated serial number, makes them differ.
            Me.txtRegisterName.Tag = clsUser.ConvertSepcialString(GetProKeyValue("PrintSoft", "RegisterName", ""))
            Me.lblSerialNo.Tag = clsUser.ConvertSepcialString(GetProKeyValue("PrintSoft", "LocalSerialNo", ""))
            blnInvalid = (Me.txtRegisterName.Tag <> Me.txtRegisterName.Text) Or (Me.lblSerialNo.Tag <> Me.lblSerialNo.Text)
            If blnInvalid Then
                Alert("软件注册信息没有保存，请保存注册信息。")
                Exit Sub
            End If
        End If

        oUser = New clsUser()
        ' The user ID is trimmed but the password is not. On failure, focus goes back to the
        ' password box, whose GotFocus handler selects its text for retyping.
        blnInvalid = Not oUser.ValidPassword(Trim(Me.txtUserID.Text), Me.txtPassword.Text, False)

        If blnInvalid Then
            Me.txtPassword.Focus()
        Else
            Me.UserNo = oUser.GetRecNoFromID(Trim(Me.txtUserID.Text))

            CurUser.FillValue(Me.UserNo)
            ' A password that fails the complexity rule forces a change, and login goes on only if
            ' the new password passes the second check.
            If Not CurUser.ValidPasswordComplexity(CurUser.Password, True) Then
                CurUser.ChangPassword()
                If Not CurUser.ValidPasswordComplexity(CurUser.Password, False) Then Exit Sub
            End If

            ' CurDataParam is filled before the serial-number check, so these values stay set even
            ' when that check fails and the dialog stays open.
            CurDataParam.LoginUserNo = CurUser.UserNo
            CurDataParam.LoginUserID = CurUser.UserID
            CurDataParam.LoginPassword = CurUser.Password
            CurDataParam.SoftSerialNo = Me.lblSerialNo.Text
            CurDataParam.SoftRegisterName = Me.txtRegisterName.Text

            If Not CurUser.ValidSerialNo(True) Then Exit Sub

            ' The update-source choices are saved only after a successful login.
            WriteProKeyValue("PrintSoft", "IsUpdateByMainServer", OptMainServer.Checked)
            WriteProKeyValue("PrintSoft", "IsUpdateByLan", OptLan.Checked)
            WriteProKeyValue("PrintSoft", "LanUpdatePath", TrimB(Me.txtLanUpdatePath.Text))

            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        btnOKOnClick()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim blnEmpty As Boolean

        blnEmpty = IsEmptyStr(Me.txtRegisterName.Text)
        If blnEmpty Then
            Alert("请输入注册名称。")
            Exit Sub
        End If

        blnEmpty = IsEmptyStr(lblSerialNo.Text)
        If blnEmpty Then
            Alert("请单击激活序列号按钮，重新生成软件序列号。")
            Exit Sub
        End If

        ' Each value is wrapped in 【】 after ConvertSepcialString2, and dlgLogin_Load strips
        ' exactly one leading and one trailing bracket before converting back.
        WriteProKeyValue("PrintSoft", "RegisterName", "【" & clsUser.ConvertSepcialString2(Me.txtRegisterName.Text, False) & "】")
        WriteProKeyValue("PrintSoft", "LocalSerialNo", "【" & clsUser.ConvertSepcialString2(Me.lblSerialNo.Text, False) & "】")
    End Sub

    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' Toggles the dialog height between 226 and 360; any height other than 360 expands it to
        ' 360.
        If Me.Height = 360 Then
            Me.Height = 226
        Else
            Me.Height = 360
        End If
    End Sub

    Private Sub dlgLogin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
            ElseIf e.KeyCode = Keys.Escape Then
            End If
        Catch ex As Exception
            AlertError(ex)
        End Try
    End Sub

    Private Sub dlgLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strRegisterName As String, strSerialNo As String
        Dim blnIsUpdateByMainServer As Boolean, blnIsUpdateByLan As Boolean
        Dim strLanUpdatePath As String

        strRegisterName = GetProKeyValue("PrintSoft", "RegisterName", "")
        strSerialNo = GetProKeyValue("PrintSoft", "LocalSerialNo", "")
        If Not IsEmptyStr(strRegisterName) Then
            ' Example: a stored "【ABC】" has length 5, and Mid(…, 2, 3) gives "ABC". An unwrapped
            ' value passes through unchanged.
            If Microsoft.VisualBasic.Left(strRegisterName, 1) = "【" And Microsoft.VisualBasic.Right(strRegisterName, 1) = "】" Then
                strRegisterName = Mid(strRegisterName, 2, Len(strRegisterName) - 2)
            End If
        End If

        If Not IsEmptyStr(strSerialNo) Then
            If Microsoft.VisualBasic.Left(strSerialNo, 1) = "【" And Microsoft.VisualBasic.Right(strSerialNo, 1) = "】" Then
                strSerialNo = Mid(strSerialNo, 2, Len(strSerialNo) - 2)
            End If
        End If

        Me.txtRegisterName.Text = clsUser.ConvertSepcialString(strRegisterName)
        Me.lblSerialNo.Text = clsUser.ConvertSepcialString(strSerialNo)

        ' The defaults turn main-server updates on and LAN updates off, so a first run selects the
        ' main server.
        blnIsUpdateByMainServer = CBool(GetProKeyValue("PrintSoft", "IsUpdateByMainServer", CStr(True)))
        blnIsUpdateByLan = CBool(GetProKeyValue("PrintSoft", "IsUpdateByLan", CStr(False)))
        strLanUpdatePath = GetProKeyValue("PrintSoft", "LanUpdatePath", "")

        Me.OptMainServer.Checked = CBool(IIf(blnIsUpdateByMainServer, True, False))
        Me.OptLan.Checked = CBool(IIf(blnIsUpdateByLan, True, False))
        Me.txtLanUpdatePath.Enabled = CBool(IIf(blnIsUpdateByLan, True, False))

        Me.txtLanUpdatePath.Text = strLanUpdatePath

        Me.ActiveControl = Me.txtUserID
        ' Through these properties, Enter triggers btnOK and Escape triggers btnCancel.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Shared by both options: checking one clears the other and sets whether the LAN path box is
    ''' editable. Clearing the other option runs this handler again, but its inner If skips
    ''' unchecked options.
    ''' </summary>
    Private Sub OptLan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptMainServer.CheckedChanged, _
        OptLan.CheckedChanged

        Dim strName As String

        strName = sender.name

        If strName = OptLan.Name Then
            If OptLan.Checked Then
                OptMainServer.Checked = False
                Me.txtLanUpdatePath.Enabled = True
            End If
        ElseIf strName = OptMainServer.Name Then
            If OptMainServer.Checked Then
                OptLan.Checked = False
                Me.txtLanUpdatePath.Enabled = False
            End If
        End If
    End Sub

    Private Sub txtPassword_GotFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        With txtPassword
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub lblSerialNo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSerialNo.DoubleClick
        ' Passing True keeps the serial number on the clipboard after the application exits, so
        ' the user can paste it to the administrator.
        Clipboard.SetDataObject(Me.lblSerialNo.Text, True)
    End Sub

    Private Sub btnActivateSerialNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivateSerialNo.Click
        Dim oUser As New clsUser

        ' btnOKOnClick compares this value with the stored one, so a new serial number must be
        ' saved with btnSave before anyone other than Admin can log in.
        Me.lblSerialNo.Text = oUser.GetSerialNo
    End Sub
End Class
End Namespace
