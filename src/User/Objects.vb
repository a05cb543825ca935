Imports ComFun

Namespace User
'*******************************************************************************************************
'*******************************************************************************************************
''' <summary>
''' 自定义权限应用方式
''' </summary>
''' <remarks></remarks>
Public Class clsFunRightApply : Inherits clsPSCollectionItem
    ''' <summary>
    ''' Stored in the inherited property bag under the key "UserRight"; the setter returns early
    ''' when the value is unchanged, so Modified is set only by a real change.
    ''' </summary>
    Public Property UserRight() As Enum_UserRight
        Get
            Return Me.PropertyValue("UserRight")
        End Get
        Set(ByVal Value As Enum_UserRight)
            If Value.Equals(UserRight) Then Exit Property
            Me.PropertyValue("UserRight") = Value
            Modified = True
        End Set
    End Property
    Public Property UserRightApply() As Enum_UserRightApply
        Get
            Return Me.PropertyValue("UserRightApply")
        End Get
        Set(ByVal Value As Enum_UserRightApply)
            If Value.Equals(UserRightApply) Then Exit Property
            Me.PropertyValue("UserRightApply") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Both keys must be registered before any getter runs, because the getters read them through
    ''' PropertyValue; the defaults are no right, applied to self.
    ''' </summary>
    Public Sub New()

        AddProp("UserRight", Enum_UserRight.UR_None)
        AddProp("UserRightApply", Enum_UserRightApply.URA_Self)
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the keys exist. The setters compare against
    ''' those defaults, so passing UR_None with URA_Self leaves Modified untouched.
    ''' </summary>
    Public Sub New(ByVal eUserRight As Enum_UserRight, ByVal eApply As Enum_UserRightApply)

        Me.New()
        UserRight = eUserRight
        UserRightApply = eApply
    End Sub
End Class
Public Class clsFunRightApplys : Inherits clsPSObjectCollection
    ''' <summary>
    ''' 根据权限选择进行相关字符串的显示
    ''' </summary>
    ''' <param name="eUserRight"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Item(ByVal eUserRight As Enum_UserRight) As clsFunRightApply
        Get
            ' Linear search through the list by right value; the first match wins, and Nothing is
            ' returned when no entry has that right.
            For Each c As clsFunRightApply In Me.List
                If c.UserRight = eUserRight Then Return c
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' 增加权限应用方式
    ''' </summary>
    ''' <param name="eUserRight">用户权限</param>
    ''' <param name="eApply">应用方式</param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal eUserRight As Enum_UserRight, ByVal eApply As Enum_UserRightApply)

        ' When Item finds an entry for this right, Remove is called with the right before the new
        ' pair is appended at the end of the list.
        If Not Item(eUserRight) Is Nothing Then Me.Remove(eUserRight)
        Dim c As New clsFunRightApply(eUserRight, eApply)
        Me.List.Add(c)
    End Sub
    ''' <summary>
    ''' 权限应用的初始化
    ''' </summary>
    ''' <param name="bAccordingRightData">设置为真,则根据用户的权限进行相关的初始化.设置为假,则不进行相关的初始化</param>
    ''' <param name="UserData">用户的权限数据</param>
    ''' <remarks></remarks>
    Public Sub InitialRightApplys(Optional ByVal bAccordingRightData As Boolean = True, Optional ByVal UserData As Integer = -1)
        ' Clearing first makes the result depend only on this call's arguments.
        Me.Clear()
        ' Without right data, all three rights are added with Self application, in the order
        ' delete, modify, view.
        If bAccordingRightData = False Then
            Me.Add(Enum_UserRight.UR_Delete, Enum_UserRightApply.URA_Self)
            Me.Add(Enum_UserRight.UR_Modify, Enum_UserRightApply.URA_Self)
            Me.Add(Enum_UserRight.UR_View, Enum_UserRightApply.URA_Self)
        Else
            ' UserData is treated as a bit mask, and each right whose flag bit is set gets a Self
            ' entry. For example, a mask holding the delete and view bits adds those two, in that
            ' order. The default -1 has every bit set, so each of the three rights with a nonzero
            ' flag is added.
            If UserData And Enum_UserRight.UR_Delete Then Me.Add(Enum_UserRight.UR_Delete, Enum_UserRightApply.URA_Self)
            If UserData And Enum_UserRight.UR_Modify Then Me.Add(Enum_UserRight.UR_Modify, Enum_UserRightApply.URA_Self)
            If UserData And Enum_UserRight.UR_View Then Me.Add(Enum_UserRight.UR_View, Enum_UserRightApply.URA_Self)
        End If
    End Sub
    ''' <summary>
    ''' Factory the base collection uses to create a blank item with the default right and
    ''' application.
    ''' </summary>
    Public Overrides Function NewItem() As Object
        Return New clsFunRightApply()
    End Function
End Class
<System.Serializable()> _
Public Class clsFunRights : Inherits clsPSObjectCollection
    ''' <summary>
    ''' Overwrites any key on c with the title, a tab, then the department number, which is the key
    ''' ItemByDept rebuilds. A negative Before appends; otherwise c is inserted at that index.
    ''' Either way the collection is marked modified.
    ''' </summary>
    Public Overloads Sub Add(ByVal c As clsFunRight, Optional ByVal Before As Integer = -1)
        c.Key = c.FunTitle & vbTab & c.DeptNo
        If Before < 0 Then
            Me.List.Add(c)
        Else
            Me.List.Insert(Before, c)
        End If
        Modified = True
    End Sub
    ''' <summary>
    ''' 根据名称及部门取得用户权限
    ''' </summary>
    ''' <param name="lDeptNo">部门ID</param>
    ''' <param name="strTitle">权限名称</param>
    ''' <value></value>
    ''' <returns>clsFunRight</returns>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property ItemByDept(ByVal lDeptNo As Integer, ByVal strTitle As String) As clsFunRight
        Get
            ' Builds the same key that Add stores. For example, title "Sales" with department 3
            ' gives "Sales", a tab, then "3".
            Return Me.Item(strTitle & vbTab & lDeptNo)
        End Get
    End Property
    Public Overrides Function NewItem() As Object
        Return New clsFunRight
    End Function
End Class
'*******************************************************************************************************
'*******************************************************************************************************
<System.Serializable()> _
Public Class clsFunRightType : Inherits clsPSCollectionItem

    ''' <summary>
    ''' clsFunRightTypes.Add also copies this value into the item's Key, so it doubles as the lookup
    ''' key.
    ''' </summary>
    Public Property Title() As String
        Get
            Return Me.PropertyValue("Title")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(Title) Then Exit Property
            Me.PropertyValue("Title") = Value
            Modified = True
        End Set
    End Property
    Public Property [Desc]() As String
        Get
            Return Me.PropertyValue("Desc")
        End Get
        Set(ByVal Value As String)
            If Value.Equals([Desc]) Then Exit Property
            Me.PropertyValue("Desc") = Value
            Modified = True
        End Set
    End Property
    Public Property AssignByDept() As Boolean
        Get
            ' The stored value goes through CBool, so the getter returns a Boolean whatever type
            ' the bag holds.
            Return CBool(Me.PropertyValue("AssignByDept"))
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(AssignByDept) Then Exit Property
            Me.PropertyValue("AssignByDept") = Value
            Modified = True
        End Set
    End Property
    Public Property ApplySystem() As Enum_SystemID
        Get
            Return Me.PropertyValue("ApplySystem")
        End Get
        Set(ByVal Value As Enum_SystemID)
            If Value.Equals(ApplySystem) Then Exit Property
            Me.PropertyValue("ApplySystem") = Value
            Modified = True
        End Set
    End Property
    Public Property RightData() As Enum_UserRight
        Get
            Return Me.PropertyValue("RightData")
        End Get
        Set(ByVal Value As Enum_UserRight)
            If Value.Equals(RightData) Then Exit Property
            Me.PropertyValue("RightData") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Registers every key with its default before the setters compare against them; ApplySystem
    ''' starts as all systems and RightData as no right.
    ''' </summary>
    Public Sub New()

        AddProp("Title", "")
        AddProp("Desc", "")
        AddProp("AssignByDept", False)
        AddProp("ApplySystem", Enum_SystemID.ES_AllSystem)
        AddProp("RightData", Enum_UserRight.UR_None)
    End Sub

End Class
<System.Serializable()> _
Public Class clsFunRightTypes : Inherits clsPSObjectCollection
    Public Overloads Sub Add(ByVal strTitle As String, ByVal [Desc] As String, ByVal ApplySystem As Enum_SystemID, ByVal AssignByDept As Boolean, ByVal RightData As Enum_UserRight)

        ' Uses the base collection's default indexer by title; an existing title raises an alert
        ' and nothing is added.
        If Not Me(strTitle) Is Nothing Then Alert("Key value already exists.") : Exit Sub
        Dim c As New clsFunRightType()
        c.Title = strTitle
        c.Desc = [Desc]
        c.AssignByDept = AssignByDept
        c.ApplySystem = ApplySystem
        c.RightData = RightData
        ' Key is set to Title so the Me(strTitle) check above finds this item on a later Add.
        c.Key = c.Title
        List.Add(c)
    End Sub

    Public Overrides Function NewItem() As Object
        Return New clsFunRightType()
    End Function
End Class
'*******************************************************************************************************
'*******************************************************************************************************

End Namespace
