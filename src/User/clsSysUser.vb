Imports System.Data.SqlClient
Imports System.Management
Imports ComFun
Imports ComFun.ModuleCommonFunction

Namespace User
''' <summary>
''' The system user (pbSysUsers): login, password, rights and the software registration checks.
''' </summary>
Public Class clsUser
    Inherits BraviLin.clsBraviLin

    ''' <summary>
    ''' Each key registered here must match a pbSysUsers column name, because FillValue copies every
    ''' column of the row into the property of the same name. That is why the group is stored as
    ''' "UserGroup" even though the property is UserGroupNo. UserRight holds a clsUserRight object
    ''' rather than a column value, and FillValue fills it separately.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddProp("UserNo", 0)
        AddProp("UserID", "")
        AddProp("Password", "")
        AddProp("UserGroup", 0)
        AddProp("CCID", "")
        AddProp("IsStopped", False)
        AddProp("IsAllowRepeatLogin", False)
        AddProp("IsManager", False)
        AddProp("SystemID", Enum_SystemID.ES_AllSystem)
        AddProp("UserRight", New clsUserRight)
    End Sub

    ''' <summary>
    ''' Tells the base class which table this record lives in and which fields act as its number key
    ''' and its ID and name keys. The number key is the identity column UserNo, and UserID serves as
    ''' both the ID and the display name.
    ''' </summary>
    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbSysUsers"
        PropertyValue("RecNoFieldName") = "UserNo"
        PropertyValue("RecIDFieldName") = "UserID"
        PropertyValue("RecNameFieldName") = "UserID"
    End Sub

    ''' <summary>
    ''' The base class's generic record number is simply UserNo, so base code that sets RecNo also
    ''' changes the key that Save uses.
    ''' </summary>
    Public Overrides Property RecNo() As Integer
        Get
            Return UserNo
        End Get
        Set(ByVal value As Integer)
            UserNo = value
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal value As Integer)
            PropertyValue("UserNo") = value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return CStr(PropertyValue("UserID"))
        End Get
        Set(ByVal value As String)
            PropertyValue("UserID") = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return CStr(PropertyValue("Password"))
        End Get
        Set(ByVal value As String)
            PropertyValue("Password") = value
        End Set
    End Property
    Public Property UserGroupNo() As Integer
        Get
            Return CInt(PropertyValue("UserGroup"))
        End Get
        Set(ByVal value As Integer)
            PropertyValue("UserGroup") = value
        End Set
    End Property
    Public ReadOnly Property IsManager() As Boolean
        Get
            Return CBool(PropertyValue("IsManager"))
        End Get
    End Property
    Public ReadOnly Property IsStopped() As Boolean
        Get
            Return CBool(PropertyValue("IsStopped"))
        End Get
    End Property
    Public ReadOnly Property SystemID() As Enum_SystemID
        Get
            Return CType(PropertyValue("SystemID"), Enum_SystemID)
        End Get
    End Property
    Public ReadOnly Property UserRight() As clsUserRight
        Get
            Return DirectCast(PropertyValue("UserRight"), clsUserRight)
        End Get
    End Property

    ''' <summary>Loads the user and the user's rights.</summary>
    Public Overrides Function FillValue(ByVal RecNo As Integer) As Boolean
        ' RecNo is forced through CInt before it is concatenated, so only an integer can reach the
        ' SQL text. A missing row or an empty result returns False and leaves the current values
        ' untouched.
        Dim ds As DataSet = GetDataSet("Select * From pbSysUsers Where UserNo = " & CInt(RecNo))
        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False
        Dim r As DataRow = ds.Tables(0).Rows(0)
        For Each c As DataColumn In ds.Tables(0).Columns
            ' Each value goes through vDBNull with the column's own type before it is stored. Any
            ' column without a matching registered property is still written into the property bag
            ' by its column name.
            PropertyValue(c.ColumnName) = vDBNull(r(c), c.DataType)
        Next
        ' Rights are loaded after the columns, so they are keyed by the UserNo just read from the
        ' row.
        UserRight.FillUserRight(UserNo)
        ' The flag is cleared last, so a freshly loaded record does not count as edited.
        Modified = False
        Return True
    End Function

    Public Overrides Function ValidBeforeSave() As Boolean
        ClearValidInfo()
        If IsEmptyStr(UserID) Then AppendValidInfo("用户名不能为空。")
        ' The lookup gives the UserNo of any row that already has this UserID. For a new user
        ' (UserNo 0) whose name belongs to row 5, lSame is 5, which is not 0, so the name is
        ' rejected. When user 5 itself is re-saved, lSame equals UserNo and the save passes. A
        ' result of 0 is treated as no clash.
        Dim lSame As Integer = CInt(GetFieldValue("pbSysUsers", "UserNo", "UserID", UserID))
        If lSame <> 0 AndAlso lSame <> UserNo Then AppendValidInfo("用户名" & UserID & "已存在。")
        Return Not HasValidInfo()
    End Function

    Public Overrides Function Save(ByVal IsAddNew As Boolean) As Boolean
        If Not ValidBeforeSave() Then
            Alert(ValidInfo)
            Return False
        End If
        Dim cmd As New SqlCommand
        If IsAddNew Then
            ' In an insert, the new identity value is written back into the @UserNo parameter in
            ' the same batch.
            cmd.CommandText = "Insert Into pbSysUsers(UserID,Password,UserGroup,CCID,IsStopped,IsAllowRepeatLogin,IsManager) Values(@UserID,@Password,@UserGroup,@CCID,@IsStopped,@IsAllowRepeatLogin,@IsManager) Select @UserNo = @@Identity"
        Else
            cmd.CommandText = "Update pbSysUsers Set UserID=@UserID,Password=@Password,UserGroup=@UserGroup,CCID=@CCID,IsStopped=@IsStopped,IsAllowRepeatLogin=@IsAllowRepeatLogin,IsManager=@IsManager Where UserNo=@UserNo"
        End If
        With cmd.Parameters
            .AddWithValue("@UserID", UserID)
            .AddWithValue("@Password", Password)
            .AddWithValue("@UserGroup", UserGroupNo)
            .AddWithValue("@CCID", CStr(PropertyValue("CCID")))
            .AddWithValue("@IsStopped", IsStopped)
            .AddWithValue("@IsAllowRepeatLogin", CBool(PropertyValue("IsAllowRepeatLogin")))
            .AddWithValue("@IsManager", IsManager)
            ' @UserNo is added for both statements. In an update it is the Where key. In an insert
            ' it is the output slot for the new identity, which is why its direction is
            ' InputOutput.
            .Add("@UserNo", SqlDbType.Int).Value = UserNo
            .Item("@UserNo").Direction = ParameterDirection.InputOutput
        End With
        If Not ExecuteCommand(cmd, True) Then Return False
        ' After an insert this picks up the new identity. After an update the value comes back
        ' unchanged, so UserNo stays the same.
        UserNo = CInt(cmd.Parameters("@UserNo").Value)
        Modified = False
        Return True
    End Function

    ''' <summary>The right check of the logged-in user; rights not split by department are under −1.</summary>
    Public Function HasRight(ByVal eRight As Enum_UserRight, ByVal strTitle As String, Optional ByVal lDeptNo As Integer = -1, Optional ByVal bErrHint As Boolean = False) As Boolean
        ' Every check is delegated to the rights object loaded in FillValue. Without that load,
        ' the checks run against whatever that object holds.
        Return UserRight.HasRight(eRight, strTitle, lDeptNo, bErrHint)
    End Function

    ''' <summary>Whether the ID and password belong to a user who is not stopped.</summary>
    Public Function ValidPassword(ByVal strUserID As String, ByVal strPassword As String, ByVal bSilent As Boolean) As Boolean
        Try
            Using cn As SqlConnection = NewConnection()
                cn.Open()
                ' The ID is passed as a parameter, not concatenated into the SQL text.
                Dim cmd As New SqlCommand("Select Password, IsStopped From pbSysUsers Where UserID = @UserID", cn)
                cmd.Parameters.AddWithValue("@UserID", strUserID)
                Using r As SqlDataReader = cmd.ExecuteReader()
                    ' A missing user and a wrong password give the same message and the same
                    ' False. A NULL password goes through vDBNull before it is compared.
                    If Not r.Read() OrElse CStr(vDBNull(r("Password"), GetType(String))) <> strPassword Then
                        If Not bSilent Then Alert("用户名或密码错误，请重新输入。")
                        Return False
                    End If
                    ' The stopped flag is checked only after the password matches. A stopped user
                    ' with the right password still gets False.
                    If CBool(vDBNull(r("IsStopped"), GetType(Boolean))) Then
                        If Not bSilent Then Alert("该用户已被禁用。")
                        Return False
                    End If
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' Any database error counts as a failed login. It is reported only when the call is
            ' not silent.
            If Not bSilent Then AlertError(ex)
            Return False
        End Try
    End Function

    ''' <summary>A password may not be empty.</summary>
    Public Function ValidPasswordComplexity(ByVal strPassword As String, ByVal bHint As Boolean) As Boolean
        ' Emptiness is the only rule applied; the length and content of the password are not
        ' checked.
        If Not IsEmptyStr(strPassword) Then Return True
        If bHint Then Alert("密码不能为空，请修改密码。")
        Return False
    End Function

    ''' <summary>Asks for a new password twice and saves it.</summary>
    Public Sub ChangPassword()
        Dim p1 As String = InputText("请输入新密码：", "修改密码", "", 50)
        ' An empty first entry ends the change without saving anything.
        If p1 = "" Then Exit Sub
        If InputText("请再次输入新密码：", "修改密码", "", 50) <> p1 Then
            Alert("两次输入的密码不一致。")
            Exit Sub
        End If
        Dim cmd As New SqlCommand("Update pbSysUsers Set Password = @Password Where UserNo = @UserNo")
        cmd.Parameters.AddWithValue("@Password", p1)
        cmd.Parameters.AddWithValue("@UserNo", UserNo)
        ' The in-memory Password is updated only when the database update succeeds, so the object
        ' never claims a password the table does not hold.
        If ExecuteCommand(cmd, True) Then Password = p1
    End Sub

    ''' <summary>Fills a combo with the users of a group (all users when the group is 0).</summary>
    Public Sub FillList(ByVal ucmb As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal lDefaultUserNo As Integer, ByVal lGroupNo As Integer, ByVal bAddAll As Boolean)
        Dim sql As String = "Select UserNo, UserID From pbSysUsers"
        ' A group number of 0 or less lists every user.
        If lGroupNo > 0 Then sql &= " Where UserGroup = " & CInt(lGroupNo)
        Dim ds As DataSet = GetDataSet(sql & " Order By UserID")
        ucmb.Items.Clear()
        ' The "all" entry uses value 0 and is added before the data check, so it stays in the list
        ' even when the query returns nothing.
        If bAddAll Then ucmb.Items.Add(0, "<所有>")
        If ds Is Nothing Then Exit Sub
        For Each r As DataRow In ds.Tables(0).Rows
            ucmb.Items.Add(r("UserNo"), CStr(r("UserID")))
        Next
        SetUComboListIndex(ucmb, lDefaultUserNo)
    End Sub

    ''' <summary>This machine's serial: the machine id, or the BIOS serial where WMI answers.</summary>
    Public Function GetSerialNo() As String
        Try
            ' /etc/machine-id, when present, takes priority and is upper-cased. Otherwise the
            ' first BIOS row's serial is returned as is.
            If IO.File.Exists("/etc/machine-id") Then Return IO.File.ReadAllText("/etc/machine-id").Trim().ToUpperInvariant()
            Using s As New ManagementObjectSearcher("Select SerialNumber From Win32_BIOS")
                For Each o As ManagementObject In s.Get()
                    Return CStr(o("SerialNumber")).Trim()
                Next
            End Using
        Catch ex As Exception
        End Try
        ' No BIOS rows or any error, including WMI being unavailable, gives an empty serial.
        Return ""
    End Function

    ''' <summary>Number of licensed hosts carried by the registration key (PrintSoft/RegisterKey),
    ''' verified with the maker's key NgHdcKL; 0 without a key that verifies, and 0 while the
    ''' maker's key is not in the build (a trivial key such as 1 must not pass).</summary>
    Public Shared Function SpecialKey() As Integer
        Dim strKey As String = GetProKeyValue("PrintSoft", "RegisterKey", "")
        ' The key check stops at once when no key is stored or when NgHdcKL is not a non-empty hex
        ' string.
        If IsEmptyStr(strKey) OrElse Not Text.RegularExpressions.Regex.IsMatch(NgHdcKL, "^[0-9A-Fa-f]+$") Then Return 0
        Try
            ' The stored key is run through ArrMiMod together with "10001" and NgHdcKL, each given
            ' as an array of hex digits. The resulting digits are then read as one hex number. If
            ' ArrToHex gives "0A", the result is 10 hosts.
            Dim n() As Integer = ArrMiMod(HexToArr(strKey), HexToArr("10001"), HexToArr(NgHdcKL))
            Return CInt(Val("&H" & ArrToHex(n)))
        Catch ex As Exception
            ' A malformed key, or any error in the conversion, counts as no licence.
            Return 0
        End Try
    End Function

    ''' <summary>The licence check at login: this machine's register name and serial must be one of
    ''' the licensed hosts (the first SpecialKey entries of pbAssignHost).</summary>
    Public Function ValidSerialNo(ByVal bHint As Boolean) As Boolean
        Dim lCount As Integer = SpecialKey()
        If lCount > 0 Then
            ' With lCount 3, only rows with EntryNo 1 to 3 are considered. Other rows are ignored
            ' even if they match this machine.
            Dim ds As DataSet = GetDataSet("Select ColName1, ColName2 From pbAssignHost Where EntryNo <= " & lCount)
            If ds IsNot Nothing Then
                For Each r As DataRow In ds.Tables(0).Rows
                    ' Both stored columns are decoded before they are compared. The register name
                    ' and the serial must match on the same row, and the first such row returns
                    ' True.
                    If ConvertSepcialString(vDBNull(r("ColName1"), GetType(String))) = CurDataParam.SoftRegisterName AndAlso _
                       ConvertSepcialString(vDBNull(r("ColName2"), GetType(String))) = CurDataParam.SoftSerialNo Then Return True
                Next
            End If
        End If
        ' Reaching here covers both a key that does not verify and a machine that no licensed row
        ' matches.
        If bHint Then Alert("软件没有注册或本机没有得到授权，请与系统管理员联系。")
        Return False
    End Function

    ''' <summary>Reads a value stored by ConvertSepcialString2 (the 【】 wrapper is ignored).</summary>
    Public Shared Function ConvertSepcialString(ByVal s As String) As String
        If s Is Nothing Then Return ""
        ' TrimStart and TrimEnd strip any number of leading 【 and trailing 】, so both wrapped and
        ' bare values decode the same way.
        s = s.Trim().TrimStart("【"c).TrimEnd("】"c)
        If s = "" Then Return ""
        Try
            ' The decoding reverses the encoding. "Y2Jh" decodes to the bytes 63 62 61, which
            ' reverse to 61 62 63 and read as "abc".
            Dim b() As Byte = Convert.FromBase64String(s)
            Array.Reverse(b)
            Return Text.Encoding.UTF8.GetString(b)
        Catch ex As FormatException
            ' Text that is not valid Base64 reads as empty rather than raising an error.
            Return ""
        End Try
    End Function

    ''' <summary>Stores a value so that it is not plain text in the profile or the table.</summary>
    Public Shared Function ConvertSepcialString2(ByVal s As String, ByVal bReserved As Boolean) As String
        ' A Nothing input is stored as an empty string. The UTF-8 bytes are reversed before Base64
        ' encoding, so "abc" is stored as "Y2Jh", without the 【】 wrapper.
        Dim b() As Byte = Text.Encoding.UTF8.GetBytes(If(s, ""))
        Array.Reverse(b)
        Return Convert.ToBase64String(b)
    End Function
End Class
End Namespace
