' Loads and saves a role stored in pbRole together with its pbRoleDetail rows, each pairing a note
' type with a city. FillValue reads both tables in one batched query and fills a property bag plus
' a detail collection. Save first runs ValidBeforeSave, then builds a tree of commands: a "Role"
' group with the master insert or update and a "Details" group with one delete or stored-procedure
' call per changed row. It runs the tree through ExecuteCommands and then copies the generated
' keys back into memory. clsRoleEdit supplies the list, dialog and delete behaviour, while
' clsRoleDetail and clsRoleDetails hold the child rows.
Imports ComFun

Namespace User
Class clsRole
    Inherits BraviLin.clsBraviLin

    ''' <summary>
    ''' Both SELECTs go in one batch, so the DataSet gets table 0 with the role row and table 1 with
    ''' its detail rows. Returns True only when the role row exists and no exception is raised. If
    ''' the row is missing, the function returns the default False and leaves Details as it was.
    ''' </summary>
    Public Overrides Function FillValue(ByVal RecNo As Integer) As Boolean
        Dim strSql As String
        strSql = "Select * From pbRole " & _
           "Where RoleNo = " & RecNo

        ' The left joins keep detail rows whose note type or city has no match; their name columns
        ' then arrive as DBNull and are converted by vDBNull below.
        strSql = strSql & "Select pbRoleDetail.*," & _
            "pbNoteType.TypeName as NoteTypeName," & _
            "pbCity.CityName " & _
            "From pbRoleDetail Left Join pbNoteType On pbNoteType.TypeNo = pbRoleDetail.NoteTypeNo " & _
            "Left Join pbCity On pbCity.CityNo = pbRoleDetail.CityNo " & _
            "Where pbRoleDetail.RoleNo = " & RecNo


        Dim ds As DataSet = GetDataSet(strSql)
        Try
            If ds Is Nothing Then Exit Function
            If ds.Tables.Count = 0 Then Exit Function
            If ds.Tables(0).Rows.Count = 0 Then Exit Function
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            Dim columns As DataColumnCollection = ds.Tables(0).Columns
            For i As Integer = 0 To columns.Count - 1
                ' Each column value is written under its own column name, so the keys registered
                ' in New must match the pbRole column names.
                Me.PropertyValue(columns(i).ColumnName) = vDBNull(dr(i), columns(i).DataType)
            Next
            If Me.Details Is Nothing Then Me.Details = New clsRoleDetails()
            ' Details is reused and cleared, so calling FillValue again replaces the rows instead
            ' of appending to them.
            Me.Details.Clear()
            ' Table index 1 exists because the batch holds two SELECT statements.
            If ds.Tables(1).Rows.Count > 0 Then
                columns = ds.Tables(1).Columns
                For I2 As Integer = 0 To ds.Tables(1).Rows.Count - 1
                    dr = ds.Tables(1).Rows(I2)
                    Dim clsDetail As New clsRoleDetail()
                    For i As Integer = 0 To columns.Count - 1
                        clsDetail.PropertyValue(columns(i).ColumnName) = vDBNull(dr(i), columns(i).DataType)
                    Next
                    Me.Details.Add(clsDetail)
                Next
            End If
            FillValue = True
            ' Clears the master and detail flags, so a freshly loaded role reads as unchanged.
            Me.WholeModified = False
        Catch ex As Exception
            AlertError(ex)
        Finally
            ' Exit Function inside the Try still runs this Finally. When ds is Nothing, the inner
            ' Try swallows the exception raised by Dispose.
            Try : ds.Dispose() : Catch : End Try
        End Try
    End Function

#Region "Property"
    ''' <summary>
    ''' Maps the base class record number onto RoleNo.
    ''' </summary>
    Public Overrides Property RecNo() As Integer
        Get
            Return RoleNo
        End Get
        Set(ByVal MyValue As Integer)
            RoleNo = MyValue
        End Set
    End Property

    ''' <summary>
    ''' Returns False when validation or ExecuteCommands fails, and the in-memory keys are then left
    ''' untouched. Returns True only after the generated keys have been copied back.
    ''' </summary>
    Public Overrides Function Save(ByVal IsAddNew As Boolean) As Boolean
        If ValidBeforeSave() = False Then Return False
        Try
            Dim strSql As String


            ' The root command only groups the child collections, since RunCommand is False. Its
            ' RecNoParamName is the name used at 144 to read the master key.
            Dim clsCmds As New clsSqlCommand()
            With clsCmds
                .RecNoParamName = "@RoleNo"
                .AddParam("@RoleNo", DbType.Int32, Me.RoleNo, ParameterDirection.InputOutput)
                .RunCommand = False
            End With

            Dim ChildsCmds As New clsSqlCommands()
            ' The keys "Role" and "Details" and the per-row keys are the path used after execution
            ' to find each command's output parameters.
            ChildsCmds.Key = "Role"
            ' 保存主表命令
            Dim ClsCmd As New clsSqlCommand()
            With ClsCmd
                .Key = Me.TableName
                If IsAddNew = True Then
                    ' On insert, "Select @RoleNo = @@Identity" places the new identity in the
                    ' InputOutput parameter, which is read back at 144.
                    strSql = "Insert Into " & Me.TableName & "(RoleID,RoleName,Remark,IsStopped) " & _
                            "Values(@RoleID,@RoleName,@Remark,@IsStopped) " & _
                            "Select @RoleNo = @@Identity "
                Else
                    strSql = "Update " & Me.TableName & " Set RoleID = @RoleID,RoleName = @RoleName,Remark = @Remark,IsStopped = @IsStopped " & _
                            " Where RoleNo = @RoleNo "
                End If
                .Command.CommandText = strSql
                .Command.CommandType = CommandType.Text
                ' On update the same InputOutput parameter is still added, so 144 reads the
                ' unchanged RoleNo.
                .AddParam("@RoleNo", DbType.Int32, Me.RoleNo, ParameterDirection.InputOutput)
                .AddParam("@RoleID", DbType.String, Me.RoleID)
                .AddParam("@RoleName", DbType.String, Me.RoleName)
                .AddParam("@Remark", DbType.String, Me.Remark)
                .AddParam("@IsStopped", DbType.Boolean, Me.IsStopped)

                .RunCommand = True
            End With
            ChildsCmds.Add(ClsCmd)
            clsCmds.ChildCommandsCollection.Add(ChildsCmds)

            '处理细表
            ChildsCmds = New clsSqlCommands()
            ChildsCmds.Key = "Details"
            Dim master As clsRoleDetail
            ' Only modified rows produce commands. A deleted row with DetailNo 0 was never stored,
            ' so it gets no command and is simply dropped at 148.
            For Each master In Me.Details
                If master.Modified = True Then
                    If master.Deleted = True Then
                        If master.DetailNo > 0 Then
                            strSql = "Delete From pbRoleDetail Where DetailNo = " & master.DetailNo
                            ClsCmd = New clsSqlCommand()
                            ClsCmd.Command.CommandText = strSql
                            ClsCmd.Command.CommandType = CommandType.Text
                            ClsCmd.RunCommand = True
                            ChildsCmds.Add(ClsCmd)
                        End If
                    Else
                        Const RecNoParamName As String = "@DetailNo"
                        ClsCmd = New clsSqlCommand()
                        With ClsCmd
                            .ParentRecNoParamName = "@RoleNo"
                            .RecNoParamName = RecNoParamName
                            .Command.CommandText = "spcr_SavepbRoleDetail"
                            .Command.CommandType = CommandType.StoredProcedure
                            ' The row's own Key names the command, so it can be found again at 153
                            ' to read the saved DetailNo.
                            .Key = master.Key

                            ' DetailNo is InputOutput, so the procedure can return the number of a
                            ' newly inserted row; existing rows pass their current number.
                            .AddParam(RecNoParamName, DbType.Int32, master.DetailNo, ParameterDirection.InputOutput)
                            .AddParam("@RoleNo", DbType.Int32, master.RoleNo)
                            .AddParam("@EntryNo", DbType.Int32, master.EntryNo)
                            .AddParam("@NoteTypeNo", DbType.Int32, master.NoteTypeNo)
                            .AddParam("@CityNo", DbType.Int32, master.CityNo)
                            .RunCommand = True

                        End With
                        ChildsCmds.Add(ClsCmd)
                    End If
                End If
            Next
            clsCmds.ChildCommandsCollection.Add(ChildsCmds)

            If ExecuteCommands(clsCmds) = False Then Return False

            ' Reads the master command's @RoleNo after execution. For example, an insert that
            ' receives identity 12 sets RoleNo to 12.
            Me.RoleNo = CInt(clsCmds.ChildCommandsCollection("Role")(Me.TableName).Command.Parameters(clsCmds.RecNoParamName).Value)
            ' The loop runs backwards because Remove shrinks the collection, and a forward index
            ' would skip the item after each removed one. Every deleted item is removed, whether
            ' or not it had a DetailNo.
            For I As Integer = Me.Details.Count - 1 To 0 Step -1
                master = Me.Details.Item(I)
                If master.Deleted = True Then
                    Me.Details.Remove(master)
                Else
                    If master.Modified = True Then
                        master.RoleNo = Me.RoleNo

                        ' Only modified survivors have a command in the "Details" group, which is
                        ' why this lookup is inside the Modified check.
                        ClsCmd = clsCmds.ChildCommandsCollection("Details")(master.Key)
                        master.DetailNo = CInt(ClsCmd.Command.Parameters(ClsCmd.RecNoParamName).Value)
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            AlertError(ex)
        End Try
    End Function

    ''' <summary>
    ''' ValidBeforeSave and Fillucmb build their SQL from these table and field names.
    ''' </summary>
    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbRole"
        PropertyValue("RecNoFieldName") = "RoleNo"
        PropertyValue("RecIDFieldName") = "RoleID"
        PropertyValue("RecNameFieldName") = "RoleName"
    End Sub

    ''' <summary>
    ''' Requires a non-empty RoleID and RoleName. It then rejects the role if any other record
    ''' shares its name or ID, and checks the detail rows before allowing the save.
    ''' </summary>
    Public Overrides Function ValidBeforeSave() As Boolean
        If IsEmptyStr(Me.RoleID) = True Then
            Alert("请输入编号。")
            Return False
        End If
        If IsEmptyStr(Me.RoleName) = True Then
            Alert("请输入名称。")
            Return False
        End If
        Try
            Dim strSql As String = "Select " & Me.RecNoFieldName & " From " & Me.TableName & " "
            ' Excludes the current RoleNo, so updating a role without changing its name or ID does
            ' not count as a duplicate.
            strSql &= "Where " & Me.RecNoFieldName & " <> " & Me.RecNo & " "
            ' Single quotes are doubled so that names such as O'Neil stay inside the SQL string
            ' literal.
            strSql &= "And (" & Me.RecNameFieldName & " = '" & Replace(Me.RoleName, "'", "''") & "' "
            strSql &= "Or " & Me.RecIDFieldName & "='" & Replace(Me.RoleID, "'", "''") & "') "
            Select Case ExistsRecord2(strSql)
                ' A lookup error blocks the save without a message here.
                Case Enum_ExistsRecord.Error
                    Return False
                Case Enum_ExistsRecord.Exists
                    Alert("角色编号" & Me.RoleID & "或角色名称" & Me.RoleName & "已存在。")
                    Return False
            End Select
            For Each master As clsRoleDetail In Me.Details
                ' Undeleted rows with no document type (0 or less) are rejected before the duplicate check.
                If master.Deleted = False AndAlso master.NoteTypeNo <= 0 Then
                    Alert("第" & master.EntryNo & "行的单据类别不正确，请检查。")
                    Return False
                End If
                ' Every undeleted pair is compared, and Key skips comparing a row with itself. For
                ' example, rows 1 and 3 both with NoteTypeNo 5 and CityNo 2 stop the save with an
                ' alert naming rows 1 and 3.
                For Each c As clsRoleDetail In Me.Details
                    If (master.Deleted = False) And (c.Deleted = False) And (master.Key <> c.Key) And (master.NoteTypeNo = c.NoteTypeNo) And (master.CityNo = c.CityNo) Then
                        Alert("第" & master.EntryNo & "行与第" & c.EntryNo & "行内容相同，请检查。")
                        Return False
                    End If
                Next
            Next
            Return True
        Catch ex As Exception
            AlertError(ex)
        End Try
    End Function

    '角色编号
    Public Property RoleNo() As Integer
        Get
            Return CInt(Me.PropertyValue("RoleNo"))
        End Get
        Set(ByVal MyValue As Integer)
            ' The value is stored and Modified set only when it actually changes. Assigning the
            ' current value leaves the flag as it was; the other setters follow the same pattern.
            If MyValue.Equals(Me.RoleNo) = False Then
                Me.PropertyValue("RoleNo") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ' 编号
    Public Property RoleID() As String
        Get
            Return CStr(Me.PropertyValue("RoleID"))
        End Get
        Set(ByVal MyValue As String)
            If MyValue.Equals(Me.RoleID) = False Then
                Me.PropertyValue("RoleID") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ' 名称
    Public Property RoleName() As String
        Get
            Return CStr(Me.PropertyValue("RoleName"))
        End Get
        Set(ByVal MyValue As String)
            If MyValue.Equals(Me.RoleName) = False Then
                Me.PropertyValue("RoleName") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    '备注
    Public Property Remark() As String
        Get
            Return CStr(Me.PropertyValue("Remark"))
        End Get
        Set(ByVal MyValue As String)
            If MyValue.Equals(Me.Remark) = False Then
                Me.PropertyValue("Remark") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ' 禁用标识
    Public Property IsStopped() As Boolean
        Get
            Return CBool(Me.PropertyValue("IsStopped"))
        End Get
        Set(ByVal MyValue As Boolean)
            If MyValue.Equals(Me.IsStopped) = False Then
                Me.PropertyValue("IsStopped") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the scalar setters, assigning Details always sets Modified, even when the same
    ''' collection is assigned.
    ''' </summary>
    Public Property Details() As clsRoleDetails
        Get
            Return DirectCast(Me.PropertyValue("Details"), clsRoleDetails)
        End Get
        Set(ByVal MyValue As clsRoleDetails)
            Me.PropertyValue("Details") = MyValue
            Me.Modified = True
        End Set
    End Property

    Public Overrides Property WholeModified() As Boolean
        Get
            ' The role counts as changed if the master flag or the collection's own WholeModified
            ' is set.
            Return Me.Modified Or Me.Details.WholeModified
        End Get
        Set(ByVal MyValue As Boolean)
            Me.Modified = MyValue
            '细表
            Me.Details.WholeModified = MyValue
        End Set
    End Property
#End Region


#Region "功能函数"
    ''' <summary>
    ''' Builds a list of active roles as a header followed by "|#No;ID&lt;tab&gt;Name" per role. For
    ''' example, role 3 "A01" "Admin" gives "角色代码;角色名称|#3;A01" + tab + "Admin". With bEditable the
    ''' whole string gets a leading "|". With no active roles only the header is returned.
    ''' </summary>
    Public Function ComboList(Optional ByVal bEditable As Boolean = False) As String
        Dim ds As DataSet = GetDataSet("Select RoleNo,RoleID,RoleName From pbRole Where IsStopped = 0 ")
        If ds Is Nothing Then Return ""
        If ds.Tables.Count = 0 Then Return ""
        Dim strList As String = ""
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            strList &= "|#" & ds.Tables(0).Rows(i)("RoleNo") & ";"
            strList &= ds.Tables(0).Rows(i)("RoleID") & vbTab
            strList &= ds.Tables(0).Rows(i)("RoleName")
        Next
        '前面显示的列
        strList = "角色代码;角色名称" & strList
        If bEditable = True Then strList = "|" & strList
        Return strList
    End Function

    Public Function Fillucmb(ByVal ucmb As Infragistics.Win.UltraWinEditors.UltraComboEditor) As Boolean
        ' -1 is the highlight value that this overload passes, meaning no item is preselected.
        Return Fillucmb(ucmb, -1)
    End Function

    ''' <summary>
    ''' Clears the combo and adds active roles ordered by RoleID, with the role number as value and
    ''' the name as display text. The row whose number equals HighLightNo becomes selected. If the
    ''' query returns no DataSet or no table, the function exits before the Try, returns False and
    ''' leaves the items as they were.
    ''' </summary>
    Public Function Fillucmb(ByVal ucmb As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal HighLightNo As Integer) As Boolean
        Dim sSql As String = "Select * From " & Me.TableName & " Where IsStopped = 0 "
        sSql &= " Order By " & Me.RecIDFieldName
        Dim ds As DataSet
        ds = GetDataSet(sSql)
        If ds Is Nothing Then Exit Function
        If ds.Tables.Count = 0 Then Exit Function
        Try
            With ucmb.Items
                .Clear()
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Dim dr As DataRow = ds.Tables(0).Rows(i)
                    .Add(dr(RecNoFieldName), dr(RecNameFieldName))
                    ' Compares the integer with the column value as an Object, so the comparison
                    ' is late-bound.
                    If HighLightNo = dr(RecNoFieldName) Then
                        ucmb.SelectedIndex = .Count - 1
                    End If
                Next
            End With
        Catch ex As Exception
            AlertError(ex)
            Return False
        Finally
            Try : ds.Dispose() : Catch : End Try
        End Try
        Return True
    End Function


    '用角色名称得到角色编号
    Public Function GetRecNoFromRecName(ByVal RecName As String) As Integer
        ' Returns 0 when no role has this name; otherwise returns the first matching row's RoleNo.
        Dim ds As DataSet = GetDataSet("Select RoleNo From pbRole Where RoleName = '" & Replace(RecName, "'", "''") & "' ")
        If ds Is Nothing Then Return 0
        If ds.Tables.Count = 0 Then Return 0
        If ds.Tables(0).Rows.Count = 0 Then Return 0
        Return CInt(ds.Tables(0).Rows(0)("RoleNo"))
    End Function
#End Region

    ''' <summary>
    ''' Registers every property key with its default value. The getters, setters and FillValue all
    ''' read and write these keys.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.AddProp("RoleNo", 0)
        Me.AddProp("RoleID", "")
        Me.AddProp("RoleName", "")
        Me.AddProp("Remark", "")
        Me.AddProp("IsStopped", False)

        Me.AddProp("Details", New clsRoleDetails())
    End Sub
End Class

Public Class clsRoleEdit
    Inherits BraviLin.clsBraviLinEdit

#Region "校验"
    Public Function Check(ByVal RecNo As Integer, ByVal NewStatus As Integer, Optional ByVal lCheckerNo As Integer = -1) As Boolean

    End Function
#End Region


    ''' <summary>
    ''' Refuses to delete while sppb_RoleIsUsed reports anything other than No. Returns True only
    ''' when the base delete succeeds and the diary entry has been written; otherwise it returns the
    ''' default False.
    ''' </summary>
    Public Overloads Overrides Function Delete(ByVal RecNo As Integer) As Boolean
        If RecordIsUsed("sppb_RoleIsUsed", RecNo, True) <> Enum_RecordIsUsed.No Then Return False

        ' The RoleID is fetched before deleting so the diary entry can still name the removed
        ' record.
        Dim RecID As String = GetNewNote.GetRecIDFromNo(RecNo)

        If MyBase.Delete(RecNo) = True Then
            UserDiary.UserDiary.WriteDiary(UserDiary.UserDiary.Enum_SystemList.System, "M_Role", "删除", "成功 单据ID：" & RecID)
            Return True
        End If
    End Function

    Public Overrides Function GetNewNote() As BraviLin.IPSNote
        Return New clsRole()
    End Function

    Public Overrides Function GetNewNoteEditDlg() As BraviLin.IPSNoteDlg
        Return New dlgRole()
    End Function

    ''' <summary>
    ''' Roles have no note type, so this returns Nothing and GetTypeNoFieldName returns an empty
    ''' string.
    ''' </summary>
    Public Overrides Function GetNewNoteType() As BraviLin.IPSSimpleNote
        Return Nothing
    End Function

    Public Overrides Function GetSelectString() As String
        Dim strSql As String
        strSql = "Select pbRole.* "
        strSql &= "From pbRole "

        ' Wrapping the query with "Where 1 = 1" lets callers append conditions that each start
        ' with And.
        strSql = "Select * From (" & strSql & ") As t Where 1 = 1 "

        Return strSql
    End Function

    Public Overrides Function GetTypeNoFieldName() As String
        Return ""
    End Function

    ''' <summary>
    ''' Defines the four list columns RoleID, RoleName, Remark and IsStopped, numbered 1 to 4. Each
    ''' has a caption and width 100, and IsStopped is centred as a Boolean.
    ''' </summary>
    Public Overrides Sub InitialColumns()
        mColumns = New ReportSetup.clsColumns()
        Title = "M_Role"
        ListFormCaption = "角色维护"
        Dim c As ReportSetup.clsColumns = mColumns
        c.Add(1, "RoleID", "角色编号", 100, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, ReportSetup.Enum_ColDataType.[String], ReportSetup.Enum_ColApplyFor.All, "", False, "", False, False, "")
        c.Add(2, "RoleName", "角色名称", 100, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, ReportSetup.Enum_ColDataType.[String], ReportSetup.Enum_ColApplyFor.All, "", False, "", False, False, "")
        c.Add(3, "Remark", "备注", 100, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, ReportSetup.Enum_ColDataType.[String], ReportSetup.Enum_ColApplyFor.All, "", False, "", False, False, "")
        c.Add(4, "IsStopped", "禁用", 100, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, ReportSetup.Enum_ColDataType.[Boolean], ReportSetup.Enum_ColApplyFor.All, "", False, "", False, False, "")


    End Sub


    Public Overrides Function GetNewRecordListForm() As BraviLin.IPSRecordListForm
        Return New frmRecordListForm()
    End Function

End Class

''' <summary>
''' A single pbRoleDetail row. NoteTypeName and CityName come only from the joins in FillValue and
''' are not among the parameters Save sends to spcr_SavepbRoleDetail.
''' </summary>
Public Class clsRoleDetail
    Inherits ComFun.clsPSCollectionItem

#Region "Property"

    '详细编号 
    Public Property DetailNo() As Integer
        Get
            Return CInt(Me.PropertyValue("DetailNo"))
        End Get
        Set(ByVal MyValue As Integer)
            If MyValue.Equals(Me.DetailNo) = False Then
                Me.PropertyValue("DetailNo") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    '角色编号
    Public Property RoleNo() As Integer
        Get
            Return CInt(Me.PropertyValue("RoleNo"))
        End Get
        Set(ByVal MyValue As Integer)
            If MyValue.Equals(Me.RoleNo) = False Then
                Me.PropertyValue("RoleNo") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ' 单据类别
    Public Property NoteTypeNo() As Integer
        Get
            Return CInt(Me.PropertyValue("NoteTypeNo"))
        End Get
        Set(ByVal MyValue As Integer)
            If MyValue.Equals(Me.NoteTypeNo) = False Then
                Me.PropertyValue("NoteTypeNo") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    Public Property NoteTypeName() As String
        Get
            Return CStr(Me.PropertyValue("NoteTypeName"))
        End Get
        Set(ByVal MyValue As String)
            If MyValue.Equals(Me.NoteTypeName) = False Then
                Me.PropertyValue("NoteTypeName") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    ' 城市
    Public Property CityNo() As Integer
        Get
            Return CInt(Me.PropertyValue("CityNo"))
        End Get
        Set(ByVal MyValue As Integer)
            If MyValue.Equals(Me.CityNo) = False Then
                Me.PropertyValue("CityNo") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

    Public Property CityName() As String
        Get
            Return CStr(Me.PropertyValue("CityName"))
        End Get
        Set(ByVal MyValue As String)
            If MyValue.Equals(Me.CityName) = False Then
                Me.PropertyValue("CityName") = MyValue
                Me.Modified = True
            End If
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        Me.AddProp("DetailNo", 0)
        Me.AddProp("RoleNo", 0)
        Me.AddProp("NoteTypeNo", 0)
        Me.AddProp("NoteTypeName", "")
        Me.AddProp("CityNo", 0)
        Me.AddProp("CityName", "")
    End Sub
End Class

Public Class clsRoleDetails
    Inherits ComFun.clsPSObjectCollection
    ''' <summary>
    ''' The collection calls this factory whenever it needs a new detail item.
    ''' </summary>
    Public Overrides Function NewItem() As Object
        Return New clsRoleDetail()
    End Function
End Class
End Namespace
