Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports ComFun.ModuleErrorHandleService
Imports ComFun.ModuleEnum
Imports ComFun.clsPSReportClass
Imports User.ModulePublic
Imports ComFun
Imports ReportSetup
Imports Infragistics.Win.UltraWinTree

Namespace User.BraviLin
    ''' <summary>
    ''' 记录类，主要封装了记录的添加、查看、编辑、删除
    ''' </summary>
    Public MustInherit Class clsBraviLinEdit
        Inherits clsPSObject
        Implements IPSNoteEdit, IPSReportCriteria

        ''' <summary>
        ''' 处理过程窗体
        ''' </summary>
        Protected WithEvents dlgEdit As IPSNoteDlg
        '处理过程窗体对应的变量定义
        '列表窗体对应的变量定义
        Protected WithEvents mlst As IPSRecordListForm
        ''' <summary>
        ''' Column definitions for the list form. ShowList hands them to the form, and the
        ''' RefreshClass handler passes them again when the edit dialog asks for the list to be
        ''' refreshed.
        ''' </summary>
        Protected mColumns As clsColumns
        '-----------------------------------------------
        ''' <summary>
        ''' 影响显示列表窗体的标题，如果不指定，则取 RecName 属性，如果不指定，则取 Title 属性
        ''' </summary>
        Public Property ListFormCaption() As String Implements IPSNoteEdit.ListFormCaption
            Get
                ' Stored in the property bag under the key "ListFormCaption", which the
                ' constructor registers with an empty default. ShowList copies it into the list
                ' form's CaptionString each time the list is shown.
                Return PropertyValue("ListFormCaption")
            End Get
            Set(ByVal Value As String)
                PropertyValue("ListFormCaption") = Value
            End Set
        End Property
        ''' <summary>
        ''' 指定的过滤字符串，对于多用户 软件可以在此过滤掉不相关的记录
        ''' </summary>
        Public Property SpecialFilterstring() As String Implements IPSNoteEdit.SpecialFilterstring
            Get
                ' The bag key is "SpecialFilterString" with a capital S, matching the AddProp call
                ' in the constructor rather than the property's own spelling. Nothing else in this
                ' class reads it.
                Return PropertyValue("SpecialFilterString")
            End Get
            Set(ByVal Value As String)
                PropertyValue("SpecialFilterString") = Value
            End Set
        End Property

        ''' <summary>
        ''' 是否将列表窗体的类型列表独立成一个分割窗体
        ''' </summary>
        Public Property IsSplitPage() As Boolean Implements IPSNoteEdit.IsSplitPage
            Get
                ' Copied to the list form by ShowList on every call, so a change takes effect the
                ' next time the list is shown.
                Return PropertyValue("IsSplitPage")
            End Get
            Set(ByVal Value As Boolean)
                PropertyValue("IsSplitPage") = Value
            End Set
        End Property
        ''' <summary>
        ''' 添加一个记录
        ''' </summary>
        Public Function Add() As Boolean Implements IPSNoteEdit.Add
            ' Opens the edit dialog in AddNew mode. RecNo keeps its default of -1, and DoAction
            ' skips Display for AddNew, so no record is loaded.
            Return DoAction(ComFun.Enum_Action.AddNew)
        End Function
        ''' <summary>
        ''' 执行记录的检查 函数，只对单条记录进行操作
        ''' </summary>
        ''' <param name="RecNo">要检查的记录内部号</param>
        ''' <param name="NewStatus">检查后的新状态号</param>
        ''' <param name="CheckTime">记录检查 时间</param>
        ''' <returns>检查是否成功，成功返回 True 否则返回 False </returns>
        ''' <remarks>
        ''' 基类不执行任何操作，如果要执行检查，请在继承类中覆盖此函数
        ''' </remarks>
        Public Overridable Function Check(ByVal RecNo As Integer, _
                            ByVal NewStatus As Integer, _
                            ByVal CheckTime As DateTime, _
                            ByRef ErrorInfo As String, _
                            Optional ByVal lCheckerNo As Integer = -1) As Boolean Implements IPSNoteEdit.Check
            ' The base always fails. BatchCheck and BatchCheck2 therefore report every row whose
            ' status differs as "失败" unless a derived class overrides this.
            Return False
        End Function
        ''' <summary>
        ''' 对列表中的记录进行批量审核
        ''' </summary>
        ''' <remarks>此函数只是对列表中显示的记录进行审核，不会影响源表中其他没有显示的记录。
        ''' 该函数要求列表中要包含RecNo,RecID,Status 等字段，如果不包含，则函数出错</remarks>
        Public Overridable Sub BatchCheck(ByVal NewStatus As Integer) Implements IPSNoteEdit.BatchCheck
            ' Created before the Try so that the Finally disposes it on every exit path, including
            ' the early Exit Sub returns after a declined confirmation or a failed precondition.
            Dim mFrm As New frmBatchCheck
            Try
            Dim oClass As IPSNote
            Dim vsList As C1.Win.C1FlexGrid.C1FlexGrid
            Dim LastRec As Integer, OldStatus As Integer, CurRec As Integer, i As Integer
            Dim IDFieldName As String, ErrorInfo As String, RecID As String, Result As String
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid

            vs = mFrm.vs
            ' Clears earlier results, leaving only the fixed header rows, so the counter written
            ' to column 0 starts again at 1.
            vs.Rows.Count = vs.Rows.Fixed
            Dim Rows As C1.Win.C1FlexGrid.RowCollection
            ' The second argument is False, and any answer other than yes leaves without touching
            ' records. The Finally still disposes mFrm.
            If ModuleCommonFunction.Confirm("系统正准备对显示列表中的单据进行批量修改状态，是否确认？", False) = False Then Exit Sub

            ' Gives the field names and reads the stored status. The status change itself goes
            ' through the overridable Check, not through this instance.
            oClass = GetNewNote()
            If oClass Is Nothing Then
                ModuleCommonFunction.Alert("没有获取到记录类的实例，不能进行批量审核。")
                Exit Sub
            End If
            If IsEmptyStr(oClass.RecNoFieldName) Then
                ModuleCommonFunction.Alert("该记录内部号字段，不能进行批量审核。")
                Exit Sub
            End If
            If IsEmptyStr(oClass.StatusFieldName) Then
                ModuleCommonFunction.Alert("该记录没有状态字段，不能进行批量审核。")
                Exit Sub
            End If
            ' The -1 sentinel lets the first data row always be processed. Afterwards, only
            ' adjacent rows with the same record number are skipped. For UserData 5,5,7,5 the
            ' record 5 is checked twice, because the last row follows 7.
            LastRec = -1

            vsList = mlst.ListControl
            If vsList Is Nothing Then
                ModuleCommonFunction.Alert("记录列表不存在，不能进行批量审核。")
                Exit Sub
            End If
            '获取记录ID字段名称，如果ID字段名称不存在，则使用记录内部号字段名称来  标识 记录
            IDFieldName = oClass.RecIDFieldName
            ' Column 1 of the result grid shows this field's value from the list, so records
            ' without an ID field are identified by their internal number.
            If IsEmptyStr(IDFieldName) Then IDFieldName = oClass.RecNoFieldName

            ModuleMDIForm.SetStatusText("正在进行批量审核")
            ' The maximum is the count of data rows, not the count of records. Skipped duplicate
            ' rows still advance the bar, so it always ends at the maximum.
            ModuleMDIForm.BeginProgress(vsList.Rows.Count - vsList.Rows.Fixed)
            '下面从第一行,开始进行循环
            For i = vsList.Rows.Fixed To vsList.Rows.Count - 1
                ' Each list row carries its record's internal number in UserData. Several rows of
                ' one record share that value.
                CurRec = CInt(vsList.Rows(i).UserData)
                If CurRec = LastRec Then
                Else
                    LastRec = CurRec
                    ' The current status is read from the record by number, not from the grid. The
                    ' comparison therefore uses the stored value even if the list is stale.
                    OldStatus = CInt(oClass.GetPropertyValueFromRecNo(CurRec, oClass.StatusFieldName))
                    RecID = CStr(vsList.Rows(i).Item(IDFieldName))
                    ErrorInfo = ""
                    ' Records already in the target status are reported without calling Check.
                    If OldStatus = NewStatus Then
                        Result = "状态相同，忽略"
                    Else
                        ' Every record is stamped with the same user, the current user, but Now is
                        ' taken per record, so check times differ across a long batch.
                        If Check(CurRec, NewStatus, Now, ErrorInfo, ModulePublic.CurUser.UserNo) Then
                            Result = "成功"
                        Else
                            Result = "失败"
                            If IsEmptyStr(ErrorInfo) = False Then
                                Result = Result & "：" & ErrorInfo
                            End If
                        End If
                    End If
                    '先插入行  因为设置了Sort属性，不能再使用AddItem函数添加行
                    Rows = vs.Rows
                    ' Rows are appended by raising Count, so the new row is always the last one.
                    ' The three SetData calls below address it as Rows.Count - 1.
                    Rows.Count += 1
                    '开始赋值
                    vs.SetData(vs.Rows.Count - 1, 0, vs.Rows.Count - vs.Rows.Fixed)
                    vs.SetData(vs.Rows.Count - 1, 1, RecID)
                    vs.SetData(vs.Rows.Count - 1, 2, Result)
                End If
                ' i - Fixed + 1 is the 1-based position of the list row. With one fixed row, list
                ' row 1 reports 1.
                ModuleMDIForm.UpdateProgress(i - vsList.Rows.Fixed + 1)
            Next
            ModuleMDIForm.EndProgress()
            ModuleMDIForm.SetStatusText("就绪")
            vs = Nothing

            ' The results appear only after the whole list has been processed, in a modal dialog.
            ' Its grid lists each processed record with its outcome.
            mFrm.ShowDialog()
            Finally
                mFrm.Dispose()
            End Try
        End Sub
        '-----------------添加审核事件2008-07-16---------------------'
        ''' <summary>
        ''' 对列表中的记录进行批量审核（不一定是Checked，有可能是Hold/DisHold...
        ''' </summary>
        ''' <remarks>此函数只是对列表中显示的记录进行审核，不会影响源表中其他没有显示的记录。
        ''' 该函数要求列表中要包含RecNo,RecID,Status 等字段，如果不包含，则函数出错</remarks>
        Public Overridable Sub BatchCheck2(ByVal NewStatus As Integer, ByVal NewMehthod As Integer) Implements IPSNoteEdit.BatchCheck2
            ' Follows the same steps as BatchCheck: confirm, validate the note's field names, walk
            ' the list skipping adjacent duplicate record numbers, call Check, collect results.
            ' The one difference is how the current status is read.
            Dim mFrm As New frmBatchCheck
            Try
            Dim oClass As IPSNote
            Dim vsList As C1.Win.C1FlexGrid.C1FlexGrid
            Dim LastRec As Integer, OldStatus As Integer, CurRec As Integer, i As Integer
            Dim IDFieldName As String, ErrorInfo As String, RecID As String, Result As String
            Dim vs As C1.Win.C1FlexGrid.C1FlexGrid

            vs = mFrm.vs
            ' Empties the result grid down to its header rows before any check, so the numbering
            ' in column 0 restarts.
            vs.Rows.Count = vs.Rows.Fixed
            Dim Rows As C1.Win.C1FlexGrid.RowCollection
            If ModuleCommonFunction.Confirm("系统正准备对显示列表中的单据进行批量修改状态，是否确认？", False) = False Then Exit Sub

            oClass = GetNewNote()
            If oClass Is Nothing Then
                ModuleCommonFunction.Alert("没有获取到记录类的实例，不能进行批量审核。")
                Exit Sub
            End If
            If IsEmptyStr(oClass.RecNoFieldName) Then
                ModuleCommonFunction.Alert("该记录内部号字段，不能进行批量审核。")
                Exit Sub
            End If
            If IsEmptyStr(oClass.StatusFieldName) Then
                ModuleCommonFunction.Alert("该记录没有状态字段，不能进行批量审核。")
                Exit Sub
            End If
            ' Same sentinel as in BatchCheck: only consecutive rows of one record are collapsed.
            LastRec = -1

            vsList = mlst.ListControl
            If vsList Is Nothing Then
                ModuleCommonFunction.Alert("记录列表不存在，不能进行批量审核。")
                Exit Sub
            End If
            '获取记录ID字段名称，如果ID字段名称不存在，则使用记录内部号字段名称来  标识 记录
            IDFieldName = oClass.RecIDFieldName
            If IsEmptyStr(IDFieldName) Then IDFieldName = oClass.RecNoFieldName

            ModuleMDIForm.SetStatusText("正在进行批量审核")
            ModuleMDIForm.BeginProgress(vsList.Rows.Count - vsList.Rows.Fixed)
            '下面从第一行,开始进行循环
            For i = vsList.Rows.Fixed To vsList.Rows.Count - 1
                CurRec = CInt(vsList.Rows(i).UserData)
                If CurRec = LastRec Then
                Else
                    LastRec = CurRec
                    ' Uses the ForShort variant to read the stored status. Otherwise this loop
                    ' matches BatchCheck line for line.
                    OldStatus = CInt(oClass.GetPropertyValueFromRecNoForShort(CurRec, oClass.StatusFieldName))
                    RecID = CStr(vsList.Rows(i).Item(IDFieldName))
                    ErrorInfo = ""
                    If OldStatus = NewStatus Then
                        Result = "状态相同，忽略"
                    Else
                        ' Check is the same overridable method BatchCheck uses, so an override
                        ' affects both batch paths.
                        If Check(CurRec, NewStatus, Now, ErrorInfo, ModulePublic.CurUser.UserNo) Then
                            Result = "成功"
                        Else
                            Result = "失败"
                            If IsEmptyStr(ErrorInfo) = False Then
                                Result = Result & "：" & ErrorInfo
                            End If
                        End If
                    End If
                    '先插入行  因为设置了Sort属性，不能再使用AddItem函数添加行
                    Rows = vs.Rows
                    ' Appended rather than inserted, because the result grid is sorted and AddItem
                    ' is not used.
                    Rows.Count += 1
                    '开始赋值
                    vs.SetData(vs.Rows.Count - 1, 0, vs.Rows.Count - vs.Rows.Fixed)
                    vs.SetData(vs.Rows.Count - 1, 1, RecID)
                    vs.SetData(vs.Rows.Count - 1, 2, Result)
                End If
                ModuleMDIForm.UpdateProgress(i - vsList.Rows.Fixed + 1)
            Next
            ModuleMDIForm.EndProgress()
            ModuleMDIForm.SetStatusText("就绪")
            vs = Nothing

            ' Shown after the progress bar is closed and the status text is reset to "就绪".
            mFrm.ShowDialog()
            Finally
                mFrm.Dispose()
            End Try
        End Sub
        '-------------------------------------------------------------'
        Public Overridable Function Delete(ByVal RecNo As Integer) As Boolean Implements IPSNoteEdit.Delete
            ' Returns False without touching the database when no note instance is available.
            ' Exceptions are reported through AlertError and also leave the result False.
            Try
                Dim oClass As IPSNote

                oClass = GetNewNote()
                If oClass Is Nothing Then
                    ModuleCommonFunction.Alert("获取的记录实例为 Nothing 。记录不能删除。")
                    Exit Function
                End If
                ' The statement deletes every row whose internal-number field equals RecNo. With
                ' table T, field F and RecNo 12 it reads "Delete From T Where F = 12". The result
                ' is whatever ExecuteCommand returns.
                Delete = ModuleCommonFunction.ExecuteCommand("Delete From " & oClass.TableName & _
                    " Where " & oClass.RecNoFieldName & " = " & RecNo, True)
            Catch ex As Exception
                Call AlertError(ex)
            End Try
        End Function
        ''' <summary>
        ''' Only the delete branch assigns the return value. For dialog actions the function returns
        ''' the default False, and mlst_RecordDoAction looks at the value only for deletes.
        ''' </summary>
        Public Function DoAction(ByVal eAction As ComFun.Enum_Action, Optional ByVal RecNo As Integer = -1) As Boolean Implements IPSNoteEdit.DoAction
            If eAction = Enum_Action.DeleteRec Then
                DoAction = Delete(RecNo)
            Else
                ' A fresh dialog is requested for each action and held in the WithEvents field.
                ' While it is shown, its MoveToRecord and RefreshClass events reach the handlers
                ' below. A Nothing result silently ends the action.
                dlgEdit = GetNewNoteEditDlg()
                If dlgEdit Is Nothing Then Exit Function

                dlgEdit.Action = eAction
                ' Action is assigned before Display(RecNo). Edit and view load the record first,
                ' while AddNew opens the dialog empty.
                If eAction <> Enum_Action.AddNew Then
                    dlgEdit.Display(RecNo)
                End If

                dlgEdit.ShowDlg()
                ' The dialog is disposed as soon as ShowDlg returns. The field still references it
                ' until the next DoAction replaces it.
                dlgEdit.DisposeDlg()
            End If
        End Function
        ''' <summary>
        ''' 编辑一个记录，修改记录的内容
        ''' </summary>
        ''' <param name="RecNo">要修改记录的内部号</param>
        ''' <returns>如果修改成功则返回 True，否则返回 False </returns>
        Public Function Modify(ByVal RecNo As Integer) As Boolean Implements IPSNoteEdit.Modify
            ' EditRec goes through the same dialog path as Add and View, with RecNo passed to
            ' Display.
            Return DoAction(ComFun.Enum_Action.EditRec, RecNo)
        End Function
        '''   <summary>
        '''  获取记录列表
        '''  </summary>
        '''  <remarks>
        ''' 参数示例：
        ''' 有5个参数，RecNo 对应的是记录的内部号，RecID 是记录的标识号，
        ''' IsMDIChild 表示是普通的窗体还是 MDI的子窗体，第四个表示是否用于查找用，第五个表示是否显示类型列表
        '''  </remarks>
        Public Overridable Sub ShowList(Optional ByRef RecNo As Integer = -1, Optional ByRef RecID As String = "", _
        Optional ByVal IsMdiChild As Boolean = True, Optional ByVal Lookup As Boolean = False, Optional ByVal ShowTypeList As Boolean = False) Implements IPSNoteEdit.ShowList
            Dim f As Form
            Dim Form1() As Form, typeObj As IPSSimpleNote
            Dim i As Integer

            ' The user and role lists are gated on manager status. Every other list needs the
            ' UR_ViewList right for this Title. Failing either check leaves before any form is
            ' created.
            If Title = "M_User" Or Title = "M_Role" Then
                If ModulePublic.CurUser.IsManager = False Then
                    ModuleCommonFunction.Alert("您不是系统管理员，没有权限进行系统用户注册管理。")
                    Exit Sub
                End If
            Else
                If ModulePublic.CurUser.HasRight(Enum_UserRight.UR_ViewList, Title, -1, True) = False Then Exit Sub
            End If

            ' If an MDI child list with the same Title is already open, it is brought forward and
            ' the call ends. None of the parameters, including Lookup, are applied to it.
            If IsMdiChild AndAlso ModuleMDIForm.MDIForm IsNot Nothing Then
                Form1 = ModuleMDIForm.MDIForm.MdiChildren
                For i = 0 To Form1.Length - 1
                    f = Form1(i)
                    If TypeOf f Is IPSRecordListForm Then
                        If CType(f, IPSRecordListForm).Title = Title Then
                            f.Activate()
                            Exit Sub
                        End If
                    End If
                Next
            End If

            ' The list form is kept after an MDI display and reused by later calls, which
            ' reconfigure it through the assignments below. It is cleared only after a modal
            ' display.
            If mlst Is Nothing Then
                mlst = GetNewRecordListForm()
            End If
            mlst.Columns = mColumns
            mlst.Lookup = Lookup
            mlst.LookupNo = RecNo
            mlst.LookupID = RecID
            mlst.CaptionString = ListFormCaption
            ' The select string comes from the derived class on every call. The find handler later
            ' appends " And ...", so it must already end inside a WHERE clause.
            mlst.SelectString = GetSelectString()
            mlst.ShowTypeList = ShowTypeList
            mlst.IsSplitPage = IsSplitPage
            If ShowTypeList Then
                typeObj = GetNewNoteType()
                If typeObj IsNot Nothing Then
                    ' Aliases the type table's columns to TypeNo and TypeName. For fields ID and
                    ' Name in table Types this gives "Select ID As TypeNo,Name As TypeName From
                    ' Types". When typeObj is Nothing, the previous TypeSelectString stays in
                    ' place.
                    mlst.TypeSelectString = String.Format("Select {0} As TypeNo,{1} As TypeName From {2}", typeObj.RecNoFieldName, typeObj.RecNameFieldName, typeObj.TableName)
                    mlst.TypeNoFieldName = GetTypeNoFieldName()
                End If
            Else
                mlst.TypeSelectString = ""
            End If
            ' Lets the list form call back into this object.
            mlst.Disp = Me
            mlst.Title = Title
            ' Lookup shows the list modally and writes the chosen number and ID back through the
            ' ByRef parameters. This branch neither disposes the form nor clears mlst.
            If Lookup Then
                mlst.ShowDlg()
                RecNo = mlst.LookupNo
                RecID = mlst.LookupID
            Else
                If IsMdiChild Then
                    ' Without an MDI parent the list falls back to a modal dialog, then it is
                    ' disposed and released so the next call builds a new one.
                    If ModuleMDIForm.MDIForm Is Nothing Then
                        mlst.ShowDlg()
                        mlst.DisposeForm()
                        mlst = Nothing
                    Else
                        mlst.MdiParentForm = ModuleMDIForm.MDIForm
                        mlst.ShowAsMDIChild()
                    End If
                Else
                    mlst.ShowDlg()
                    mlst.DisposeForm()
                    mlst = Nothing
                End If
            End If

        End Sub


        Public Function View(ByVal RecNo As Integer) As Boolean Implements IPSNoteEdit.View
            ' Opens the dialog in ViewRec mode for RecNo through DoAction.
            Return DoAction(ComFun.Enum_Action.ViewRec, RecNo)
        End Function
        '报表设置窗体中的属性不需要设置
        ''' <summary>
        ''' 仓库 报表窗体的格式编号属性
        ''' </summary>
        Public Property FormatNo() As Integer Implements IPSReportCriteria.FormatNo
            Get
                ' Backed by the "FormatNo" entry registered with 0 in the constructor.
                Return PropertyValue("FormatNo")
            End Get
            Set(ByVal Value As Integer)
                ' Modified is raised only when the value actually changes, so setting the same
                ' number again leaves the object unmodified.
                If Value.Equals(FormatNo) Then
                    '如果没有修改
                Else
                    PropertyValue("FormatNo") = Value
                    Modified = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' 报表设置窗体的标题属性
        ''' </summary>
        Public Overloads Property Title() As String Implements IPSReportCriteria.Title
            Get
                ' Also drives ShowList: it selects the rights check and identifies an already open
                ' list window.
                Return PropertyValue("Title")
            End Get
            Set(ByVal Value As String)
                ' As with FormatNo, Modified is raised only on a real change.
                If Value.Equals(Me.Title) Then
                Else
                    PropertyValue("Title") = Value
                    Modified = True
                End If
            End Set
        End Property
        ''' <summary>
        ''' 保存报表设置到数据库
        ''' </summary>
        ''' <param name="UserNo">用户编号</param>
        ''' <param name="Title">标题属性</param>
        ''' <returns>如果保存成功则返回 True，否则返回 False</returns>
        Public Function SaveReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean Implements IPSReportCriteria.SaveReportCriteria
            ' Returns False, the function default, when the user number is not found in
            ' pbSysUsers, including when the lookup itself reports an error, and when Title is
            ' empty.
            Dim sSQL As String
            Dim cmd As SqlCommand
            '检查用户是否存在
            sSQL = "Select UserNo from pbSysUsers Where UserNo = " & UserNo
            If ExistsRecord2(sSQL) <> Enum_ExistsRecord.Exists Then Exit Function

            '获取要保存的条件
            If IsEmptyStr(Title) Then Return False
            '检查是否已经存在该标题
            sSQL = "Select * From pbNewReportCriteria Where Title = '" & Replace(Title, "'", "''") & "' " & _
                        " And UserNo = " & UserNo
            cmd = New SqlCommand
            Try
                ' Chooses insert or update, so each user keeps at most one criteria row per title
                ' from this path. An error result from the lookup returns False before the command
                ' runs.
                Select Case ExistsRecord2(sSQL)
                    Case Enum_ExistsRecord.NotExists '不存在
                        sSQL = "Insert Into pbNewReportCriteria(Title,UserNo,Criteria) " & _
                                    " Values(@Title,@UserNo,@Criteria) "
                    Case Enum_ExistsRecord.Exists '存在
                        sSQL = "Update pbNewReportCriteria Set Criteria = @Criteria " & _
                                " Where Title = @Title And UserNo = @UserNo "
                    Case Enum_ExistsRecord.Error
                        Return False

                End Select
                cmd.CommandText = sSQL
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@Title", Title)
                cmd.Parameters.AddWithValue("@UserNo", UserNo)
                cmd.Parameters.Add("@Criteria", SqlDbType.Image)
                ' The criteria are this object's XML serialization, converted by SerializeString
                ' and stored in a binary Image column. GetReportCriteria reverses these two steps.
                cmd.Parameters("@Criteria").Value = SerializeString(XmlSerialize)
                SaveReportCriteria = ExecuteCommand(cmd, True)
            Catch ex As Exception
                Call AlertError(ex)
            Finally
                ' Dispose has its own Try, so a failure there cannot replace the result or an
                ' error already reported.
                Try
                    cmd.Dispose()
                Catch ex As Exception
                End Try
            End Try
        End Function
        ''' <summary>
        ''' 获取报表设置
        ''' </summary>
        ''' <param name="UserNo">用户编号</param>
        ''' <param name="Title">标题属性</param>
        ''' <returns>如果获取成功则返回 True，否则返回 False</returns>
        Public Function GetReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean Implements IPSReportCriteria.GetReportCriteria
            ' Reads the row saved by SaveReportCriteria for the same user and title. Returns False
            ' when there is no dataset, no table or no row.
            Dim oDs As DataSet, sSQL As String
            sSQL = "Select * From pbNewReportCriteria Where UserNo = " & UserNo & _
                        " And Title = '" & Replace(Title, "'", "''") & "' "
            oDs = GetDataSet(sSQL)
            If oDs Is Nothing Then Exit Function
            If oDs.Tables.Count = 0 Then Exit Function
            If oDs.Tables(0).Rows.Count <= 0 Then Exit Function
            Try
                ' Only the first row is used. Its bytes go through DeSerializeString and then
                ' XmlDeSerialize, which restores this object's properties. A failure is reported
                ' and the result stays False.
                XmlDeSerialize(DeSerializeString(CType(oDs.Tables(0).Rows(0)("Criteria"), Byte())))
                Return True
            Catch ex As Exception
                Call AlertError(ex)
            Finally
                Try
                    oDs.Dispose()
                Catch ex As Exception
                End Try
            End Try
        End Function
        '-----------------------------------------------
        ''' <summary>
        ''' 获取记录实例
        ''' </summary>
        Public Function GetNewNote1() As IPSNote Implements IPSReportCriteria.GetNewNote
            ' Named GetNewNote1 because GetNewNote is already the abstract member implementing
            ' IPSNoteEdit. This one forwards to it for IPSReportCriteria.
            Return GetNewNote()
        End Function
        ''' <summary>
        ''' 初始化列表定义
        ''' </summary>
        Public MustOverride Sub InitialColumns() Implements IPSNoteEdit.InitialColumns
        ''' <summary>
        ''' 获取记录的Select语句
        ''' </summary>
        Public MustOverride Function GetSelectString() As String Implements IPSNoteEdit.GetSelectString
        ''' <summary>
        ''' 获取记录类型字段名称
        ''' </summary>
        Public MustOverride Function GetTypeNoFieldName() As String Implements IPSNoteEdit.GetTypeNoFieldName
        ''' <summary>
        ''' 获取新的记录类
        ''' </summary>
        Public MustOverride Function GetNewNote() As IPSNote Implements IPSNoteEdit.GetNewNote
        ''' <summary>
        ''' 获取新的记录类型类
        ''' </summary>
        Public MustOverride Function GetNewNoteType() As IPSSimpleNote Implements IPSNoteEdit.GetNewNoteType
        ''' <summary>
        ''' 获取新的处理过程窗体
        ''' </summary>
        Public MustOverride Function GetNewNoteEditDlg() As IPSNoteDlg Implements IPSNoteEdit.GetNewNoteEditDlg
        ''' <summary>
        ''' 获取新的列表窗体
        ''' </summary>
        Public MustOverride Function GetNewRecordListForm() As IPSRecordListForm Implements IPSNoteEdit.GetNewRecordListForm

        ''' <summary>
        ''' Registers the bag entries before InitialColumns runs. That override executes here,
        ''' before the derived class's own constructor body and field initializers, so it must not
        ''' depend on them.
        ''' </summary>
        Public Sub New()
            '添加属性定义
            AddProp("FormatNo", 0)
            AddProp("Title", "")
            AddProp("ListFormCaption", "")
            AddProp("SpecialFilterString", "")
            '初始化列表
            InitialColumns()
        End Sub

        ''' <summary>
        ''' 处理过程窗体的记录移动事件
        ''' </summary>
        Private Sub dlgEdit_MovetoRecord(ByVal sender As Object, ByVal e As ComFun.MoveToRecordEventArgs) Handles dlgEdit.MoveToRecord
            ' The move request can be answered only from an open list. When the dialog was opened
            ' without one, the event is ignored.
            If mlst Is Nothing Then
            Else
                mlst.GetNoFromMainList(e.MoveButton, e.RecNo, e.RecID)
            End If
        End Sub
        ''' <summary>
        ''' 处理过程窗体的刷新事件
        ''' </summary>
        Private Sub dlgEdit_RefreshClass(ByVal sender As Object, ByVal e As ComFun.RefreshClassEventArgs) Handles dlgEdit.RefreshClass
            If mlst Is Nothing Then
            Else
                ' Refreshes the list from the note object the dialog sends, using the same column
                ' definitions the list was built with.
                mlst.RefreshList(CType(e.oClass, IPSNote), mColumns)
            End If
        End Sub
        ''' <summary>
        ''' 列表窗体的获取查找编号窗体事件
        ''' </summary>
        Private Sub mlst_GetFindRecNoList(ByVal sender As Object, ByVal e As ComFun.GetFindStringEventArgs) Handles mlst.GetFindRecNoList
            Dim oDs As DataSet
            Dim sSQL As String
            Dim RecNo() As Integer, i As Integer

            ' The find condition is joined with " And ", so the list's select string must already
            ' contain a WHERE clause. The list's current sort order is kept for the results.
            sSQL = mlst.SelectString & " And " & e.FindString
            If IsEmptyStr(mlst.SortString) = False Then
                sSQL = sSQL & " Order By " & mlst.SortString
            End If

            oDs = GetDataSet(sSQL)
            If oDs Is Nothing Then Exit Sub
            If oDs.Tables.Count = 0 Then Exit Sub
            ' When nothing matches, e.FindRecNo is left untouched.
            If oDs.Tables(0).Rows.Count <= 0 Then Exit Sub
            Try
                i = 0
                ' The array is grown one slot per row, so it ends with exactly one entry per
                ' result row. Rows with numbers 4, 9 and 15 give {4, 9, 15}, in query order.
                ReDim RecNo(0)
                For i = 0 To oDs.Tables(0).Rows.Count - 1
                    ReDim Preserve RecNo(i)
                    ' GetNewNote is called on every row to obtain the internal-number field name.
                    RecNo(i) = CInt(oDs.Tables(0).Rows(i)(GetNewNote.RecNoFieldName))
                Next
                e.FindRecNo = RecNo
            Catch ex As Exception
                Call AlertError(ex)
            Finally
                Try
                    oDs.Dispose()
                Catch ex As Exception
                End Try
            End Try
        End Sub
        ''' <summary>
        ''' 列表窗体的获取类型过滤字符串事件
        ''' </summary>
        Private Sub mlst_GetTypeFilterString(ByVal sender As Object, ByVal e As ComFun.GetFilterStringEventArgs) Handles mlst.GetTypeFilterString
            ' With no active node the filter string is left as the list set it.
            If IsNothing(mlst.TypeControl.ActiveNode) Then Exit Sub
            If mlst.TypeControl.ActiveNode.Key = "All" Then
                e.FilterString = ""
            Else
                ' The "All" node removes the type filter. Other keys are read with Val, which
                ' takes the leading number, so the key "12K" built in mlst_RecordTypeDoAction
                ' gives "TypeField = 12".
                e.FilterString = mlst.TypeNoFieldName & " = " & CStr(Val(mlst.TypeControl.ActiveNode.Key))
            End If
        End Sub
        ''' <summary>
        ''' 列表窗体的记录操作事件
        ''' </summary>
        Private Sub mlst_RecordDoAction(ByVal sender As Object, ByVal e As ComFun.NoteActionEventArgs) Handles mlst.RecordDoAction
            Dim RetVal As Boolean
            RetVal = DoAction(e.iAction, e.RecNo)
            ' After a successful delete, the list is updated in place instead of being reloaded.
            If e.iAction = ComFun.Enum_Action.DeleteRec Then
                Dim CurRow As Integer, i As Integer
                Dim vs As C1.Win.C1FlexGrid.C1FlexGrid
                If RetVal Then
                    vs = mlst.ListControl
                    CurRow = vs.Row
                    vs.Redraw = False
                    ' Every row carrying the deleted record number is removed. Walking from the
                    ' bottom keeps indexes of rows not yet visited unchanged after each
                    ' RemoveItem.
                    For i = vs.Rows.Count - 1 To vs.Rows.Fixed Step -1
                        If vs.Rows(i).UserData = e.RecNo Then
                            vs.RemoveItem(i)
                        End If
                    Next
                    ' Keeps the cursor near where it was. With 10 rows and 1 fixed, cursor at 9,
                    ' and the record on rows 8 and 9, Count drops to 8 and the cursor moves to row
                    ' 7.
                    If CurRow > vs.Rows.Count - 1 Then
                        vs.Row = vs.Rows.Count - 1
                    Else
                        vs.Row = CurRow
                    End If
                    vs.Redraw = True
                    vs = Nothing
                End If
            End If
        End Sub
        ''' <summary>
        ''' 列表窗体的记录类型操作事件
        ''' </summary>
        Private Sub mlst_RecordTypeDoAction(ByVal sender As Object, ByVal e As ComFun.NoteActionEventArgs) Handles mlst.RecordTypeDoAction
            Dim oClass As IPSSimpleNote = GetNewNoteType()
            Dim oTree As UltraTree
            Dim Key As String

            ' Type editing is possible only when the derived class supplies a type class that
            ' reports itself editable.
            If oClass Is Nothing Then Exit Sub
            If oClass.Editable = False Then Exit Sub
            oTree = mlst.TypeControl
            If e.iAction = Enum_Action.AddNew Then
                Dim bResult As Boolean
                bResult = oClass.DoAction(Enum_Action.AddNew)
                If bResult Then
                    ' New nodes get the key TypeNo & "K", so type 12 becomes "12K". The type
                    ' filter above reads the number back with Val.
                    Key = Trim(CStr(oClass.TypeNo)) & "K"
                    With oTree.Nodes("All").Nodes
                        .Add(Key, oClass.TypeName)
                        oTree.ActiveNode = .Item(Key)
                    End With
                End If
            Else
                If e.iAction = Enum_Action.EditRec Then
                    With oClass
                        ' Edit and delete load the type class from the active node: the number
                        ' comes from the key, the name from the text.
                        .TypeNo = CInt(Val(oTree.ActiveNode.Key))
                        .TypeName = oTree.ActiveNode.Text
                        If .DoAction(Enum_Action.EditRec) Then
                            oTree.ActiveNode.Text = .TypeName
                        End If
                    End With

                Else
                    If e.iAction = Enum_Action.DeleteRec Then
                        With oClass
                            .TypeNo = CInt(Val(oTree.ActiveNode.Key))
                            .TypeName = oTree.ActiveNode.Text
                            If .DoAction(Enum_Action.DeleteRec) Then
                                ' Only the active node is removed from the children of "All", and
                                ' only when the type class reports success.
                                oTree.Nodes("All").Nodes.Remove(oTree.ActiveNode)
                            End If
                        End With

                    End If
                End If
            End If
            ' Runs after every action branch, successful or not, marking whatever node is active
            ' as selected.
            oTree.ActiveNode.Selected = True
        End Sub
    End Class
End Namespace
