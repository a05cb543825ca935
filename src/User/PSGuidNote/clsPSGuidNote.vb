Imports System.Data
Imports ComFun
Imports User.BraviLin

Namespace User.PSGuidNote

    ''' <summary>
    ''' Abstract record identified by a Guid (RecNo), with a string ID and a name held in columns of
    ''' one table. Derived classes supply the table and column names in SetTableField, and every
    ''' lookup helper below builds its query from those names.
    ''' </summary>
    <System.Serializable()> _
    Public MustInherit Class clsPSGuidNote : Inherits clsPSObject : Implements IPSGuidNote
        '1.定义属性

        ''' <summary>
        ''' 表名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TableName() As String Implements IPSGuidNote.TableName
            Get
                ' There is no setter, so derived code must write the value through PropertyValue
                ' after the constructor registers the key.
                Return Me.PropertyValue("TableName")
            End Get
        End Property

        ''' <summary>
        ''' 表唯一索引编号
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RecNoFieldName() As String Implements IPSGuidNote.RecNoFieldName
            Get
                Return Me.PropertyValue("RecNoFieldName")
            End Get
        End Property
        ''' <summary>
        ''' 表唯一索引编号(ID)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RecIDFieldName() As String Implements IPSGuidNote.RecIDFieldName
            Get
                Return Me.PropertyValue("RecIDFieldName")
            End Get
        End Property

        ''' <summary>
        ''' 表唯一索引名称
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RecNameFieldName() As String Implements IPSGuidNote.RecNameFieldName
            Get
                Return Me.PropertyValue("RecNameFieldName")
            End Get
        End Property

        '2.定义方法

        ''' <summary>
        ''' 填充纪录
        ''' </summary>
        ''' <param name="RecNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function FillValue(ByVal RecNo As Guid) As Boolean Implements IPSGuidNote.FillValue

        ''' <summary>
        ''' 保存记录
        ''' </summary>
        ''' <param name="IsAddNew"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function Save(ByVal IsAddNew As Boolean) As Boolean Implements IPSGuidNote.Save

        ''' <summary>
        ''' 保存之前的校验
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function ValidBeforeSave() As Boolean Implements IPSGuidNote.ValidBeforeSave

        ''' <summary>
        ''' 设置表的所有字段
        ''' </summary>
        ''' <remarks></remarks>
        Protected MustOverride Sub SetTableField()

        ''' <summary>
        ''' 根据 RecNo 得到 RecID 值
        ''' </summary>
        ''' <param name="RecNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetRecIDFromNo(ByVal RecNo As Guid) As String Implements IPSGuidNote.GetRecIDFromNo
            ' Reads the RecID column of the row whose RecNo column equals the Guid's text form;
            ' all three names involved come from SetTableField.
            Return ComFun.ModuleCommonFunction.GetFieldValue(TableName, RecIDFieldName, RecNoFieldName, RecNo.ToString)

        End Function

        ''' <summary>
        ''' 根据 RecID 得到 RecNo 值
        ''' </summary>
        ''' <param name="RecID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetRecNoFromID(ByVal RecID As String) As Guid Implements IPSGuidNote.GetRecNoFromID
            ' The reverse lookup matches on the RecID column and returns the RecNo value. The
            ' result is held as Object and converted to Guid on return; a Nothing result converts
            ' to Guid.Empty.
            Dim oNo As Object = ComFun.ModuleCommonFunction.GetFieldValue(TableName, RecNoFieldName, RecIDFieldName, RecID)
            Return oNo

        End Function

        ''' <summary>
        ''' 根据 RecNo 得到RecName的值
        ''' </summary>
        ''' <remarks></remarks>
        Public Function GetRecNameFromID(ByVal RecNo As Guid) As String Implements IPSGuidNote.GetRecNameFromID
            ' Despite its name, this overload matches on the RecNo column using the Guid text. The
            ' String overload below matches on the RecID column instead.
            Return ComFun.ModuleCommonFunction.GetFieldValue(TableName, RecNameFieldName, RecNoFieldName, RecNo.ToString)

        End Function

        Public Function GetRecNameFromID(ByVal RecID As String) As String Implements IPSGuidNote.GetRecNameFromID
            Return ComFun.ModuleCommonFunction.GetFieldValue(TableName, RecNameFieldName, RecIDFieldName, RecID)
        End Function

        ''' <summary>
        ''' 检查记录是否存在
        ''' </summary>
        ''' <param name="RecNo"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ValidRecord(ByVal RecNo As Guid) As Boolean Implements IPSGuidNote.ValidRecord
            ' Existence check on the RecNo column with the Guid text; the String overload checks
            ' the RecID column.
            Return ComFun.ModuleCommonFunction.CheckIDNo(TableName, RecNoFieldName, RecNo.ToString)
        End Function
        Public Function ValidRecord(ByVal RecID As String) As Boolean Implements IPSGuidNote.ValidRecord
            Return ComFun.ModuleCommonFunction.CheckIDNo(TableName, RecIDFieldName, RecID)
        End Function

        ''' <summary>
        ''' The keys are registered before SetTableField so the override can fill them. Because
        ''' SetTableField runs from the base constructor, the derived override executes before the
        ''' derived class's own field initializers and constructor body.
        ''' </summary>
        Public Sub New()
            AddProp("TableName", "")
            AddProp("RecNoFieldName", "")
            AddProp("RecIDFieldName", "")
            AddProp("RecNameFieldName", "")
            SetTableField()
        End Sub

#Region "IPSGuidNote implement code"
        ''' <summary>
        ''' Exposes the inherited property bag itself, so changes made through the interface act on
        ''' this object's values.
        ''' </summary>
        Public ReadOnly Property Properties() As ComFun.clsProperties Implements IPSGuidNote.Properties
            Get
                Return Me.mProperties
            End Get
        End Property

        ''' <summary>
        ''' Translates the ID to a Guid through GetRecNoFromID and then delegates to the abstract
        ''' Guid overload. An unknown ID reaches that overload as whatever the lookup converted to.
        ''' </summary>
        Public Overridable Function FillValue(ByVal RecID As String) As Boolean Implements IPSGuidNote.FillValue
            Return FillValue(GetRecNoFromID(RecID))
        End Function
        Public MustOverride Property RecNo() As Guid Implements IPSGuidNote.RecNo
#End Region

    End Class
    '*******************************************************************************************************
    '*******************************************************************************************************
    Public MustInherit Class clsPSGuidNoteEdit : Inherits clsPSObject : Implements IPSGuidNoteEdit, IPSGuidReportCriteria
        '1.定义属性
        Protected mColumns As ReportSetup.clsColumns

        ''' <summary>
        ''' 记录列表窗体标题
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ListFormCaption() As String Implements IPSGuidNoteEdit.ListFormCaption
            Get
                ' ShowList copies this into the list form's caption. Unlike FormatNo and Title,
                ' setting it neither compares values nor marks the object modified.
                Return PropertyValue("ListFormCaption")
            End Get
            Set(ByVal Value As String)
                PropertyValue("ListFormCaption") = Value
            End Set
        End Property

        ''' <summary>
        ''' 特殊过滤字符串
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SpecialFilterstring() As String Implements IPSGuidNoteEdit.SpecialFilterstring
            Get
                ' Stored under the key "SpecialFilterString", which the constructor registers; the
                ' property name differs only in letter case.
                Return PropertyValue("SpecialFilterString")
            End Get
            Set(ByVal Value As String)
                PropertyValue("SpecialFilterString") = Value
            End Set
        End Property

        ''' <summary>
        ''' 增加记录
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Add() As Boolean Implements IPSGuidNoteEdit.Add
            ' Opens the edit dialog in add mode. Guid.Empty is passed because DoAction does not
            ' display a record for additions.
            Return DoAction(Enum_Action.ACT_Add, Guid.Empty)
        End Function

        ''' <summary>
        ''' 检查是否有权限核准选中的纪录
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function Check(ByVal RecNo As Guid, ByVal NewStatus As Integer, Optional ByVal lCheckerNo As Integer = -1) As Boolean Implements IPSGuidNoteEdit.Check
            ' The base implementation refuses every check by returning False; only an override can
            ' allow approval.
            Return False
        End Function

        ''' <summary>
        ''' 删除记录
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function Delete(ByVal RecNo As Guid) As Boolean Implements IPSGuidNoteEdit.Delete
            ' A fresh note is created only to obtain its table and RecNo column names, and the
            ' DELETE matches the Guid text. A Nothing note or an exception is alerted and the
            ' function returns False by default; otherwise the result is what ExecuteCommand
            ' reports.
            Try
                Dim oNote = Me.GetNewNote
                If oNote Is Nothing Then
                    ModuleCommonFunction.Alert("获取的记录实例为 Nothing 。记录不能删除。")
                    Exit Function
                End If

                Return ModuleCommonFunction.ExecuteCommand("Delete From " & oNote.TableName & " Where " & oNote.RecNoFieldName & " = '" & RecNo.ToString & "' ", True)
            Catch ex As Exception
                AlertError(ex)
            End Try
        End Function

        ''' <summary>
        ''' Delete bypasses the dialog entirely. Every other action builds a new dialog, sets its
        ''' action, loads the record unless adding, shows the dialog and disposes it. Those paths
        ''' never assign a result, so callers can rely on the Boolean only for deletes.
        ''' </summary>
        Public Function DoAction(ByVal eAction As Enum_Action, ByVal RecNo As Guid) As Boolean Implements IPSGuidNoteEdit.DoAction
            If eAction = Enum_Action.ACT_Delete Then
                Return Delete(RecNo)
            End If

            ' dlgEdit is a WithEvents field, so while the dialog is shown its MoveToRecord and
            ' RefreshClass events reach the handlers below. It is replaced on every call.
            dlgEdit = GetNewNoteEditDlg()
            If dlgEdit Is Nothing Then Exit Function
            dlgEdit.Action = eAction

            If eAction <> Enum_Action.ACT_Add Then   '对新增记录操作不需进行记录显示
                dlgEdit.Display(RecNo)
            End If

            dlgEdit.ShowDlg()

            dlgEdit.DisposeDlg()

        End Function

        ''' <summary>
        ''' 修改记录
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Modify(ByVal RecNo As Guid) As Boolean Implements IPSGuidNoteEdit.Modify

            Return DoAction(Enum_Action.ACT_Mod, RecNo)
        End Function

        ''' <summary>
        ''' 显示记录列表
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Sub ShowList(ByRef RecNo As Guid, Optional ByRef RecID As String = "", Optional ByVal IsMdiChild As Boolean = True, Optional ByVal Lookup As Boolean = False, Optional ByVal ShowTypeList As Boolean = False) Implements IPSGuidNoteEdit.ShowList
            ' The "M_User" list requires manager status and alerts when it is missing. Every other
            ' title needs the UR_ViewList right for this Title, and a refusal here exits without
            ' an extra alert.
            If Title = "M_User" Then
                If CurUser.IsManager = False Then
                    Alert("您不是系统管理员，没有权限进行系统用户注册管理。")
                    Exit Sub
                End If
            ElseIf Not CurUser.HasRight(Enum_UserRight.UR_ViewList, Title, -1, True) Then
                Exit Sub
            End If
            ' If an MDI list with the same Title is already open, it is activated and the method
            ' returns. In that case the Lookup, RecNo and ShowTypeList arguments have no effect.
            If IsMdiChild AndAlso MDIForm IsNot Nothing Then '如果作为MDI子窗体，查找子窗体
                Dim cfms() As Form = MDIForm.MdiChildren
                Dim i As Integer
                For i = 0 To cfms.Length - 1
                    If TypeOf (cfms(i)) Is IPSGuidRecordListForm AndAlso DirectCast(cfms(i), IPSGuidRecordListForm).Title = Title Then
                        cfms(i).Activate()
                        Return
                    End If
                Next
            End If
            ' mlst is reused while it is not Nothing. The dialog paths below clear it after
            ' disposal, while the MDI path keeps it so its events keep reaching the handlers.
            If mlst Is Nothing Then
                mlst = GetNewRecordListForm()
            End If

            ' The list is reconfigured on every call: mColumns from InitialColumns, the lookup
            ' seed values, the caption and the base query from GetSelectString.
            mlst.Columns = mColumns
            mlst.Lookup = Lookup
            mlst.LookupNo = RecNo
            mlst.LookupID = RecID
            mlst.CaptionString = ListFormCaption
            mlst.SelectString = GetSelectString()

            mlst.ShowTypeList = ShowTypeList
            Dim oNote As IPSSimpleNote
            ' The type query aliases the type note's columns as TypeNo and TypeName. For example,
            ' columns "ID" and "Name" in table "Kinds" give "Select ID As TypeNo,Name As TypeName
            ' From Kinds". If GetNewNoteType returns Nothing, TypeSelectString keeps its previous
            ' value.
            If ShowTypeList Then
                oNote = Me.GetNewNoteType
                If Not oNote Is Nothing Then
                    mlst.TypeSelectString = String.Format("Select {0} As TypeNo,{1} As TypeName From {2}", _
                                                          oNote.RecNoFieldName, oNote.RecNameFieldName, oNote.TableName)
                    mlst.TypeNoFieldName = Me.GetTypeNoFieldName

                End If
            Else
                mlst.TypeSelectString = ""
            End If

            ' Handing the list a reference to this object lets it call back into the editing
            ' methods.
            mlst.Disp = Me
            mlst.Title = Title
            ' In lookup mode the choice flows back through the ByRef RecNo and RecID. mlst is not
            ' cleared here, so the next call reuses the same form.
            If Lookup Then
                mlst.ShowDlg()
                RecNo = mlst.LookupNo
                RecID = mlst.LookupID
            ElseIf IsMdiChild Then
                If MDIForm Is Nothing Then '如果没有MDI窗体,则作为对话框显示
                    mlst.ShowDlg()
                    mlst.DisposeForm()
                    mlst = Nothing
                Else
                    ' As an MDI child the form stays open after this call returns, so mlst is
                    ' kept.
                    mlst.MdiParentForm = MDIForm
                    mlst.ShowAsMDIChild()
                End If
            Else
                ' Outside MDI mode the list runs as a dialog, then is disposed and cleared so the
                ' next call builds a new one.
                mlst.ShowDlg()
                mlst.DisposeForm()
                mlst = Nothing
            End If

        End Sub

        ''' <summary>
        ''' 查看记录
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function View(ByVal RecNo As Guid) As Boolean Implements IPSGuidNoteEdit.View

            Return DoAction(Enum_Action.ACT_View, RecNo)
        End Function

#Region "IPSGuidReportCriteria"
        ''' <summary>
        ''' FormatNo and Title are part of the saved criteria. Title also drives the permission
        ''' check and the matching of open MDI lists in ShowList.
        ''' </summary>
        Public Property FormatNo() As Integer Implements IPSGuidReportCriteria.FormatNo
            Get
                Return PropertyValue("FormatNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(FormatNo) Then Exit Property
                PropertyValue("FormatNo") = Value
                Modified = True
            End Set
        End Property
        Public Property Title() As String Implements IPSGuidReportCriteria.Title
            Get
                Return PropertyValue("Title")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(Title) Then Exit Property
                PropertyValue("Title") = Value
                Modified = True
            End Set
        End Property
        ''' <summary>
        ''' Returns False for an unknown user or an empty title. Otherwise it inserts or updates the
        ''' pbNewReportCriteria row for this title and user, storing this object's XML serialization
        ''' after SerializeString. The Title parameter shadows the property, so the row is keyed by
        ''' the argument.
        ''' </summary>
        Public Function SaveReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean Implements IPSGuidReportCriteria.SaveReportCriteria

            Dim strSQL As String = "Select UserNo from pbSysUsers Where UserNo = " & UserNo
            If ExistsRecord2(strSQL) = Enum_ExistsRecord.NoRecord Then
                Return False
            End If

            If IsEmptyStr(Title) Then
                Return False
            End If
            ' Single quotes are doubled for this existence query; the insert or update that
            ' follows uses parameters.
            strSQL = "Select * From pbNewReportCriteria Where Title = '" & Replace(Title, "'", "''") & "'  And UserNo = " & UserNo
            Dim oCmd As New SqlClient.SqlCommand
            Try
                ' Any ExistsRecord2 outcome other than no record or a found record returns False
                ' without writing.
                Select Case ExistsRecord2(strSQL)
                    Case Enum_ExistsRecord.NoRecord
                        strSQL = "Insert Into pbNewReportCriteria(Title,UserNo,Criteria) " & _
                                " Values(@Title,@UserNo,@Criteria) "
                    Case Enum_ExistsRecord.SuccessReturn '如果记录存在,则保存
                        strSQL = "Update pbNewReportCriteria Set Criteria = @Criteria " & _
                                " Where Title = @Title And UserNo = @UserNo "
                    Case Else
                        Return False
                End Select
                oCmd.CommandText = strSQL
                oCmd.CommandType = CommandType.Text

                oCmd.Parameters.AddWithValue("@Title", Title)
                oCmd.Parameters.AddWithValue("@UserNo", UserNo)
                ' The value added here is replaced on the next line, so only the serialized
                ' criteria bytes are sent.
                oCmd.Parameters.AddWithValue("@Criteria", SqlDbType.Image)
                oCmd.Parameters("@Criteria").Value = SerializeString(XmlSerialize())

                Return ExecuteCommand(oCmd, True)
            Catch ex As Exception
                AlertError(ex)
            Finally
                ' Dispose is wrapped so that a failure there is ignored and does not replace the
                ' result or the alerted error.
                Try
                    oCmd.Dispose()
                Catch ex As Exception

                End Try
            End Try

        End Function

        ''' <summary>
        ''' Reads the row for this user and title and deserializes its Criteria bytes into this
        ''' object. A missing dataset or table returns False by default, no rows returns False, and
        ''' True comes only after deserialization succeeds. Only the first row is used.
        ''' </summary>
        Public Function GetReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean Implements IPSGuidReportCriteria.GetReportCriteria
            Dim strSQL As String = "Select * From pbNewReportCriteria Where UserNo = " & UserNo & " And Title = '" & Replace(Title, "'", "''") & "' "
            Dim oDS As DataSet = ModuleCommonFunction.GetDataSet(strSQL)
            If oDS Is Nothing Then
                Exit Function
            ElseIf oDS.Tables.Count = 0 Then
                Exit Function
            ElseIf oDS.Tables(0).Rows.Count <= 0 Then
                Return False
            End If
            Try
                XmlDeSerialize(DeSerializeString(CType(oDS.Tables(0).Rows(0)("Criteria"), Byte())))
                Return True

            Catch ex As Exception
                AlertError(ex)

            Finally
                Try
                    oDS.Dispose()
                Catch ex As Exception

                End Try
            End Try

        End Function

        ''' <summary>
        ''' 额外的IPSGuidNoteEdit方法
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetNewNote1() As IPSGuidNote Implements IPSGuidReportCriteria.GetNewNote
            ' Forwarder that lets the report-criteria interface reach the abstract GetNewNote
            ' under a separate member name.
            Return Me.GetNewNote
        End Function
#End Region

        '4.定义方法
        Public Sub New()
            ' Keys are registered before InitialColumns runs. That override executes from this
            ' base constructor, before the derived class's own field initializers.
            AddProp("FormatNo", 0)
            AddProp("Title", "")
            AddProp("ListFormCaption", "")
            AddProp("SpecialFilterString", "")

            '增加初始化记录列表所使用的的Columns的定义.
            InitialColumns()
        End Sub
        ''' <summary>
        ''' 设置 Column 列.
        ''' </summary>
        ''' <remarks></remarks>
        Public MustOverride Sub InitialColumns() Implements IPSGuidNoteEdit.InitialColumns

        ''' <summary>
        ''' mlst_GetFindRecNoList appends " And " plus a condition to this string. The returned SQL
        ''' must therefore already contain a WHERE clause that accepts further conditions.
        ''' </summary>
        Public MustOverride Function GetSelectString() As String Implements IPSGuidNoteEdit.GetSelectString

        ''' <summary>
        ''' Names the list column that holds the type number; mlst_GetTypeFilterString compares it
        ''' against the selected tree node.
        ''' </summary>
        Public MustOverride Function GetTypeNoFieldName() As String Implements IPSGuidNoteEdit.GetTypeNoFieldName

        Public MustOverride Function GetNewNote() As IPSGuidNote Implements IPSGuidNoteEdit.GetNewNote

        Public MustOverride Function GetNewNoteType() As IPSSimpleNote Implements IPSGuidNoteEdit.GetNewNoteType

        ''' <summary>
        ''' DoAction calls this on every non-delete action, and a Nothing result makes DoAction
        ''' return without showing anything.
        ''' </summary>
        Public MustOverride Function GetNewNoteEditDlg() As IPSGuidNoteDlg Implements IPSGuidNoteEdit.GetNewNoteEditDlg

        Public MustOverride Function GetNewRecordListForm() As IPSGuidRecordListForm Implements IPSGuidNoteEdit.GetNewRecordListForm

#Region "记录列表."
        ''' <summary>
        ''' Because both fields are declared WithEvents, the handlers below stay wired to whatever
        ''' object each field currently references.
        ''' </summary>
        WithEvents dlgEdit As IPSGuidNoteDlg
        WithEvents mlst As IPSGuidRecordListForm
        ''' <summary>
        ''' Passes the dialog's move request, with its button and current RecNo and RecID, to the
        ''' open list; it is ignored when no list exists.
        ''' </summary>
        Private Sub dlgEdit_MovetoRecord(ByVal sender As Object, ByVal e As MoveToGuidRecordEventArgs) Handles dlgEdit.MoveToRecord
            If mlst Is Nothing Then Exit Sub
            mlst.GetNoFromMainList(e.MoveButton, e.RecNo, e.RecID)

        End Sub
        ''' <summary>
        ''' Asks the open list to refresh from the changed object using the same column definitions.
        ''' </summary>
        Private Sub dlgEdit_RefreshClass(ByVal sender As Object, ByVal e As RefreshClassEventArgs) Handles dlgEdit.RefreshClass
            If mlst Is Nothing Then Exit Sub
            mlst.RefreshList(e.oClass, mColumns)
        End Sub

        ''' <summary>
        ''' Runs the list query plus the find condition in the list's current sort order and returns
        ''' the RecNo values through e.FindRecNo. For example, three matching rows give a
        ''' three-element array. An empty result leaves e.FindRecNo unset.
        ''' </summary>
        Private Sub mlst_GetFindRecNoList(ByVal sender As Object, ByVal e As ComFun.GetGuidFindStringEventArgs) Handles mlst.GetFindRecNoList
            Dim strSQL As String = mlst.SelectString & " And " & e.FindString
            If Not IsEmptyStr(mlst.SortString) Then
                strSQL &= " Order By " & mlst.SortString
            End If
            Dim dtlst As DataSet = GetDataSet(strSQL)
            Dim FindRecNo() As Guid
            If dtlst Is Nothing Then
                Exit Sub
            ElseIf dtlst.Tables.Count = 0 Then
                Exit Sub
            ElseIf dtlst.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If
            Try
                ReDim FindRecNo(0)
                Dim i As Integer = 0
                For i = 0 To dtlst.Tables(0).Rows.Count - 1
                    ReDim Preserve FindRecNo(i)
                    ' GetNewNote is called for each row only to read the RecNo column name.
                    FindRecNo(i) = dtlst.Tables(0).Rows(i)(Me.GetNewNote.RecNoFieldName)
                Next i
                e.FindRecNo = FindRecNo
            Catch ex As Exception
                AlertError(ex)
            Finally
                Try
                    dtlst.Dispose()
                Catch ex As Exception

                End Try
            End Try
        End Sub

        Private Sub mlst_GetTypeFilterString(ByVal sender As Object, ByVal e As ComFun.GetFilterStringEventArgs) Handles mlst.GetTypeFilterString
            ' The "All" root clears the filter. Otherwise Val reads the leading number of the node
            ' key, so a key "12K" built by the add branch below gives 12 and the filter "TypeNo =
            ' 12" when the type field is TypeNo.
            If mlst.TypeControl.ActiveNode.Key = "All" Then
                e.FilterString = ""
            Else
                e.FilterString = mlst.TypeNoFieldName & " = " & Val(mlst.TypeControl.ActiveNode.Key)
            End If
        End Sub

        ''' <summary>
        ''' DoAction returns a meaningful result only for deletes, so the grid's current row is
        ''' removed only after a delete succeeds.
        ''' </summary>
        Private Sub mlst_RecordDoAction(ByVal sender As Object, ByVal e As ComFun.GuidNoteActionEventArgs) Handles mlst.RecordDoAction
            Dim blnRslt As Boolean = DoAction(e.iAction, e.RecNo)
            If e.iAction = ComFun.Enum_Action.ACT_Delete Then
                If blnRslt Then
                    CType(mlst.ListControl, C1.Win.C1FlexGrid.C1FlexGridBase).RemoveItem(CType(mlst.ListControl, C1.Win.C1FlexGrid.C1FlexGridBase).Row)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns when no type note exists or it is not editable. Add creates a node under "All"
        ''' keyed by the new type number plus "K" and activates it. Modify and delete first load the
        ''' note from the active node's key number and text, then update the node's text or remove
        ''' it when the action succeeds.
        ''' </summary>
        Private Sub mlst_RecordTypeDoAction(ByVal sender As System.Object, ByVal e As ComFun.NoteActionEventArgs) Handles mlst.RecordTypeDoAction
            Dim oType As IPSSimpleNote = Me.GetNewNoteType
            If oType Is Nothing Then Exit Sub
            If Not oType.Editable Then Exit Sub
            Dim tre As Infragistics.Win.UltraWinTree.UltraTree = mlst.TypeControl
            If e.iAction = ComFun.Enum_Action.ACT_Add Then
                If oType.DoAction(Enum_Action.ACT_Add) Then
                    Dim key As String = Trim(oType.TypeNo) & "K"
                    With tre.Nodes("All").Nodes
                        .Add(key, oType.TypeName)
                        tre.ActiveNode = .Item(key)
                    End With
                End If
            ElseIf e.iAction = ComFun.Enum_Action.ACT_Modify Then
                With oType
                    .TypeNo = Val(tre.ActiveNode.Key)
                    .TypeName = tre.ActiveNode.Text
                    If .DoAction(Enum_Action.ACT_Mod) Then
                        tre.ActiveNode.Text = .TypeName
                    End If
                End With
            ElseIf e.iAction = ComFun.Enum_Action.ACT_Delete Then
                With oType
                    .TypeNo = Val(tre.ActiveNode.Key)
                    .TypeName = tre.ActiveNode.Text
                    If .DoAction(Enum_Action.ACT_Delete) Then
                        tre.Nodes("All").Nodes.Remove(tre.ActiveNode)
                    End If
                End With
            End If
            tre.ActiveNode.Selected = True
        End Sub

#End Region

    End Class
    '*******************************************************************************************************
    '*******************************************************************************************************

End Namespace
