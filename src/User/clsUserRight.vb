' Holds one user's permission profile: per-function right bitmasks, a login date and time window,
' the hosts allowed for login, and lists of related employees, cities and sales areas. Every value
' lives in the inherited property store under a key that New registers. New also fills a catalog
' of known functions. FillUserRight loads all parts from one batched query and then clears the
' modified flags. Callers can then ask HasRight or ValidLoginTime, or build bracketed ID lists.
' SaveUserRight writes back the main row and only the modified child rows in one command tree,
' then copies the new row keys back into the children and clears the flags.
Option Strict Off
Option Explicit On

Imports ComFun
Imports ComFun.ModuleEnum


Namespace User
''' <summary>
''' Marked Serializable, so the runtime's formatters may serialize an instance. The class declares
''' no fields of its own; all data sits in the inherited property store reached through
''' PropertyValue.
''' </summary>
<Serializable()> Public Class clsUserRight
    Inherits ComFun.clsPSObject

    ''' <summary>
    ''' Each property reads and writes a named slot through PropertyValue, under the same key that
    ''' New registers with AddProp, so renaming a key means changing both places. Shadows hides any
    ''' base member with the same name instead of overriding it.
    ''' </summary>
    Public Shadows Property UserNo() As Integer
        Get
            ' Option Strict is Off, so the stored object converts implicitly to Integer on return.
            Return PropertyValue("UserNo")
        End Get
        Set(ByVal Value As Integer)
            ' Setters return early when the value has not changed, so Modified, which feeds
            ' WholeModified and the save, is raised only by a real change. This setter compares
            ' late-bound against the stored object, while most others compare through their own
            ' getter with Equals.
            If Value = PropertyValue("UserNo") Then Return
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' The flag is loaded and saved here, but no code in this class checks a host name against
    ''' UserLoginHosts; that comparison is left to callers.
    ''' </summary>
    Public Shadows Property IsLimitLoginHost() As Boolean
        Get
            Return CType(PropertyValue("IsLimitLoginHost"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ' Comparing with the current getter value means that assigning the same Boolean again
            ' leaves Modified untouched.
            If Value.Equals(IsLimitLoginHost) Then Return
            PropertyValue("IsLimitLoginHost") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Only a stored flag. GetRelativeEmpsRecNoList and IsEmpNoInRelativeEmpNoList read EmpNo and
    ''' the employee list whatever this flag holds.
    ''' </summary>
    Public Shadows Property IsRelativeToEmp() As Boolean
        Get
            Return PropertyValue("IsRelativeToEmp")
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsRelativeToEmp) Then Return
            PropertyValue("IsRelativeToEmp") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' EmpNo is placed first in GetRelativeEmpsRecNoList and is matched first in
    ''' IsEmpNoInRelativeEmpNoList. If no employee is linked it stays 0, so the list then starts
    ''' with 0.
    ''' </summary>
    Public Shadows Property EmpNo() As Integer
        Get
            Return PropertyValue("EmpNo")
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(EmpNo) Then Return
            PropertyValue("EmpNo") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' SaveUserRight never writes EmpID or EmpName. They come only from the pbEmployee join in
    ''' FillUserRight, so setting them changes nothing in the database.
    ''' </summary>
    Public Shadows Property EmpID() As String
        Get
            Return PropertyValue("EmpID")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EmpID) Then Return
            PropertyValue("EmpID") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Like EmpID, this is filled from the join and used by GetRelativeEmpsRecNameList as the first
    ''' quoted name.
    ''' </summary>
    Public Shadows Property EmpName() As String
        Get
            Return PropertyValue("EmpName")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EmpName) Then Return
            PropertyValue("EmpName") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' When this is True, SaveUserRight requires EvaluateEmpNo to pass clsEmployee.ValidRecord and
    ''' otherwise stops before building any command.
    ''' </summary>
    Public Shadows Property IsRelativeToEvaluateEmp() As Boolean
        Get
            Return PropertyValue("IsRelativeToEvaluateEmp")
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsRelativeToEvaluateEmp) Then Return
            PropertyValue("IsRelativeToEvaluateEmp") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Saved whatever IsRelativeToEvaluateEmp holds; it is validated only while that flag is True.
    ''' </summary>
    Public Shadows Property EvaluateEmpNo() As Integer
        Get
            Return PropertyValue("EvaluateEmpNo")
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(EvaluateEmpNo) Then Return
            PropertyValue("EvaluateEmpNo") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Like EmpID, EvaluateEmpID and EvaluateEmpName come only from the second, aliased employee
    ''' join and are never saved.
    ''' </summary>
    Public Shadows Property EvaluateEmpID() As String
        Get
            Return PropertyValue("EvaluateEmpID")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EvaluateEmpID) Then Return
            PropertyValue("EvaluateEmpID") = Value
            Modified = True
        End Set
    End Property
    Public Shadows Property EvaluateEmpName() As String
        Get
            Return PropertyValue("EvaluateEmpName")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(EvaluateEmpName) Then Return
            PropertyValue("EvaluateEmpName") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' The enum is stored boxed and cast back on read. SaveUserRight writes it as an Int32 through
    ''' CInt, and FillUserRight converts the column back implicitly.
    ''' </summary>
    Public Shadows Property EditReceiptRight() As Enum_EditReceiptRight
        Get
            Return CType(PropertyValue("EditReceiptRight"), Enum_EditReceiptRight)
        End Get
        Set(ByVal Value As Enum_EditReceiptRight)
            If Value.Equals(EditReceiptRight) Then Return
            PropertyValue("EditReceiptRight") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' PartType is the only setter here that writes two slots, keeping the description in step with
    ''' the value.
    ''' </summary>
    Public Shadows Property PartType() As Enum_SalesType
        Get
            Return CType(PropertyValue("PartType"), Enum_SalesType)
        End Get
        Set(ByVal Value As Enum_SalesType)
            If Value.Equals(PartType) Then Return
            PropertyValue("PartType") = Value
            ' Apart from New, this is the only place that writes PartTypeDesc. For example,
            ' setting Sales stores the label GetPartTypeDesc returns for Sales, and an undefined
            ' value stores an empty string.
            PropertyValue("PartTypeDesc") = GetPartTypeDesc(Value)
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Read-only, so it changes only through the PartType setter. It is neither loaded nor saved
    ''' directly.
    ''' </summary>
    Public Shadows ReadOnly Property PartTypeDesc() As String
        Get
            Return PropertyValue("PartTypeDesc")
        End Get
    End Property
    ''' <summary>
    ''' Loaded in FillUserRight and saved in SaveUserRight; nothing else in this class reads it.
    ''' </summary>
    Public Shadows Property IsRelativeToOrganize() As Boolean
        Get
            Return PropertyValue("IsRelativeToOrganize")
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsRelativeToOrganize) Then Return
            PropertyValue("IsRelativeToOrganize") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from the UserRelativeToCitys list. The city helpers below read the list whatever
    ''' this flag holds.
    ''' </summary>
    Public Shadows Property IsRelativeToCity() As Boolean
        Get
            Return PropertyValue("IsRelativeToCity")
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsRelativeToCity) Then Return
            PropertyValue("IsRelativeToCity") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Like the city flag, it is stored next to UserRelativeToSaleAreas but not consulted by the
    ''' sales area helpers.
    ''' </summary>
    Public Shadows Property IsRelativeToSaleArea() As Boolean
        Get
            Return PropertyValue("IsRelativeToSaleArea")
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsRelativeToSaleArea) Then Return
            PropertyValue("IsRelativeToSaleArea") = Value
            Modified = True
        End Set
    End Property


    ''' <summary>
    ''' Neither FillUserRight nor SaveUserRight touches SystemID. It keeps the ES_AllSystem default
    ''' from New unless a caller sets it.
    ''' </summary>
    Public Shadows Property SystemID() As Enum_SystemID
        Get
            Return PropertyValue("SystemID")
        End Get
        Set(ByVal Value As Enum_SystemID)
            If Value = PropertyValue("SystemID") Then Return
            PropertyValue("SystemID") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' A catalog filled by InitialRightTypes. HasRight reads it only to word the denial message,
    ''' and it is not saved or included in WholeModified. The setter has no equality check, so every
    ''' assignment, including the one made during construction, raises Modified.
    ''' </summary>
    Public Shadows Property RightTypes() As clsFunRightTypes
        Get
            Return CType(PropertyValue("RightTypes"), clsFunRightTypes)
        End Get
        Set(ByVal Value As clsFunRightTypes)
            PropertyValue("RightTypes") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' FunRights entries are keyed by title, a tab and a department number (see HasRight). The set
    ''' is stored as a serialized XML blob in the UserRight column.
    ''' </summary>
    Public Shadows Property FunRights() As clsFunRights
        Get
            Return CType(PropertyValue("FunRights"), clsFunRights)
        End Get
        Set(ByVal Value As clsFunRights)
            PropertyValue("FunRights") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' ValidLoginTime reads this object. It is stored as a serialized blob in the LoginDateTime
    ''' column, and WholeModified tracks its plain Modified flag rather than a WholeModified.
    ''' </summary>
    Public Shadows Property LoginDateTime() As clsLoginDateTime
        Get
            Return CType(PropertyValue("LoginDateTime"), clsLoginDateTime)
        End Get
        Set(ByVal Value As clsLoginDateTime)
            PropertyValue("LoginDateTime") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Each child collection holds items carrying Modified, Deleted, DetailNo and Key.
    ''' SaveUserRight uses these to choose between delete and save, and to find each item's command
    ''' again after execution.
    ''' </summary>
    Public Shadows Property UserRelativeToEmps() As clsUserRelativeToEmps
        Get
            Return CType(PropertyValue("UserRelativeToEmps"), clsUserRelativeToEmps)
        End Get
        Set(ByVal Value As clsUserRelativeToEmps)
            PropertyValue("UserRelativeToEmps") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' The same child pattern as UserRelativeToEmps, saved through spcr_SavepbUserLoginHost.
    ''' </summary>
    Public Shadows Property UserLoginHosts() As clsUserLoginHosts
        Get
            Return CType(PropertyValue("UserLoginHosts"), clsUserLoginHosts)
        End Get
        Set(ByVal Value As clsUserLoginHosts)
            PropertyValue("UserLoginHosts") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Same child pattern, saved through spcr_SavepbUserRelativeToCity. Items also carry CityName
    ''' from the pbCity join.
    ''' </summary>
    Public Shadows Property UserRelativeToCitys() As clsUserRelativeToCitys
        Get
            Return CType(PropertyValue("UserRelativeToCitys"), clsUserRelativeToCitys)
        End Get
        Set(ByVal Value As clsUserRelativeToCitys)
            PropertyValue("UserRelativeToCitys") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Same child pattern, saved through spcr_SavepbUserRelativeToSaleArea, with CityName and
    ''' AreaName from joins.
    ''' </summary>
    Public Shadows Property UserRelativeToSaleAreas() As clsUserRelativeToSaleAreas
        Get
            Return CType(PropertyValue("UserRelativeToSaleAreas"), clsUserRelativeToSaleAreas)
        End Get
        Set(ByVal Value As clsUserRelativeToSaleAreas)
            PropertyValue("UserRelativeToSaleAreas") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' The getter is True if this object or any persisted part has changed. For example, editing
    ''' one login host leaves Modified False, but UserLoginHosts.WholeModified makes the result
    ''' True. RightTypes and SystemID are not consulted.
    ''' </summary>
    Public Overrides Property WholeModified() As Boolean
        Get
            Return Modified Or FunRights.WholeModified Or LoginDateTime.Modified Or _
            UserRelativeToEmps.WholeModified Or UserLoginHosts.WholeModified Or _
            UserRelativeToCitys.WholeModified Or UserRelativeToSaleAreas.WholeModified
        End Get
        Set(ByVal Value As Boolean)
            ' Setting a value pushes it down to every part, so assigning False after a load or
            ' save clears each level and the getter reads False until the next edit.
            Modified = Value
            FunRights.WholeModified = Value
            LoginDateTime.Modified = Value
            UserRelativeToEmps.WholeModified = Value
            UserLoginHosts.WholeModified = Value
            UserRelativeToCitys.WholeModified = Value
            UserRelativeToSaleAreas.WholeModified = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads the whole profile for UserNo from one batched query. It returns True only after every
    ''' table is read. It returns False on a null dataset, on a dataset with no tables, or after an
    ''' exception has been shown through AlertError. UserNo is an Integer and is concatenated
    ''' straight into the SQL text.
    ''' </summary>
    Public Function FillUserRight(ByVal UserNo As Integer) As Boolean
        Dim ds As DataSet
        Dim strSql As String
        ' The first Select joins pbEmployee twice, the second time aliased as EvaluateEmp. One row
        ' therefore carries both the linked employee's and the evaluator's ID and name under
        ' different column names. The Left Joins keep the row when either employee is missing.
        strSql = "Select pbUserRight.*," & _
        "EvaluateEmp.EmpID As EvaluateEmpID," & _
         "EvaluateEmp.EmpName As EvaluateEmpName," & _
        "pbEmployee.EmpID," & _
        "pbEmployee.EmpName " & _
        "From pbUserRight Left Join pbEmployee On pbUserRight.EmpNo = pbEmployee.EmpNo " & _
         "Left Join pbEmployee As EvaluateEmp On EvaluateEmp.EmpNo = pbUserRight.EvaluateEmpNo " & _
        "Where UserNo = " & UserNo
        ' Each appended Select begins with a space so the statements stay apart. Their order fixes
        ' the table indexes read below: 0 is the user row, 1 employees, 2 hosts, 3 cities and 4
        ' sales areas. Order By EntryNo sets the order of each collection.
        strSql = strSql & " Select pbUserRelativeToEmp.*," & _
         " pbEmployee.EmpID, " & _
         " pbEmployee.EmpName " & _
         " From pbUserRelativeToEmp Left Join pbEmployee On pbEmployee.EmpNo = pbUserRelativeToEmp.EmpNo " & _
         " Where pbUserRelativeToEmp.UserNo = " & UserNo & _
         " Order By pbUserRelativeToEmp.EntryNo "
        ' Host rows come without a join; only the pbUserLoginHost columns are copied into each
        ' clsUserLoginHost.
        strSql = strSql & " Select pbUserLoginHost.* From pbUserLoginHost " & _
         " Where pbUserLoginHost.UserNo = " & UserNo & _
         " Order By pbUserLoginHost.EntryNo "
        '取出与用户相关的城市清单
        strSql = strSql & " Select pbUserRelativeToCity.*," & _
         " pbCity.CityName " & _
         " From pbUserRelativeToCity Left Join pbCity On pbCity.CityNo = pbUserRelativeToCity.CityNo " & _
         " Where pbUserRelativeToCity.UserNo = " & UserNo & _
         " Order By pbUserRelativeToCity.EntryNo "
        '取出与用户相关的业务区域清单
        strSql = strSql & " Select pbUserRelativeToSaleArea.*," & _
         " pbCity.CityName," & _
         " pbArea.AreaName " & _
         " From pbUserRelativeToSaleArea Left Join pbCity On pbCity.CityNo = pbUserRelativeToSaleArea.CityNo " & _
         " Left Join pbArea On pbArea.AreaNo = pbUserRelativeToSaleArea.AreaNo " & _
         " Where pbUserRelativeToSaleArea.UserNo = " & UserNo & _
         " Order By pbUserRelativeToSaleArea.EntryNo "
        ds = GetDataSet(strSql)
        ' Returns before any property is changed, so the object keeps its previous state.
        If ds Is Nothing Then Return False
        ' Jumping to ExitProc skips the Try block, including the Dispose in its Finally, and
        ' returns False.
        If ds.Tables.Count <= 0 Then GoTo ExitProc
        Try
            ' These fields are reset before reading so that a user without a pbUserRight row ends
            ' with defaults. Fields not reset here (IsLimitLoginHost, EditReceiptRight, the
            ' evaluator fields and the organize, city and sales area flags) keep whatever they
            ' held before.
            Me.UserNo = UserNo
            Me.IsRelativeToEmp = False
            Me.EmpNo = 0
            Me.EmpID = ""
            Me.EmpName = ""
            Me.PartType = Enum_SalesType.None
            ' Fresh FunRights and LoginDateTime objects keep rights from an earlier load from
            ' mixing with this one.
            Me.FunRights = New clsFunRights
            Me.LoginDateTime = New clsLoginDateTime
            Me.FunRights.Clear()
            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0)
                    ' Only row 0 is read. Each value passes through vDBNull with the column's
                    ' DataType, and the result converts implicitly to the property type because
                    ' Option Strict is Off. The setters raise Modified along the way; the flag is
                    ' cleared at the end.
                    Me.IsLimitLoginHost = vDBNull(ds.Tables(0).Rows(0).Item("IsLimitLoginHost"), .Columns("IsLimitLoginHost").DataType)
                    Me.IsRelativeToEmp = vDBNull(ds.Tables(0).Rows(0).Item("IsRelativeToEmp"), .Columns("IsRelativeToEmp").DataType)
                    Me.EditReceiptRight = vDBNull(ds.Tables(0).Rows(0).Item("EditReceiptRight"), .Columns("EditReceiptRight").DataType)
                    Me.EmpNo = vDBNull(ds.Tables(0).Rows(0).Item("EmpNo"), .Columns("EmpNo").DataType)
                    Me.EmpID = vDBNull(ds.Tables(0).Rows(0).Item("EmpID"), .Columns("EmpID").DataType)
                    Me.EmpName = vDBNull(ds.Tables(0).Rows(0).Item("EmpName"), .Columns("EmpName").DataType)
                    ' Going through the PartType setter also refreshes PartTypeDesc from the
                    ' loaded value.
                    Me.PartType = vDBNull(ds.Tables(0).Rows(0).Item("PartType"), .Columns("PartType").DataType)
                    Me.IsRelativeToEvaluateEmp = vDBNull(ds.Tables(0).Rows(0).Item("IsRelativeToEvaluateEmp"), .Columns("IsRelativeToEvaluateEmp").DataType)
                    Me.EvaluateEmpNo = vDBNull(ds.Tables(0).Rows(0).Item("EvaluateEmpNo"), .Columns("EvaluateEmpNo").DataType)
                    Me.EvaluateEmpID = vDBNull(ds.Tables(0).Rows(0).Item("EvaluateEmpID"), .Columns("EvaluateEmpID").DataType)
                    Me.EvaluateEmpName = vDBNull(ds.Tables(0).Rows(0).Item("EvaluateEmpName"), .Columns("EvaluateEmpName").DataType)
                    Me.IsRelativeToOrganize = vDBNull(ds.Tables(0).Rows(0).Item("IsRelativeToOrganize"), .Columns("IsRelativeToOrganize").DataType)
                    Me.IsRelativeToCity = vDBNull(ds.Tables(0).Rows(0).Item("IsRelativeToCity"), .Columns("IsRelativeToCity").DataType)
                    Me.IsRelativeToSaleArea = vDBNull(ds.Tables(0).Rows(0).Item("IsRelativeToSaleArea"), .Columns("IsRelativeToSaleArea").DataType)
                    ' The UserRight bytes go through DeSerializeString and then into
                    ' FunRights.XmlDeSerialize, the reverse of the SerializeString(XmlSerialize)
                    ' chain in SaveUserRight. If deserializing reports False, an empty set
                    ' replaces any partial content, so a bad blob yields no rights rather than
                    ' some of them.
                    If Not FunRights.XmlDeSerialize(DeSerializeString(CType(ds.Tables(0).Rows(0).Item("UserRight"), Byte()))) Then
                        Me.FunRights = New clsFunRights
                    End If
                    ' The same chain for the login window. On failure a new clsLoginDateTime
                    ' replaces the object that was partly filled.
                    If Not LoginDateTime.XmlDeSerialize(DeSerializeString(CType(ds.Tables(0).Rows(0).Item("LoginDateTime"), Byte()))) Then
                        Me.LoginDateTime = New clsLoginDateTime
                    End If
                End With
            End If
            '相关职员
            Me.UserRelativeToEmps.Clear()
            ' The employee collection was cleared just above, so after this block it holds exactly
            ' the rows of Tables(1), in EntryNo order.
            If ds.Tables(1).Rows.Count > 0 Then
                With ds.Tables(1)
                    Dim dr As DataRow = Nothing
                    Dim i As Integer
                    Dim j As Integer
                    Dim cols As DataColumnCollection
                    Dim relative As clsUserRelativeToEmp
                    cols = ds.Tables(1).Columns

                    For i = 0 To ds.Tables(1).Rows.Count - 1
                        dr = ds.Tables(1).Rows(i)

                        relative = New clsUserRelativeToEmp
                        For j = 0 To cols.Count - 1
                            ' Every column is copied by its name into the child's PropertyValue,
                            ' including the joined EmpID and EmpName. A column added to the Select
                            ' above is therefore written into the child under the same name
                            ' without any change here.
                            relative.PropertyValue(cols(j).ColumnName) = vDBNull(dr.Item(j), cols(j).DataType)
                        Next

                        ' Items are added in row order, which the query fixed by EntryNo.
                        Me.UserRelativeToEmps.Add(relative)
                    Next
                End With
            End If
            '允许登录主机
            Me.UserLoginHosts.Clear()
            If ds.Tables(2).Rows.Count > 0 Then
                With ds.Tables(2)
                    Dim dr As DataRow = Nothing
                    Dim i As Integer
                    Dim j As Integer
                    Dim cols As DataColumnCollection
                    Dim userHost As clsUserLoginHost
                    cols = ds.Tables(2).Columns

                    For i = 0 To ds.Tables(2).Rows.Count - 1
                        dr = ds.Tables(2).Rows(i)

                        userHost = New clsUserLoginHost
                        For j = 0 To cols.Count - 1
                            ' The same generic column-to-property copy, for host rows from
                            ' Tables(2).
                            userHost.PropertyValue(cols(j).ColumnName) = vDBNull(dr.Item(j), cols(j).DataType)
                        Next

                        Me.UserLoginHosts.Add(userHost)
                    Next
                End With
            End If

            '相关城市信息
            Me.UserRelativeToCitys.Clear()
            If ds.Tables(3).Rows.Count > 0 Then
                With ds.Tables(3)
                    Dim dr As DataRow = Nothing
                    Dim i As Integer
                    Dim j As Integer
                    Dim cols As DataColumnCollection
                    Dim relative As clsUserRelativeToCity
                    cols = ds.Tables(3).Columns

                    For i = 0 To ds.Tables(3).Rows.Count - 1
                        dr = ds.Tables(3).Rows(i)

                        relative = New clsUserRelativeToCity
                        For j = 0 To cols.Count - 1
                            ' City rows from Tables(3), copied column by column, including
                            ' CityName from the join.
                            relative.PropertyValue(cols(j).ColumnName) = vDBNull(dr.Item(j), cols(j).DataType)
                        Next

                        Me.UserRelativeToCitys.Add(relative)
                    Next
                End With
            End If
            '相关业务区域信息
            Me.UserRelativeToSaleAreas.Clear()
            If ds.Tables(4).Rows.Count > 0 Then
                With ds.Tables(4)
                    Dim dr As DataRow = Nothing
                    Dim i As Integer
                    Dim j As Integer
                    Dim cols As DataColumnCollection
                    Dim relative As clsUserRelativeToSaleArea
                    cols = ds.Tables(4).Columns

                    For i = 0 To ds.Tables(4).Rows.Count - 1
                        dr = ds.Tables(4).Rows(i)

                        relative = New clsUserRelativeToSaleArea
                        For j = 0 To cols.Count - 1
                            ' Sales area rows from Tables(4), including CityName and AreaName from
                            ' the two joins.
                            relative.PropertyValue(cols(j).ColumnName) = vDBNull(dr.Item(j), cols(j).DataType)
                        Next

                        Me.UserRelativeToSaleAreas.Add(relative)
                    Next
                End With
            End If
            ' The setters above raised Modified while loading, so all flags are cleared here and
            ' the freshly loaded state counts as unchanged.
            Me.WholeModified = False
            ' Returning from inside Try still runs the Finally that disposes the dataset.
            Return True
        Catch ex As Exception
            ' AlertError reports the exception and it goes no further. Control passes through
            ' Finally to ExitProc and returns False, and the object may be left partly loaded.
            AlertError(ex)
        Finally
            Try
                ' Errors from Dispose are swallowed so they cannot replace the method's result.
                ds.Dispose()
            Catch ex As Exception

            End Try
        End Try
ExitProc:
        Return False
    End Function
    '取用户可查的所有分配短号清单
    Public Shared Function GetAssignedHostsComboList() As String
        ' Builds a pipe-separated string from the ColName1 column of pbAssignHost, for rows whose
        ' EntryNo is at most clsUser.SpecialKey(), in EntryNo order. Two rows give
        ' "|first|second", after each value passes through clsUser.ConvertSepcialString. No rows
        ' or a null dataset give an empty string. The method is Shared and reads no instance
        ' state.
        Dim ds As DataSet
        Dim i As Integer
        Dim strSql As String
        strSql = "Select ColName1 From pbAssignHost Where EntryNo <= " & clsUser.SpecialKey() & " Order By EntryNo "
        ds = GetDataSet(strSql)
        If ds Is Nothing Then Return ""
        ' strSql is reused as the result accumulator once the query text has been sent.
        strSql = ""
        For i = 0 To ds.Tables(0).Rows.Count - 1
            ' A separator goes before every item, including the first, so a non-empty result
            ' always starts with "|".
            strSql = strSql & "|" & clsUser.ConvertSepcialString(CStr(ds.Tables(0).Rows(i).Item("ColName1")))
        Next
        Return strSql
    End Function

    '取派工人员类别
    Public Shared Function GetPartTypeDesc(ByVal e As Enum_SalesType) As String
        ' A Shared lookup from sales type to label. None, MarketingPerson, Documentary and Sales
        ' each get a fixed string, and any other value returns an empty string instead of raising
        ' an error.
        Select Case e
            Case Enum_SalesType.None
                Return "无"
            Case Enum_SalesType.MarketingPerson
                Return "约洽员"
            Case Enum_SalesType.Documentary
                Return "跟单员"
            Case Enum_SalesType.Sales
                Return "业务员"
            Case Else
                Return ""
        End Select
    End Function
    '取用户相关职员的清单
    Public Function GetRelativeEmpsRecNoList() As String
        ' Returns the user's own EmpNo followed by each related employee's EmpNo, inside
        ' parentheses, in the form of an SQL In list. For example, EmpNo 12 with relatives 30 and
        ' 31 gives "(12,30,31)". The result is never empty, because EmpNo is always written,
        ' giving "(0)" when nothing is linked. Entries marked Deleted are included, unlike in
        ' IsEmpNoInRelativeEmpNoList.
        Dim s As String
        Dim relative As clsUserRelativeToEmp
        '取相关职员清单,第一个为本身
        s = "(" & EmpNo
        For Each relative In UserRelativeToEmps
            s = s & "," & relative.EmpNo
        Next
        Return s & ")"
    End Function
    '取用户相关职员的清单
    Public Function GetRelativeEmpsRecNameList() As String
        ' Same shape as the number list, but each name is wrapped in single quotes. For example,
        ' own name A with one relative B gives "('A','B')". Deleted entries are included here too.
        Dim s As String
        Dim relative As clsUserRelativeToEmp
        '取相关职员清单,第一个为本身
        s = "('" & EmpName & "'"
        For Each relative In UserRelativeToEmps
            s = s & ",'" & relative.EmpName & "'"
        Next
        Return s & ")"
    End Function
    '检查员工是否在相关职员列表中
    Public Function IsEmpNoInRelativeEmpNoList(ByVal lEmpNo As Integer) As Boolean
        '取相关职员清单,第一个为本身
        If EmpNo = lEmpNo Then Return True
        ' The user's own EmpNo is matched first, then each related entry that is not marked
        ' Deleted. For example, asking about 30 when the only entry with 30 is marked Deleted, and
        ' EmpNo is not 30, returns False.
        Dim relative As clsUserRelativeToEmp
        For Each relative In UserRelativeToEmps
            ' And, not AndAlso, evaluates both sides. Both are plain property reads, so the result
            ' is the same.
            If Not relative.Deleted And relative.EmpNo = lEmpNo Then Return True
        Next
        Return False
    End Function

    '取用户相关城市的清单
    Public Function GetRelativeCityRecNoList() As String
        ' The opening bracket is written only while IsEmptyStr still reports the accumulator
        ' empty, and a comma goes before later items. Cities 3 and 8 give "(3,8)". With no cities
        ' the result is just ")". Deleted entries are included.
        Dim s As String = ""
        Dim relative As clsUserRelativeToCity
        For Each relative In UserRelativeToCitys
            If IsEmptyStr(s) Then
                s &= "("
            Else
                s &= ","
            End If

            s &= relative.CityNo
        Next
        Return (s & ")")
    End Function
    '取用户相关城市名称的清单
    Public Function GetRelativeCityRecNameList() As String
        ' Same building rule as the city number list, but each CityName is quoted. For example,
        ' two cities give "('X','Y')", and no cities give ")".
        Dim s As String = ""
        Dim relative As clsUserRelativeToCity
        For Each relative In UserRelativeToCitys
            If IsEmptyStr(s) Then
                s &= "("
            Else
                s &= ","
            End If

            s &= "'" & relative.CityName & "'"
        Next
        Return (s & ")")
    End Function
    '检查城市是否在相关城市列表中
    Public Function IsCityNoInRelativeCityNoList(ByVal lCityNo As Integer) As Boolean
        '取相关城市清单
        Dim relative As clsUserRelativeToCity
        ' Unlike the list builders, this skips entries marked Deleted, so a city removed but not
        ' yet saved no longer counts.
        For Each relative In UserRelativeToCitys
            If Not relative.Deleted And relative.CityNo = lCityNo Then Return True
        Next
        Return False
    End Function

    '取用户相关业务区域的清单
    Public Function GetRelativeSaleAreaRecNoList() As String
        ' Same building rule as the city list, using AreaNo. Areas 4 and 9 give "(4,9)", and an
        ' empty collection gives ")". Deleted entries are included.
        Dim s As String = ""
        Dim relative As clsUserRelativeToSaleArea
        For Each relative In UserRelativeToSaleAreas
            If IsEmptyStr(s) Then
                s &= "("
            Else
                s &= ","
            End If

            s &= relative.AreaNo
        Next
        Return (s & ")")
    End Function
    '取用户相关业务区域名称的清单
    Public Function GetRelativeSaleAreaRecNameList() As String
        ' Quoted AreaName values in the same bracketed form, or ")" when there are no entries.
        Dim s As String = ""
        Dim relative As clsUserRelativeToSaleArea
        For Each relative In UserRelativeToSaleAreas
            If IsEmptyStr(s) Then
                s &= "("
            Else
                s &= ","
            End If

            s &= "'" & relative.AreaName & "'"
        Next
        Return (s & ")")
    End Function
    '检查业务区域是否在相关业务区域列表中
    Public Function IsSaleAreaNoInRelativeSaleAreaNoList(ByVal lAreaNo As Integer) As Boolean
        ' Returns True for the first area that matches and is not marked Deleted; otherwise
        ' returns False after the whole list.
        Dim relative As clsUserRelativeToSaleArea
        For Each relative In UserRelativeToSaleAreas
            If Not relative.Deleted And relative.AreaNo = lAreaNo Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Tests whether the user holds every bit of eRight for function title strTitle. It looks in
    ''' FunRights under the key strTitle, a tab and lDeptNo. When bErrHint is True it also shows a
    ''' denial message if the right is missing.
    ''' </summary>
    Public Function HasRight(ByVal eRight As Enum_UserRight, ByVal strTitle As String, Optional ByVal lDeptNo As Integer = 0, Optional ByVal bErrHint As Boolean = False) As Boolean
        Dim b As Boolean

        ' With On Error Resume Next, a missing key or a Nothing entry makes the failing statement
        ' skip. At the first check b keeps its default False; at the second it keeps the first
        ' result. Errors while building the message are skipped the same way.
        On Error Resume Next
        ' (RightData And eRight) = eRight holds only when all bits of eRight are set. For example,
        ' with RightData holding View and Modify, asking for View gives True, and asking for View
        ' Or Delete gives False.
        b = (CType(FunRights.Item(strTitle & vbTab & lDeptNo), clsFunRight).RightData And eRight) = eRight
        ' For a positive department, the entry under department 0 also grants the right, as an
        ' overall permission. With lDeptNo 0 only that 0 entry is checked, and a negative lDeptNo
        ' checks only its own key.
        If lDeptNo > 0 Then
            '增加一个总权限
            b = b Or ((CType(FunRights.Item(strTitle & vbTab & "0"), clsFunRight).RightData And eRight) = eRight)
        End If

        ' The message is built only for a denial when the caller asked for a hint. Otherwise the
        ' method returns silently.
        If Not b And bErrHint Then
            Dim s As String
            s = "您没有在"
            ' The function's description comes from RightTypes under the same title, so a title
            ' must be registered in InitialRightTypes for the message to name it.
            s = s & CType(RightTypes.Item(strTitle), clsFunRightType).Desc & "中进行"
            ' Only single flags have a phrase. A combined eRight matches no Case, and the message
            ' then names no action.
            Select Case eRight
                Case Enum_UserRight.UR_AddNew
                    s = s & "增加记录"
                Case Enum_UserRight.UR_Modify
                    s = s & "修改记录或者进行操作"
                Case Enum_UserRight.UR_Delete
                    s = s & "删除记录"
                Case Enum_UserRight.UR_View
                    s = s & "查看记录"
                Case Enum_UserRight.UR_UpdateStatus
                    s = s & "修改记录状态"
                Case Enum_UserRight.UR_ViewReport
                    s = s & "查看报表"
                Case Enum_UserRight.UR_ViewList
                    s = s & "查看列表"
                Case Enum_UserRight.UR_Print
                    s = s & "打印单据"
                Case Enum_UserRight.UR_PrintReport
                    s = s & "打印报表"
                Case Enum_UserRight.UR_PrintList
                    s = s & "打印列表"
                Case Enum_UserRight.UR_ViewAmount
                    s = s & "查看金额"
                Case Enum_UserRight.UR_ModifyAmount
                    s = s & "修改金额"
                Case Enum_UserRight.UR_ViewPrice
                    s = s & "查看单价"
                Case Enum_UserRight.UR_ModifyPrice
                    s = s & "修改单价"
                Case Enum_UserRight.UR_Copy
                    s = s & "复制数据"
            End Select
            s = s & "的权限。"
            ' The alert only informs the user; the returned value is still b.
            ComFun.Alert(s)
        End If
        Return b
    End Function
    'True 表示保存成功
    Public Function SaveUserRight() As Boolean
        ' Saves the profile in one ExecuteCommands call. The call takes a parent command holding
        ' five child groups: the main row, then employees, hosts, cities and sales areas. It
        ' returns True only after that call succeeds and the collections are brought in step.
        ' Every other path reaches ExitProc and returns the default False.
        Dim parentCmd As clsSqlCommand
        Dim cmd As clsSqlCommand
        Dim cmds As clsSqlCommands
        '相关的职员
        Dim childreltovice As clsUserRelativeToEmp
        '允许登录的主机
        Dim childloginhost As clsUserLoginHost
        '相关的城市
        Dim childrelcity As clsUserRelativeToCity
        '相关的业务区域
        Dim childrelsalearea As clsUserRelativeToSaleArea

        Dim s As String
        Dim eExists As Enum_ExistsRecord
        Dim i As Integer

        Dim relatedEmp As clsEmployee

        ' UserNo is validated through the current user object. If it fails, an alert is shown and
        ' nothing is built or sent.
        If Not CurUser.ValidRecord(UserNo) Then
            Alert("无效的用户内部号，不能保存。")
            GoTo ExitProc
        End If

        ' The evaluator is checked only while the flag is set. A failed check alerts the user and
        ' stops the save.
        If IsRelativeToEvaluateEmp Then
            relatedEmp = New clsEmployee

            If Not relatedEmp.ValidRecord(EvaluateEmpNo) Then
                Alert("无效的参评职员。")
                GoTo ExitProc
            End If
        End If

        ' The parent does not run itself (RunCommand False). It carries @UserNo as InputOutput and
        ' holds the child groups. Its RecNoParamName is "@UserNo", the same name the child
        ' commands give as ParentRecNoParamName.
        parentCmd = New clsSqlCommand
        With parentCmd
            .RecNoParamName = "@UserNo"
            .AddParam("@UserNo", DbType.Int32, UserNo, ParameterDirection.InputOutput)
            .RunCommand = False
        End With

        ' Each group gets a Key string. The four child groups are fetched again by these exact
        ' strings after execution; "UserRights" is not looked up again.
        cmds = New clsSqlCommands
        cmds.Key = "UserRights"

        cmd = New clsSqlCommand
        ' The existence check chooses between Update and Insert. Any other result returns False at
        ' once, before anything runs.
        s = "Select pbUserRight.* From pbUserRight Where UserNo = " & UserNo
        Select Case ExistsRecord2(s)
            Case Enum_ExistsRecord.ER_Exists
                s = "Update pbUserRight " & _
                    "Set IsLimitLoginHost = @IsLimitLoginHost, " & _
                    " IsRelativeToEmp = @IsRelativeToEmp, " & _
                    " EmpNo = @EmpNo, " & _
                    " IsRelativeToEvaluateEmp = @IsRelativeToEvaluateEmp, " & _
                    " EvaluateEmpNo = @EvaluateEmpNo, " & _
                    " PartType = @PartType, " & _
                    " IsRelativeToOrganize = @IsRelativeToOrganize, " & _
                    " IsRelativeToCity = @IsRelativeToCity, " & _
                    " IsRelativeToSaleArea = @IsRelativeToSaleArea, " & _
                    " UserRight = @UserRight, " & _
                    " LoginDateTime = @LoginDateTime, " & _
                    " EditReceiptRight= @EditReceiptRight " & _
                    " Where UserNo = @UserNo"
            Case Enum_ExistsRecord.ER_NotExists
                s = "Insert Into pbUserRight(UserNo,IsLimitLoginHost,IsRelativeToEmp,EmpNo,IsRelativeToEvaluateEmp,EvaluateEmpNo,PartType,IsRelativeToOrganize,IsRelativeToCity,IsRelativeToSaleArea,UserRight,LoginDateTime,EditReceiptRight) " & _
                    "Values(@UserNo,@IsLimitLoginHost,@IsRelativeToEmp,@EmpNo,@IsRelativeToEvaluateEmp,@EvaluateEmpNo,@PartType,@IsRelativeToOrganize,@IsRelativeToCity,@IsRelativeToSaleArea,@UserRight,@LoginDateTime,@EditReceiptRight)"
            Case Else
                Return False
        End Select
        With cmd
            ' Update and Insert use the same parameter names, so the single AddParam list below
            ' serves both texts.
            .Command.CommandText = s
            .Command.CommandType = CommandType.Text
            .AddParam("@UserNo", DbType.Int32, UserNo)
            .AddParam("@IsLimitLoginHost", DbType.Boolean, IsLimitLoginHost)
            .AddParam("@IsRelativeToEmp", DbType.Boolean, IsRelativeToEmp)
            .AddParam("@EmpNo", DbType.Int32, EmpNo)

            .AddParam("@IsRelativeToEvaluateEmp", DbType.Boolean, IsRelativeToEvaluateEmp)
            .AddParam("@EvaluateEmpNo", DbType.Int32, EvaluateEmpNo)

            ' Enum values are sent as Int32 through CInt. FillUserRight reads them back by
            ' implicit conversion.
            .AddParam("@PartType", DbType.Int32, CInt(PartType))
            .AddParam("@IsRelativeToOrganize", DbType.Boolean, IsRelativeToOrganize)
            .AddParam("@IsRelativeToCity", DbType.Boolean, IsRelativeToCity)
            .AddParam("@IsRelativeToSaleArea", DbType.Boolean, IsRelativeToSaleArea)

            ' Both blobs are XML-serialized and then passed through SerializeString, the exact
            ' reverse of the DeSerializeString and XmlDeSerialize chain in FillUserRight. A change
            ' to one side must be mirrored on the other.
            .AddParam("@UserRight", DbType.Binary, SerializeString(FunRights.XmlSerialize))
            .AddParam("@LoginDateTime", DbType.Binary, SerializeString(LoginDateTime.XmlSerialize))
            .AddParam("@EditReceiptRight", DbType.Int32, CInt(EditReceiptRight))


            .RunCommand = True
        End With
        cmds.Add(cmd)
        ' Groups are added in a fixed order: the main row first, then employees, hosts, cities and
        ' sales areas.
        parentCmd.ChildCommandsCollection.Add(cmds)

        cmds = New clsSqlCommands
        cmds.Key = "UserRelativeToEmps"
        ' Only children marked Modified produce a command, so unchanged rows send nothing.
        For Each childreltovice In UserRelativeToEmps
            If childreltovice.Modified Then
                If childreltovice.Deleted Then
                    ' A deleted child with DetailNo 0 or less has no stored row, so no command is
                    ' sent for it. It is still removed from the collection after a successful
                    ' save.
                    If childreltovice.DetailNo > 0 Then
                        s = "Delete From pbUserRelativeToEmp " & _
                            "Where DetailNo = " & childreltovice.DetailNo
                        cmd = New clsSqlCommand
                        cmd.Command.CommandText = s
                        cmd.Command.CommandType = CommandType.Text
                        cmd.RunCommand = True
                        cmds.Add(cmd)
                    End If
                Else
                    ' A non-deleted child is sent through the stored procedure with @DetailNo as
                    ' InputOutput. RecNoParamName names that parameter so its value can be read
                    ' back after execution, and Key is the child's own Key so the command can be
                    ' found again.
                    cmd = New clsSqlCommand
                    With cmd
                        .ParentRecNoParamName = "@UserNo"
                        .RecNoParamName = "@DetailNo"
                        .Command.CommandText = "spcr_SavepbUserRelativeToEmp"
                        .Command.CommandType = CommandType.StoredProcedure
                        .Key = childreltovice.Key
                        .AddParam("@DetailNo", DbType.Int32, childreltovice.DetailNo, ParameterDirection.InputOutput)
                        ' The child's stored UserNo is passed here. After a successful save the
                        ' child's UserNo is overwritten with Me.UserNo.
                        .AddParam("@UserNo", DbType.Int32, childreltovice.UserNo)
                        .AddParam("@EntryNo", DbType.Int32, childreltovice.EntryNo)
                        .AddParam("@EmpNo", DbType.Int32, childreltovice.EmpNo)
                        .RunCommand = True
                    End With
                    cmds.Add(cmd)
                End If
            End If
        Next
        parentCmd.ChildCommandsCollection.Add(cmds)

        cmds = New clsSqlCommands
        cmds.Key = "UserLoginHosts"
        ' The same delete-or-save pattern for login hosts, keyed under "UserLoginHosts".
        For Each childloginhost In UserLoginHosts
            If childloginhost.Modified Then
                If childloginhost.Deleted Then
                    If childloginhost.DetailNo > 0 Then
                        s = "Delete From pbUserLoginHost " & _
                            "Where DetailNo = " & childloginhost.DetailNo
                        cmd = New clsSqlCommand
                        cmd.Command.CommandText = s
                        cmd.Command.CommandType = CommandType.Text
                        cmd.RunCommand = True
                        cmds.Add(cmd)
                    End If
                Else
                    cmd = New clsSqlCommand
                    With cmd
                        .ParentRecNoParamName = "@UserNo"
                        .RecNoParamName = "@DetailNo"
                        .Command.CommandText = "spcr_SavepbUserLoginHost"
                        .Command.CommandType = CommandType.StoredProcedure
                        .Key = childloginhost.Key
                        .AddParam("@DetailNo", DbType.Int32, childloginhost.DetailNo, ParameterDirection.InputOutput)
                        .AddParam("@UserNo", DbType.Int32, childloginhost.UserNo)
                        .AddParam("@EntryNo", DbType.Int32, childloginhost.EntryNo)
                        ' HostName is the only string parameter among the child commands and takes
                        ' the extra AddParam arguments shown.
                        .AddParam("@HostName", DbType.String, childloginhost.HostName, ParameterDirection.Input, -1, -1, 50)
                        .RunCommand = True
                    End With
                    cmds.Add(cmd)
                End If
            End If
        Next
        parentCmd.ChildCommandsCollection.Add(cmds)

        '相关城市
        cmds = New clsSqlCommands
        ' The same pattern for cities. The Key string must match the one used to fetch this group
        ' after execution.
        cmds.Key = "UserRelativeToCitys"
        For Each childrelcity In UserRelativeToCitys
            If childrelcity.Modified Then
                If childrelcity.Deleted Then
                    If childrelcity.DetailNo > 0 Then
                        s = "Delete From pbUserRelativeToCity " & _
                            "Where DetailNo = " & childrelcity.DetailNo
                        cmd = New clsSqlCommand
                        cmd.Command.CommandText = s
                        cmd.Command.CommandType = CommandType.Text
                        cmd.RunCommand = True
                        cmds.Add(cmd)
                    End If
                Else
                    cmd = New clsSqlCommand
                    With cmd
                        .ParentRecNoParamName = "@UserNo"
                        .RecNoParamName = "@DetailNo"
                        .Command.CommandText = "spcr_SavepbUserRelativeToCity"
                        .Command.CommandType = CommandType.StoredProcedure
                        .Key = childrelcity.Key
                        .AddParam("@DetailNo", DbType.Int32, childrelcity.DetailNo, ParameterDirection.InputOutput)
                        .AddParam("@UserNo", DbType.Int32, childrelcity.UserNo)
                        .AddParam("@EntryNo", DbType.Int32, childrelcity.EntryNo)
                        .AddParam("@CityNo", DbType.Int32, childrelcity.CityNo)
                        .RunCommand = True
                    End With
                    cmds.Add(cmd)
                End If
            End If
        Next
        parentCmd.ChildCommandsCollection.Add(cmds)
        '相关业务区域
        cmds = New clsSqlCommands
        ' The same pattern for sales areas, sending both CityNo and AreaNo.
        cmds.Key = "UserRelativeToSaleAreas"
        For Each childrelsalearea In UserRelativeToSaleAreas
            If childrelsalearea.Modified Then
                If childrelsalearea.Deleted Then
                    If childrelsalearea.DetailNo > 0 Then
                        s = "Delete From pbUserRelativeToSaleArea " & _
                            "Where DetailNo = " & childrelsalearea.DetailNo
                        cmd = New clsSqlCommand
                        cmd.Command.CommandText = s
                        cmd.Command.CommandType = CommandType.Text
                        cmd.RunCommand = True
                        cmds.Add(cmd)
                    End If
                Else
                    cmd = New clsSqlCommand
                    With cmd
                        .ParentRecNoParamName = "@UserNo"
                        .RecNoParamName = "@DetailNo"
                        .Command.CommandText = "spcr_SavepbUserRelativeToSaleArea"
                        .Command.CommandType = CommandType.StoredProcedure
                        .Key = childrelsalearea.Key
                        .AddParam("@DetailNo", DbType.Int32, childrelsalearea.DetailNo, ParameterDirection.InputOutput)
                        .AddParam("@UserNo", DbType.Int32, childrelsalearea.UserNo)
                        .AddParam("@EntryNo", DbType.Int32, childrelsalearea.EntryNo)
                        .AddParam("@CityNo", DbType.Int32, childrelsalearea.CityNo)
                        .AddParam("@AreaNo", DbType.Int32, childrelsalearea.AreaNo)
                        .RunCommand = True
                    End With
                    cmds.Add(cmd)
                End If
            End If
        Next
        parentCmd.ChildCommandsCollection.Add(cmds)

        ' If execution fails, the method falls through to ExitProc and returns False. The
        ' collections and flags stay as they were, so a later save builds the same commands again.
        If ExecuteCommands(parentCmd) Then
            '相关人员
            For i = UserRelativeToEmps.Count - 1 To 0 Step -1
                ' The loop runs backwards because Remove shifts later items down; a forward loop
                ' would skip the item after each removal.
                childreltovice = CType(UserRelativeToEmps.Item(i), clsUserRelativeToEmp)
                If childreltovice.Deleted Then
                    ' Deleted children leave the collection, whether or not a database row
                    ' existed.
                    UserRelativeToEmps.Remove(childreltovice)
                Else
                    If childreltovice.Modified Then
                        childreltovice.UserNo = UserNo
                        ' The group is found by the same Key string assigned when it was built.
                        cmds = parentCmd.ChildCommandsCollection("UserRelativeToEmps")
                        ' Each Modified, non-deleted child had a command added under its own Key
                        ' above, and that is the command fetched here.
                        cmd = cmds.Item(childreltovice.Key)
                        ' The value of the @DetailNo output parameter becomes the child's
                        ' DetailNo, so the next save passes this key back in through @DetailNo.
                        childreltovice.DetailNo = CInt(cmd.Command.Parameters(cmd.RecNoParamName).Value)
                    End If
                End If
            Next
            '允许登录主机
            For i = UserLoginHosts.Count - 1 To 0 Step -1
                childloginhost = CType(UserLoginHosts.Item(i), clsUserLoginHost)
                If childloginhost.Deleted Then
                    UserLoginHosts.Remove(childloginhost)
                Else
                    If childloginhost.Modified Then
                        childloginhost.UserNo = UserNo
                        cmds = parentCmd.ChildCommandsCollection("UserLoginHosts")
                        cmd = cmds.Item(childloginhost.Key)
                        childloginhost.DetailNo = CInt(cmd.Command.Parameters(cmd.RecNoParamName).Value)
                    End If
                End If
            Next
            '相关城市
            For i = UserRelativeToCitys.Count - 1 To 0 Step -1
                childrelcity = CType(UserRelativeToCitys.Item(i), clsUserRelativeToCity)
                If childrelcity.Deleted Then
                    UserRelativeToCitys.Remove(childrelcity)
                Else
                    If childrelcity.Modified Then
                        childrelcity.UserNo = UserNo
                        cmds = parentCmd.ChildCommandsCollection("UserRelativeToCitys")
                        cmd = cmds.Item(childrelcity.Key)
                        childrelcity.DetailNo = CInt(cmd.Command.Parameters(cmd.RecNoParamName).Value)
                    End If
                End If
            Next
            '相关业务区域
            For i = UserRelativeToSaleAreas.Count - 1 To 0 Step -1
                childrelsalearea = CType(UserRelativeToSaleAreas.Item(i), clsUserRelativeToSaleArea)
                If childrelsalearea.Deleted Then
                    UserRelativeToSaleAreas.Remove(childrelsalearea)
                Else
                    If childrelsalearea.Modified Then
                        childrelsalearea.UserNo = UserNo
                        cmds = parentCmd.ChildCommandsCollection("UserRelativeToSaleAreas")
                        cmd = cmds.Item(childrelsalearea.Key)
                        childrelsalearea.DetailNo = CInt(cmd.Command.Parameters(cmd.RecNoParamName).Value)
                    End If
                End If
            Next
            ' Clears the flags at every level, so WholeModified reads False until the next edit.
            WholeModified = False
            Return True
        End If
ExitProc:
    End Function
    '初始化版本权限定义
    Private Sub InitialRightTypes()
        ' Replaces RightTypes with a new catalog. Each Add gives a key, display text passed
        ' through ModuleCommonFunction.Map_S_T, a system ID, a False argument and the bitmask of
        ' operations offered for that function. The keys are the titles HasRight receives as
        ' strTitle. The method is Private and called only from New.
        RightTypes = New clsFunRightTypes
        With RightTypes
            ' Masks are combined with Or. The key must match the title part of the FunRights keys,
            ' which HasRight builds as title, tab and department number.
            .Add("M_SalesTask", ModuleCommonFunction.Map_S_T("营销任务分配"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_VisitRecord", ModuleCommonFunction.Map_S_T("客户拜访记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_AbnormalRecord", ModuleCommonFunction.Map_S_T("异常客户记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ITCCallingup", ModuleCommonFunction.Map_S_T("语音接听记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_CustomerTrasferList", ModuleCommonFunction.Map_S_T("客户移交清单"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_TelSalesStatistic", ModuleCommonFunction.Map_S_T("约洽情况统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_METelSalesStatistic", ModuleCommonFunction.Map_S_T("移动总机约洽情况统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_DocSalesStatistic", ModuleCommonFunction.Map_S_T("签单情况统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_AbnormalStatistic", ModuleCommonFunction.Map_S_T("异常客户反馈统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCard", ModuleCommonFunction.Map_S_T("预付费卡资料维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_BindRecordList", ModuleCommonFunction.Map_S_T("预付费卡(解)绑卡记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardTransfer", ModuleCommonFunction.Map_S_T("预付费卡转卡记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardSupply", ModuleCommonFunction.Map_S_T("预付费卡充值记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardToSupply", ModuleCommonFunction.Map_S_T("待充值预付费卡计算表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardToSupply2", ModuleCommonFunction.Map_S_T("待充值预付费卡计算表2"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardSCESchedule", ModuleCommonFunction.Map_S_T("预付费卡充值消费余额一览表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardDCSReport", ModuleCommonFunction.Map_S_T("预付费卡日话费分析表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_DailySumForOrderReport", ModuleCommonFunction.Map_S_T("订单日话费汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' This entry offers only UR_ViewList, so no other operation can be granted
            ' meaningfully for it.
            .Add("M_DailySumForOrderReportC200", ModuleCommonFunction.Map_S_T("C200订单日话费汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewList)
            .Add("M_MonthlySumForTelSalesReport", ModuleCommonFunction.Map_S_T("营销员日话费汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PrepayCardIllegalConsumeReport", ModuleCommonFunction.Map_S_T("预付费卡非法消费统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' Entries whose mask is UR_Modify alone act as a single yes-or-no grant, tested by
            ' HasRight with UR_Modify.
            .Add("M_PrepayCardEndToNextDay", ModuleCommonFunction.Map_S_T("台帐结转"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_PrepayCardImportData", ModuleCommonFunction.Map_S_T("预付费卡台帐数据导入"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_PrepayCardImportData200", ModuleCommonFunction.Map_S_T("200预付费卡台帐数据导入"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)

            ' Every entry in this group of downloads carries UR_Modify alone.
            .Add("M_Down96877Detail", ModuleCommonFunction.Map_S_T("96877清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_Down200Detail", ModuleCommonFunction.Map_S_T("200清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_Down96168Detail", ModuleCommonFunction.Map_S_T("96168清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_DownHK197Detail", ModuleCommonFunction.Map_S_T("宏科197清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_DownYK197Detail", ModuleCommonFunction.Map_S_T("远科197清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_DownGlobalDetail", ModuleCommonFunction.Map_S_T("综合业务清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_DownMobileDetail", ModuleCommonFunction.Map_S_T("移动套餐清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_Down17969Detail", ModuleCommonFunction.Map_S_T("17969清单下载"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)

            .Add("M_OrderList", ModuleCommonFunction.Map_S_T("订单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MobileOnlineSumRpt", ModuleCommonFunction.Map_S_T("集群代码在网线数报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            ' This entry is filed under ES_ContactBook and, unlike most maintenance entries, also
            ' offers UR_Print.
            .Add("M_MobileGroup", ModuleCommonFunction.Map_S_T("短号集群维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_Print Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' UR_Print alone, so printing is the only operation this entry offers.
            .Add("M_MobileGroupPrintCachet", ModuleCommonFunction.Map_S_T("短号集群打印公章"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_Print)
            .Add("M_MobileGroupOrderList", ModuleCommonFunction.Map_S_T("短号订单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_HolMobileGroupOrderList", ModuleCommonFunction.Map_S_T("欢乐在线订单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileGroupApplyOrderList", ModuleCommonFunction.Map_S_T("移动短号彩铃业务申请单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileGroupOrder_ChangeGroupID", ModuleCommonFunction.Map_S_T("短号订单改网权限"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileGroupOrder_SplitOrder", ModuleCommonFunction.Map_S_T("短号订单分单权限"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileGroupOrderBatchSetTime", ModuleCommonFunction.Map_S_T("短号订单批量开通"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileGroupOrderDelTelCode", ModuleCommonFunction.Map_S_T("短号订单批量删除主叫明细"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileGroupApplyOrderBatchSetTime", ModuleCommonFunction.Map_S_T("短号彩铃业务申请单批量更新状态"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_ReadMobileGroupOrder", ModuleCommonFunction.Map_S_T("短号登记申请表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_ShortNumberConfirm", ModuleCommonFunction.Map_S_T("呼叫中心任务池"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TelCodePool", ModuleCommonFunction.Map_S_T("呼叫中心号码池"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TelOnline", ModuleCommonFunction.Map_S_T("在线号码"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_CallCenterQueryResult", ModuleCommonFunction.Map_S_T("呼叫结果查询"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_OrderToPreReceipt", ModuleCommonFunction.Map_S_T("订单预收款金额对比"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)


            .Add("M_CCTaskSumRpt", ModuleCommonFunction.Map_S_T("呼叫中心项目任务统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_VisitRecordForMobileConfirm", ModuleCommonFunction.Map_S_T("短号订单拜访记录单列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            ' These two entries take their display text from
            ' UserDiary.UserDiary.ConvertTitleToFunctionDefines with the same key, instead of a
            ' literal string.
            .Add("TM_IsAllowAutoCallOut", ModuleCommonFunction.Map_S_T(UserDiary.UserDiary.ConvertTitleToFunctionDefines("TM_IsAllowAutoCallOut")), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("TM_TelMonitor", ModuleCommonFunction.Map_S_T(UserDiary.UserDiary.ConvertTitleToFunctionDefines("TM_TelMonitor")), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileTelCodeToOrderList", ModuleCommonFunction.Map_S_T("短号订单主叫对应列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileSumBySalesReport", ModuleCommonFunction.Map_S_T("业务员短号业绩汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobilePortFolioDetailRpt", ModuleCommonFunction.Map_S_T("业务员短号彩铃业绩明细表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ImportShortNumberConfirm", ModuleCommonFunction.Map_S_T("批量导入移动业务确认状态"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_ImportBossShortNumber", ModuleCommonFunction.Map_S_T("批量导入移动回盘数据"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_SendMessage", ModuleCommonFunction.Map_S_T("发送短信"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileDetailConfirmRpt", ModuleCommonFunction.Map_S_T("短号彩铃状态反馈表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileIncreasedSumRpt", ModuleCommonFunction.Map_S_T("增线测算表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileGroupIncreasedSumRpt", ModuleCommonFunction.Map_S_T("集群增线核算表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileLossRateSumRpt", ModuleCommonFunction.Map_S_T("短号彩铃流失率汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileGroupSalesSuccessRateRpt", ModuleCommonFunction.Map_S_T("短号营销成功率"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileDeptSumRpt", ModuleCommonFunction.Map_S_T("各分部入单统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileOrderSumRpt", ModuleCommonFunction.Map_S_T("订单汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_HolMobileOrderRpt", ModuleCommonFunction.Map_S_T("欢乐在线提交数据表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_NoticeSubmitRpt", ModuleCommonFunction.Map_S_T("通知类提交数据表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_TDNoticeCountRpt", ModuleCommonFunction.Map_S_T("TD通知统计报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_HolNoticeCountRpt", ModuleCommonFunction.Map_S_T("欢乐在线统计报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileProdMonthlyRpt", ModuleCommonFunction.Map_S_T("各产品业绩月报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileProdDailyRpt", ModuleCommonFunction.Map_S_T("各产品业绩日报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_ColorRingGroup", ModuleCommonFunction.Map_S_T("彩铃集群维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ColorRingOrderList", ModuleCommonFunction.Map_S_T("彩铃订单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ColorRingOrderBatchSetTime", ModuleCommonFunction.Map_S_T("彩铃订单批量开通"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileExchangeGroup", ModuleCommonFunction.Map_S_T("移动总机维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_Print Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileExchangeOrderList", ModuleCommonFunction.Map_S_T("移动总机订单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' This entry and the next add UR_ViewList to the usual maintenance mask.
            .Add("M_SalesTaskForMobileExchange", ModuleCommonFunction.Map_S_T("移动总机营销任务池"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_ViewList Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_SalesTaskForTDFixedTelList", ModuleCommonFunction.Map_S_T("TD固话营销任务池"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_ViewList Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_VisitRecordForMobileExchangeList", ModuleCommonFunction.Map_S_T("移动总机客户拜访记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_CustomerForMETrasferList", ModuleCommonFunction.Map_S_T("移动总机客户移交清单"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileExchangeOrder_InputOpenStopInfo", ModuleCommonFunction.Map_S_T("移动总机订单录入开通时间"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileExchangeOrder_ChangeExchangeID", ModuleCommonFunction.Map_S_T("移动总机订单改网权限"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileExchangeOrder_SplitOrder", ModuleCommonFunction.Map_S_T("移动总机订单分单权限"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)

            .Add("M_MobileExchangeOrderBatchSetTime", ModuleCommonFunction.Map_S_T("移动总机订单批量开通"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)

            .Add("M_ReadMobileExchangeOrder", ModuleCommonFunction.Map_S_T("移动总机登记申请表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_MobileTelCodeToExchangeOrderList", ModuleCommonFunction.Map_S_T("移动总机订单主叫对应列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_PreReceiptSummaryReport", ModuleCommonFunction.Map_S_T("核销预收款汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_PreReceiptReport", ModuleCommonFunction.Map_S_T("预收款报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TransferStatistic", ModuleCommonFunction.Map_S_T("移动总机移交情况统计报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_UnReceiptReport", ModuleCommonFunction.Map_S_T("未回款报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_RebackReceiptReport", ModuleCommonFunction.Map_S_T("退款报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TelCodeConfirmReport", ModuleCommonFunction.Map_S_T("呼叫中心确认统计报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_CommissionReceipt", ModuleCommonFunction.Map_S_T("移动托收管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MEBillReceiptList", ModuleCommonFunction.Map_S_T("移动总机帐单收款列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_BuinessCallOpenedConsumedReport", ModuleCommonFunction.Map_S_T("商务电话开通消费报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_ImportMECallBill", ModuleCommonFunction.Map_S_T("导入移动总机话费清单"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_TelCodeToOrderCardList", ModuleCommonFunction.Map_S_T("主叫订单卡号对应列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' UR_View alone, granted or refused as a single permission.
            .Add("M_OrderViewCardID", ModuleCommonFunction.Map_S_T("订单中看卡号"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View)

            .Add("M_ExportOrderDetail", ModuleCommonFunction.Map_S_T("导出订单明细记录"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)

            .Add("M_BusiRate", ModuleCommonFunction.Map_S_T("资费表维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_FreeGiveRecordList", ModuleCommonFunction.Map_S_T("赠送话费记录单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_CalcRate", ModuleCommonFunction.Map_S_T("资费计算"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_WageItemInput", ModuleCommonFunction.Map_S_T("工资项目数据录入"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_OPLevel", ModuleCommonFunction.Map_S_T("业务级别维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_OPOrganize", ModuleCommonFunction.Map_S_T("业务团队维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_IDCard", ModuleCommonFunction.Map_S_T("身份证号码维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_WageItem", ModuleCommonFunction.Map_S_T("工资项目"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify)
            .Add("M_PeriodicBillList", ModuleCommonFunction.Map_S_T("话费帐单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_InvoiceList", ModuleCommonFunction.Map_S_T("发票维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PreReceiptList", ModuleCommonFunction.Map_S_T("预收款单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptList", ModuleCommonFunction.Map_S_T("收款单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptApplyList", ModuleCommonFunction.Map_S_T("收款申请单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptSpecialList", ModuleCommonFunction.Map_S_T("特别收款单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptFailureList", ModuleCommonFunction.Map_S_T("收款失败记录单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_ReceiptCheckList", ModuleCommonFunction.Map_S_T("收款单审核列表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_InvoiceIOList", ModuleCommonFunction.Map_S_T("发票领(回收)记录单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_PayableBillList", ModuleCommonFunction.Map_S_T("应收帐单查询"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_OrderQtySumReport", ModuleCommonFunction.Map_S_T("订单数量统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_PeriodicBillSumReport", ModuleCommonFunction.Map_S_T("业绩汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptSumBySalesReport", ModuleCommonFunction.Map_S_T("业务员收款汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptSumReport", ModuleCommonFunction.Map_S_T("业务收款汇总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptSumByPeriodReport", ModuleCommonFunction.Map_S_T("业务帐期回款总表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReceiptSumByReceiversReport", ModuleCommonFunction.Map_S_T("收款员欠/收统计表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Continent", ModuleCommonFunction.Map_S_T("地区/洲维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' Entries filed under ES_AllSystem, such as this one, share the standard view, add,
            ' modify, delete and report mask.
            .Add("M_Country", ModuleCommonFunction.Map_S_T("国家维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_City", ModuleCommonFunction.Map_S_T("城市维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Area", ModuleCommonFunction.Map_S_T("业务区域维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Region", ModuleCommonFunction.Map_S_T("省份"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_AreaCode", ModuleCommonFunction.Map_S_T("电话区号"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_LocalPrefix", ModuleCommonFunction.Map_S_T("本地电话字头"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_MobileGlobalPrefix", ModuleCommonFunction.Map_S_T("全球通号段"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_OrderArea", ModuleCommonFunction.Map_S_T("订单片区"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Bank", ModuleCommonFunction.Map_S_T("开户银行"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_TDBuinessKind", ModuleCommonFunction.Map_S_T("TD业务类型维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_Department", ModuleCommonFunction.Map_S_T("部门维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_DeptType", ModuleCommonFunction.Map_S_T("部门类别维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileSalesType", ModuleCommonFunction.Map_S_T("业务人员分类"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewAmount)

            .Add("M_BusiType", ModuleCommonFunction.Map_S_T("业务类别维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TeamArea", ModuleCommonFunction.Map_S_T("团队区域维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TeamGroup", ModuleCommonFunction.Map_S_T("团队组别维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' Unlike the other maintenance entries around it, M_Employee also offers UR_ViewList.
            .Add("M_Employee", ModuleCommonFunction.Map_S_T("职员维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount Or Enum_UserRight.UR_ViewList)
            ' M_Customer is the one entry in this catalog filed under ES_Finance.
            .Add("M_Customer", ModuleCommonFunction.Map_S_T("客户维护"), Enum_SystemID.ES_Finance, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Duty", ModuleCommonFunction.Map_S_T("职位维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_AcademicRecords", ModuleCommonFunction.Map_S_T("学历维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_Credential", ModuleCommonFunction.Map_S_T("证件名称维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_ReasonForReceiptFailure", ModuleCommonFunction.Map_S_T("收款失败原因维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileConsultingType", ModuleCommonFunction.Map_S_T("移动咨询类别维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileComplainType", ModuleCommonFunction.Map_S_T("移动投诉类别维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_InvoiceType", ModuleCommonFunction.Map_S_T("发票类别维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_EvaluateGroup", ModuleCommonFunction.Map_S_T("评估类别维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_EvaluateRecordList", ModuleCommonFunction.Map_S_T("评估记录单维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_TaskItem", ModuleCommonFunction.Map_S_T("呼叫中心项目维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileConfirmStatus", ModuleCommonFunction.Map_S_T("主叫状态维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileConfirmReason", ModuleCommonFunction.Map_S_T("主叫原因维护"), Enum_SystemID.ES_ContactBook, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("M_SMS", ModuleCommonFunction.Map_S_T("短信维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_SMS_WORDS", ModuleCommonFunction.Map_S_T("短信常用语言维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_EntCard", ModuleCommonFunction.Map_S_T("企业名片维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_MobileGroupDeadline", ModuleCommonFunction.Map_S_T("截单日期维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            ' The key has no M_ or TM_ prefix, and the mask is UR_View alone.
            .Add("SystemParam", ModuleCommonFunction.Map_S_T("系统参数"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View)

            ' This entry offers list and report operations but not UR_View.
            .Add("M_UserDiary", ModuleCommonFunction.Map_S_T("用户日志维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount Or Enum_UserRight.UR_ViewList)
            .Add("M_Role", ModuleCommonFunction.Map_S_T("角色维护"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_DayStreamReport", ModuleCommonFunction.Map_S_T("月流量报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TotalStreamReport", ModuleCommonFunction.Map_S_T("总机网预存余额报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MobileExchangeSearchReport", ModuleCommonFunction.Map_S_T("总机查询报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MobileExchangeSalaryDetail", ModuleCommonFunction.Map_S_T("总机工资明细报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_CallCenterMonthReprot", ModuleCommonFunction.Map_S_T("呼叫中心月份累计报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_RestReport", ModuleCommonFunction.Map_S_T("休息情况报表"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MaskTelCode", ModuleCommonFunction.Map_S_T("屏蔽主叫号码"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_CallCenterQuery", ModuleCommonFunction.Map_S_T("呼叫中心数据查询"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_DocSalesAlter", ModuleCommonFunction.Map_S_T("跟单员修改"), Enum_SystemID.ES_AllSystem, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDOrderList", ModuleCommonFunction.Map_S_T("TD 业务管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_MobileExchangeCardManager", ModuleCommonFunction.Map_S_T("总机卡号管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_YXTOrderList", ModuleCommonFunction.Map_S_T("YXT 订单管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_YXTSalesTask", ModuleCommonFunction.Map_S_T("YXT 营销任务"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("M_CustomerForTDTrasferList", ModuleCommonFunction.Map_S_T("TD固话客户移交清单"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDNumberManager", ModuleCommonFunction.Map_S_T("TD号码管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDAccountToTrial", ModuleCommonFunction.Map_S_T("TD订单帐号送审"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDOrderReciprocal", ModuleCommonFunction.Map_S_T("TD订单数据回访"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDCollection", ModuleCommonFunction.Map_S_T("TD收款维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_GSMManager", ModuleCommonFunction.Map_S_T("全球通号码维护"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            ' Report-only entries offer just ViewReport, PrintReport and ViewAmount.
            .Add("TM_YXTDaySalesDetailReport", ModuleCommonFunction.Map_S_T("日营销员明细报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_YXTTimelyStatisticsRpt", ModuleCommonFunction.Map_S_T("系统即时统计报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_YXTMonthStaticsRpt", ModuleCommonFunction.Map_S_T("YXT业绩月报"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_YXTGroupDayOrder", ModuleCommonFunction.Map_S_T("YXT小组排名日报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDSubmitStatics", ModuleCommonFunction.Map_S_T("TD累计交单明细表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDGlobalCostAvgRpt", ModuleCommonFunction.Map_S_T("TD全球通代付成本分摊表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDPayAccountRpt", ModuleCommonFunction.Map_S_T("TD宏科代付帐务报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDleaflettingRpt", ModuleCommonFunction.Map_S_T("TD派单明细表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDBusinessSalesRpt", ModuleCommonFunction.Map_S_T("TD商务部销售报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_TDBillManager", ModuleCommonFunction.Map_S_T("TD账单管理"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_View Or Enum_UserRight.UR_AddNew Or Enum_UserRight.UR_Modify Or Enum_UserRight.UR_Delete Or Enum_UserRight.UR_UpdateStatus Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_BuinessTypeDarRpt", ModuleCommonFunction.Map_S_T("业务类别日报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_Modify Or Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            .Add("TM_BuinessOpenDetailRpt", ModuleCommonFunction.Map_S_T("业务类别开通日报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

            .Add("TM_YXTMonthOpenDetailRpt", ModuleCommonFunction.Map_S_T("医讯通开通退订报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)
            ' Last entry. A function added to the catalog becomes known to HasRight's message text
            ' and to anything else that reads RightTypes.
            .Add("TM_YXTLostRpt", ModuleCommonFunction.Map_S_T("医讯通流失报表"), Enum_SystemID.ES_CRM, False, Enum_UserRight.UR_ViewReport Or Enum_UserRight.UR_PrintReport Or Enum_UserRight.UR_ViewAmount)

        End With
    End Sub
    '检查是否于有效时段中
    Public Function ValidLoginTime() As Boolean
        ' Applies two independent limits from LoginDateTime, a date range and a weekday time
        ' window. It returns True when neither is switched on, or when the current moment passes
        ' every check that is.
        With LoginDateTime
            If .IsDateLimited Then
                ' Only date parts are compared, so both end days count in full. Any time on the
                ' DateEnd day passes, and the next day fails.
                If Now.Date < .DateBegin.Date Or Now.Date > .DateEnd.Date Then
                    Return False
                End If
            End If
            ' The time check uses the settings of the current weekday alone.
            If .IsTimeLimited Then
                Dim dateBegin As Date
                Dim dateEnd As Date
                ' The Select covers all seven DayOfWeek values. A day whose flag is off denies
                ' login at once; otherwise that day's begin and end times are taken.
                Select Case Now.DayOfWeek
                    Case DayOfWeek.Monday
                        If Not .Monday Then Return False
                        dateBegin = .MondayBegin
                        dateEnd = .MondayEnd
                    Case DayOfWeek.Tuesday
                        If Not .Tuesday Then Return False
                        dateBegin = .TuesdayBegin
                        dateEnd = .TuesdayEnd
                    Case DayOfWeek.Wednesday
                        If Not .Wednesday Then Return False
                        dateBegin = .WednesdayBegin
                        dateEnd = .WednesdayEnd
                    Case DayOfWeek.Thursday
                        If Not .Thursday Then Return False
                        dateBegin = .ThursdayBegin
                        dateEnd = .ThursdayEnd
                    Case DayOfWeek.Friday
                        If Not .Friday Then Return False
                        dateBegin = .FridayBegin
                        dateEnd = .FridayEnd
                    Case DayOfWeek.Saturday
                        If Not .Saturday Then Return False
                        dateBegin = .SaturdayBegin
                        dateEnd = .SaturdayEnd
                    Case DayOfWeek.Sunday
                        If Not .Sunday Then Return False
                        dateBegin = .SundayBegin
                        dateEnd = .SundayEnd
                End Select
                ' Only the time of day of the stored value is kept. It is rebuilt on today's date
                ' through formatted text and converted back to Date implicitly, as Option Strict
                ' is Off. For example, a stored end of 17:30 becomes today at 17:30:00.
                dateBegin = Format(Now.Date, "yyyy-MM-dd") & " " & Format(dateBegin, "HH:mm:ss")
                dateEnd = Format(Now.Date, "yyyy-MM-dd") & " " & Format(dateEnd, "HH:mm:ss")
                ' An end earlier than the begin means the window runs past midnight. Begin 22:00
                ' and end 06:00 become yesterday 22:00 to today 06:00 up to today's end, else
                ' today 22:00 to tomorrow 06:00, instead of an empty window.
                If dateEnd < dateBegin Then
                    ' When begin and end are equal, this branch is skipped and the window is that
                    ' single second.
                    If Now <= dateEnd Then dateBegin = dateBegin.AddDays(-1) Else dateEnd = dateEnd.AddDays(1)
                End If
                ' Both bounds are inclusive. With 08:30 to 17:30, a login at 17:30:00 passes and
                ' one at 17:30:01 fails.
                If Now < dateBegin Or Now > dateEnd Then
                    Return False
                End If
            End If
        End With
        ' Reached when no limit is on, or every active limit passed.
        Return True
    End Function
    ''' <summary>
    ''' Registers every key the properties read, with its starting value, and then fills the
    ''' catalog. InitialRightTypes runs last and assigns RightTypes through its setter, which raises
    ''' Modified. A new instance therefore reports WholeModified True until FillUserRight or
    ''' SaveUserRight clears it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' A UserNo of 0 is the starting value. SaveUserRight refuses to save unless
        ' CurUser.ValidRecord accepts the UserNo it holds.
        AddProp("UserNo", 0)
        AddProp("IsLimitLoginHost", False)
        AddProp("IsRelativeToEmp", False)
        AddProp("EmpNo", 0)
        AddProp("EmpID", "")
        AddProp("EmpName", "")

        AddProp("IsRelativeToEvaluateEmp", False)
        AddProp("EvaluateEmpNo", 0)
        AddProp("EvaluateEmpID", "")
        AddProp("EvaluateEmpName", "")
        AddProp("EditReceiptRight", Enum_EditReceiptRight.None)
        AddProp("PartType", Enum_SalesType.None)
        ' Seeded from the same function the PartType setter uses, so the value and its description
        ' start out consistent.
        AddProp("PartTypeDesc", GetPartTypeDesc(Enum_SalesType.None))
        AddProp("IsRelativeToOrganize", False)
        AddProp("IsRelativeToCity", False)
        AddProp("IsRelativeToSaleArea", False)
        ' The only place SystemID gets a value inside this class.
        AddProp("SystemID", Enum_SystemID.ES_AllSystem)
        ' An empty catalog is registered first so the key exists; InitialRightTypes then replaces
        ' it with the filled one.
        AddProp("RightTypes", New clsFunRightTypes)
        AddProp("FunRights", New clsFunRights)
        AddProp("LoginDateTime", New clsLoginDateTime)
        ' The child collections exist from construction, so WholeModified, the list helpers and
        ' FillUserRight's Clear calls can reach them before any load.
        AddProp("UserRelativeToEmps", New clsUserRelativeToEmps)
        AddProp("UserLoginHosts", New clsUserLoginHosts)
        AddProp("UserRelativeToCitys", New clsUserRelativeToCitys)
        AddProp("UserRelativeToSaleAreas", New clsUserRelativeToSaleAreas)
        InitialRightTypes()
    End Sub
End Class
End Namespace
