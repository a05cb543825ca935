' Defines the user maintenance data classes. clsUserEdit describes the user list: its grid
' columns, the SQL that fills them, the group field and the factories for the note, group type,
' edit dialog and list form. Deleting a user runs a usage check first and writes a diary entry
' only when the base delete succeeds; opening the rights and host forms is limited to managers.
' clsUserDiary holds the log filters and builds its query from them. The remaining item classes
' keep their values in the base property bag, flag Modified only on a real change, and each has a
' collection whose NewItem creates that item type.
Option Explicit On 

Imports ComFun
Imports ReportSetup
Imports C1.Win.C1FlexGrid
Imports User.BraviLin
Imports User.UserDiary

Namespace User
''' <summary>
''' Edit class for users. The column keys set in InitialColumns match the bracketed aliases produced
''' by GetSelectString, so both must be changed together.
''' </summary>
<Serializable()> Public Class clsUserEdit
    Inherits clsBraviLinEdit

#Region "用户声明区域"
#Region "用户编辑函数与事件"

#End Region


#Region "自定义的用户函数"
    Public Overloads Function Check(ByVal RecNo As Integer, ByVal NewStatus As Integer, Optional ByVal lCheckerNo As Integer = -1) As Boolean
    End Function

    ' 自定义的删除,D_User
    Public Overrides Function Delete(ByVal RecNo As Integer) As Boolean
        ' Any result other than clsRecordIsNotUsed stops the delete. The function then ends
        ' without a Return and yields False, and no diary line is written.
        If RecordIsUsed("sppb_UserIsUsed", RecNo, True) <> Enum_RecordIsUsed.clsRecordIsNotUsed Then
            Exit Function
        Else
            ' The record's code is read before MyBase.Delete runs, so the diary text names the
            ' record that is being removed.
            Dim recID As String
            '取用户的代码
            recID = Me.GetNewNote.GetRecIDFromNo(RecNo)

            ' If the base delete fails, control falls through the empty Else and the function
            ' returns False, also without a diary entry.
            If MyBase.Delete(RecNo) Then
                ' The log is written only after a successful delete, with the record code appended
                ' to the success text.
                UserDiary.WriteDiary(Enum_SystemList.System, "M_User", "删除", "成功 单据ID：" & recID)
                Return True
            Else
            End If
        End If
    End Function
#End Region

#End Region

#Region "各数据类使用到的三个函数,基类均不赋可写值"
    ''' <summary>
    ''' Each column key is a table-qualified field name that matches an alias in GetSelectString,
    ''' and the last argument is a short field name. Columns 4 and 5 are Boolean and centred. Their
    ''' headers are passed as literal text, while the other headers go through Map_S_T.
    ''' </summary>
    Public Overrides Sub InitialColumns()
        mColumns = New clsColumns()
        Title = "M_User"
        ListFormCaption = "用户维护"
        With mColumns
            .Add(1, "pbSysUsers.UserID", Map_S_T("用户名"), 300, , , , , , , , , "UserID")
            .Add(2, "pbUserGroup.GroupName", Map_S_T("用户组"), 300, TextAlignEnum.LeftTop, , , , , , , , "UserGroupName")
            .Add(3, "pbSysUsers.CCID", Map_S_T("呼叫工号"), 300, , , , , , , , , "CCID")
            .Add(4, "pbSysUsers.IsStopped", "禁用", 100, TextAlignEnum.CenterCenter, Enum_ColDataType.Boolean, , , , , , , "IsStopped")
            .Add(5, "pbSysUsers.IsAllowRepeatLogin", "允许重复登录", 300, TextAlignEnum.CenterCenter, Enum_ColDataType.Boolean, , , , , , , "IsAllowRepeatLogin")
        End With
    End Sub

    ''' <summary>
    ''' RecNo comes first, from pbSysUsers.UserNo. The other aliases keep their table prefix inside
    ''' brackets, so a result column is named, for example, "pbSysUsers.UserID" and lines up with
    ''' the column key of the same name.
    ''' </summary>
    Public Overrides Function GetSelectString() As String
        Dim str As String
        str = "Select pbSysUsers.UserNo as [RecNo],"
        '以下列出在 Select 中输出的字段
        str = str & "pbSysUsers.UserID as [pbSysUsers.UserID],"
        str = str & "pbSysUsers.CCID as [pbSysUsers.CCID],"
        str = str & "pbSysUsers.IsStopped as [pbSysUsers.IsStopped],"
        str = str & "pbSysUsers.IsAllowRepeatLogin as [pbSysUsers.IsAllowRepeatLogin],"
        str = str & "pbUserGroup.GroupName As [pbUserGroup.GroupName] "

        ' With paging on (the constructor's default), the text reads "Select ... Into #Temp From
        ' ...". The Into clause has to sit between the select list and From, which is why it is
        ' added before the From part.
        If IsSplitPage Then str = str & "Into #Temp "

        ' The right join keeps every user row, including users whose group number has no match in
        ' pbUserGroup; for those users GroupName comes back null.
        str = str & "From pbUserGroup Right join pbSysUsers "
        ' "Where 1= 1" ends the text, so any condition appended later can start with "And" without
        ' checking whether a Where clause already exists.
        str = str & "on pbSysUsers.UserGroup = pbUserGroup.GroupNo Where 1= 1 "

        Return str
    End Function

    ''' <summary>
    ''' Names the field used to filter users by type. It pairs with GetNewNoteType, which returns
    ''' clsUserGroup keyed on GroupNo.
    ''' </summary>
    Public Overrides Function GetTypeNoFieldName() As String
        Return "pbSysUsers.UserGroup"
    End Function

    Public Overrides Function GetNewNote() As IPSNote
        Return New clsUser
    End Function

    Public Overrides Function GetNewNoteType() As IPSSimpleNote
        Return New clsUserGroup
    End Function

    Public Overrides Function GetNewNoteEditDlg() As IPSNoteDlg
        Return New dlgUser
    End Function

    Public Overrides Function GetNewRecordListForm() As IPSRecordListForm
        Return New frmRecordListForm
    End Function
#End Region

    ''' <summary>
    ''' The -1 defaults are passed to the form unchanged. Non-managers get only the alert. A later
    ''' comment there says that the group argument limits the form to that group's users.
    ''' </summary>
    Public Sub SetUserRight(Optional ByVal lUserNo As Integer = -1, Optional ByVal lUserGroupNo As Integer = -1, Optional ByVal IsMDIChild As Boolean = True)
        If Not CurUser.IsManager Then
            Alert("您不是系统管理员，不能设置用户权限。")
        Else
            '第二个参数指定只设置该用户组的用户，也不是只设置本用户的权限
            Dim frmuserRight As New frmUserRight
            frmuserRight.UserNo = lUserNo
            frmuserRight.UserGroupNo = lUserGroupNo

            ' As an MDI child the form is shown modeless, so this method returns at once and the
            ' current user's rights are not reloaded here.
            If IsMDIChild Then
                frmuserRight.MdiParent = MDIForm
                frmuserRight.Show()
            Else
                frmuserRight.ShowDialog()
                ' UserNo is read after the modal dialog has closed, so it holds whatever user the
                ' form ended on. The rights are reloaded only when that user is the one logged in.
                If frmuserRight.UserNo = CurUser.UserNo Then
                    '如果修改的是登陆用户权限，那么刷新
                    CurUser.UserRight.FillUserRight(CurUser.UserNo)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the host assignment form modally. It uses the same manager check and the same alert
    ''' text as SetUserRight.
    ''' </summary>
    Public Sub AssignHost()
        If Not CurUser.IsManager Then
            Alert("您不是系统管理员，不能设置用户权限。")
        Else
            Dim objNew As New frmAssignHost
            objNew.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Because IsSplitPage defaults to True, GetSelectString adds "Into #Temp" unless the flag is
    ''' cleared.
    ''' </summary>
    Public Sub New()
        '默认值
        AddProp("IsSplitPage", True)
    End Sub
End Class

''' <summary>
''' Filter holder for the user operation log. Its properties feed the Where conditions that
''' GetSelectString appends, and the constructor's defaults mean no filter.
''' </summary>
Public Class clsUserDiary
    Inherits clsBraviLinEdit
#Region "加入用户自己添加的属性"
    Public Property UserGroupNo() As Integer
        Get
            Return CInt(PropertyValue("UserGroupNo"))
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value returns early, so Modified is set only by a real change.
            ' Every property setter in this document follows the same pattern.
            If Value.Equals(UserGroupNo) Then Exit Property
            PropertyValue("UserGroupNo") = Value
            Modified = True
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then Exit Property
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Turns the BeginDate/EndDate range on or off. When it is False, both dates are ignored by
    ''' GetSelectString.
    ''' </summary>
    Public Property IsLimitDate() As Boolean
        Get
            Return CBool(PropertyValue("IsLimitDate"))
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsLimitDate) Then Exit Property
            PropertyValue("IsLimitDate") = Value
            Modified = True
        End Set
    End Property

    Public Property BeginDate() As Date
        Get
            Return CDate(PropertyValue("BeginDate"))
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(BeginDate) Then Exit Property
            PropertyValue("BeginDate") = Value
            Modified = True
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return CDate(PropertyValue("EndDate"))
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(EndDate) Then Exit Property
            PropertyValue("EndDate") = Value
            Modified = True
        End Set
    End Property


    Public Property RegisterName() As String
        Get
            Return CStr(PropertyValue("RegisterName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(RegisterName) Then Exit Property
            PropertyValue("RegisterName") = Value
            Modified = True
        End Set
    End Property

    Public Property FunctionName() As String
        Get
            Return CStr(PropertyValue("FunctionName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(FunctionName) Then Exit Property
            PropertyValue("FunctionName") = Value
            Modified = True
        End Set
    End Property

#End Region


#Region "各数据类使用到的三个函数,基类均不赋可写值"
    Public Overrides Sub InitialColumns()
        mColumns = New clsColumns()
        Title = "M_UserDiary"
        ListFormCaption = "用户日志维护"

        With mColumns
            .Add(1, "OperateTime", Map_S_T("操作时间"), 150, , Enum_ColDataType.DateTime, , "yyyy-MM-dd HH:mm:ss")
            .Add(2, "UserID", Map_S_T("用户名"), 80)
            .Add(3, "FunctionName", Map_S_T("功能"), 100)
            .Add(4, "Action", Map_S_T("操作"), 100)
            .Add(5, "Remark", Map_S_T("备注"), 300)
            .Add(6, "RegisterName", Map_S_T("注册名"), 100)
        End With
    End Sub

    ''' <summary>
    ''' Both filters and the date range are joined as "And ..." clauses after the derived table's
    ''' "Where 1 = 1".
    ''' </summary>
    Public Overrides Function GetSelectString() As String
        Dim str As String
        ' The diary number comes first, as the row's record number. The derived table lets the
        ' filters below and the list's own conditions use the plain column names.
        str = "Select * From (Select pbUserDaily.DailyNo As RecNo,pbUserDaily.OperateTime,pbSysUsers.UserID," & _
            "pbUserDaily.FunctionName,pbUserDaily.Action,pbUserDaily.Remark,pbUserDaily.RegisterName," & _
            "pbUserDaily.UserNo,pbSysUsers.UserGroup " & _
            "From pbUserDaily Left Join pbSysUsers On pbSysUsers.UserNo = pbUserDaily.UserNo) As t Where 1 = 1 "
        ' A value of 0 (the default) or any negative number adds no condition. A positive value is
        ' joined as a plain integer, so 7 yields "And UserNo = 7 ".
        If UserNo > 0 Then str &= "And UserNo = " & UserNo & " "
        ' UserGroup is available here because the inner select takes it from pbSysUsers through
        ' the left join. Log rows with no matching user have a null UserGroup and drop out when
        ' this filter is on.
        If UserGroupNo > 0 Then str &= "And UserGroup = " & UserGroupNo & " "
        If IsLimitDate Then
            ' Time parts are dropped, and the upper bound is the day after EndDate with a strict
            ' less-than test. With BeginDate and EndDate both on day D at 15:30, the range is >= D
            ' and < D+1, which covers all of day D. An EndDate earlier than BeginDate matches no
            ' rows.
            str &= "And OperateTime >= '" & Format(BeginDate.Date, "yyyy-MM-dd") & "' And OperateTime < '" & Format(EndDate.Date.AddDays(1), "yyyy-MM-dd") & "' "
        End If
        Return str
    End Function

    ''' <summary>
    ''' An empty field name means the log list has no type field to filter by.
    ''' </summary>
    Public Overrides Function GetTypeNoFieldName() As String
        Return ""
    End Function

    Public Overrides Function GetNewNote() As IPSNote
    End Function

    Public Overrides Function GetNewNoteType() As IPSSimpleNote
    End Function

    Public Overrides Function GetNewNoteEditDlg() As IPSNoteDlg

    End Function

    Public Overrides Function GetNewRecordListForm() As IPSRecordListForm
        ' The log is shown in its own list form rather than in the generic record list.
        Return New frmUserDiary
    End Function
#End Region


    ''' <summary>
    ''' By default there is no user or group filter and no date limit, and both dates are set to
    ''' today with no time part, so switching on IsLimitDate alone selects today's rows.
    ''' </summary>
    Public Sub New()
        AddProp("UserGroupNo", 0)
        AddProp("UserNo", 0)
        AddProp("IsLimitDate", False)
        AddProp("BeginDate", Now.Date)
        AddProp("EndDate", Now.Date)
        AddProp("RegisterName", "")
        AddProp("FunctionName", "")
    End Sub
End Class

''' <summary>
''' Simple lookup note over pbUserGroup. GroupNo and GroupName are the same key and name that
''' clsUserEdit's query joins on and displays.
''' </summary>
<Serializable()> Public Class clsUserGroup
    Inherits clsPSSimpleNote

    ''' <summary>
    ''' Returns a fresh instance of this same type so that the base class can create more group
    ''' notes.
    ''' </summary>
    Protected Overrides Function NewInstace() As IPSSimpleNote
        Return New clsUserGroup
    End Function

    ''' <summary>
    ''' Supplies the base class with the table, the number field and the name field through the
    ''' property bag.
    ''' </summary>
    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbUserGroup"
        PropertyValue("RecNoFieldName") = "GroupNo"
        PropertyValue("RecNameFieldName") = "GroupName"
    End Sub
End Class

''' <summary>
''' One host row linked to a user. DetailNo, UserNo and HostName default to 0, 0 and an empty
''' string.
''' </summary>
Public Class clsUserLoginHost
    Inherits clsPSCollectionItem

    Public Property DetailNo() As Integer
        Get
            Return CInt(PropertyValue("DetailNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(DetailNo) Then Exit Property
            PropertyValue("DetailNo") = Value
            Modified = True
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then Exit Property
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property

    Public Property HostName() As String
        Get
            Return CStr(PropertyValue("HostName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(HostName) Then Exit Property
            PropertyValue("HostName") = Value
            Modified = True
        End Set
    End Property

    Public Sub New()
        AddProp("DetailNo", 0)
        AddProp("UserNo", 0)
        AddProp("HostName", "")
    End Sub
End Class

''' <summary>
''' NewItem lets the base collection create items of the right type when it adds or loads host rows.
''' </summary>
Public Class clsUserLoginHosts
    Inherits clsPSObjectCollection

    Public Overrides Function NewItem() As Object
        Return New clsUserLoginHost
    End Function
End Class

''' <summary>
''' Links a user to a city, holding both the city number and its display name.
''' </summary>
Public Class clsUserRelativeToCity
    Inherits clsPSCollectionItem

    Public Property DetailNo() As Integer
        Get
            Return CInt(PropertyValue("DetailNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(DetailNo) Then Exit Property
            PropertyValue("DetailNo") = Value
            Modified = True
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then Exit Property
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property

    Public Property CityNo() As Integer
        Get
            Return CInt(PropertyValue("CityNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(CityNo) Then Exit Property
            PropertyValue("CityNo") = Value
            Modified = True
        End Set
    End Property

    Public Property CityName() As String
        Get
            Return CStr(PropertyValue("CityName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(CityName) Then Exit Property
            PropertyValue("CityName") = Value
            Modified = True
        End Set
    End Property

    Public Sub New()
        AddProp("DetailNo", 0)
        AddProp("UserNo", 0)
        AddProp("CityNo", 0)
        AddProp("CityName", "")
    End Sub
End Class

''' <summary>
''' Collection whose NewItem produces city-link items.
''' </summary>
Public Class clsUserRelativeToCitys
    Inherits clsPSObjectCollection

    Public Overrides Function NewItem() As Object
        Return New clsUserRelativeToCity
    End Function
End Class

''' <summary>
''' Links a user to an employee, holding the employee number together with the employee ID and name
''' for display.
''' </summary>
Public Class clsUserRelativeToEmp
    Inherits clsPSCollectionItem

    Public Property DetailNo() As Integer
        Get
            Return CInt(PropertyValue("DetailNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(DetailNo) Then Exit Property
            PropertyValue("DetailNo") = Value
            Modified = True
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then Exit Property
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property

    Public Property EmpNo() As Integer
        Get
            Return CInt(PropertyValue("EmpNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(EmpNo) Then Exit Property
            PropertyValue("EmpNo") = Value
            Modified = True
        End Set
    End Property

    Public Property EmpID() As String
        Get
            Return CStr(PropertyValue("EmpID"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EmpID) Then Exit Property
            PropertyValue("EmpID") = Value
            Modified = True
        End Set
    End Property

    Public Property EmpName() As String
        Get
            Return CStr(PropertyValue("EmpName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EmpName) Then Exit Property
            PropertyValue("EmpName") = Value
            Modified = True
        End Set
    End Property

    Public Sub New()
        AddProp("DetailNo", 0)
        AddProp("UserNo", 0)
        AddProp("EmpNo", 0)
        AddProp("EmpID", "")
        AddProp("EmpName", "")
    End Sub
End Class

''' <summary>
''' Collection whose NewItem produces employee-link items.
''' </summary>
Public Class clsUserRelativeToEmps
    Inherits clsPSObjectCollection

    Public Overrides Function NewItem() As Object
        Return New clsUserRelativeToEmp
    End Function
End Class

''' <summary>
''' Links a user to a sales area and carries both the city and the area, each as a number and a name
''' pair.
''' </summary>
Public Class clsUserRelativeToSaleArea
    Inherits clsPSCollectionItem

    Public Property DetailNo() As Integer
        Get
            Return CInt(PropertyValue("DetailNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(DetailNo) Then Exit Property
            PropertyValue("DetailNo") = Value
            Modified = True
        End Set
    End Property

    Public Property UserNo() As Integer
        Get
            Return CInt(PropertyValue("UserNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then Exit Property
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property

    Public Property CityNo() As Integer
        Get
            Return CInt(PropertyValue("CityNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(CityNo) Then Exit Property
            PropertyValue("CityNo") = Value
            Modified = True
        End Set
    End Property

    Public Property CityName() As String
        Get
            Return CStr(PropertyValue("CityName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(CityName) Then Exit Property
            PropertyValue("CityName") = Value
            Modified = True
        End Set
    End Property


    Public Property AreaNo() As Integer
        Get
            Return CInt(PropertyValue("AreaNo"))
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(AreaNo) Then Exit Property
            PropertyValue("AreaNo") = Value
            Modified = True
        End Set
    End Property

    Public Property AreaName() As String
        Get
            Return CStr(PropertyValue("AreaName"))
        End Get
        Set(ByVal Value As String)
            If Value.Equals(AreaName) Then Exit Property
            PropertyValue("AreaName") = Value
            Modified = True
        End Set
    End Property

    Public Sub New()
        AddProp("DetailNo", 0)
        AddProp("UserNo", 0)
        AddProp("CityNo", 0)
        AddProp("CityName", "")
        AddProp("AreaNo", 0)
        AddProp("AreaName", "")
    End Sub
End Class

''' <summary>
''' Collection whose NewItem produces sales-area link items.
''' </summary>
Public Class clsUserRelativeToSaleAreas
    Inherits clsPSObjectCollection

    Public Overrides Function NewItem() As Object
        Return New clsUserRelativeToSaleArea
    End Function
End Class
End Namespace
