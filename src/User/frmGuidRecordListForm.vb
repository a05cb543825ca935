Imports ComFun
Imports System.ComponentModel
Imports Microsoft.Web.Services3
Imports ReportSetup

Namespace User
Partial Public Class frmGuidRecordListForm
    Implements PSGuidNote.IPSGuidRecordListForm

    ''' <summary>
    ''' InitializeComponent must run before anything touches vslst, utvType or uMenu. All other
    ''' setup of the grid, tree and report format waits for the Load handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows Form 设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

#Region "IPSNoteList 成员"


    Public Event GetFindRecNoList As ComFun.GetGuidFindStringEventHandler Implements PSGuidNote.IPSGuidRecordListForm.GetFindRecNoList
    ''' <summary>
    ''' GetTypeFilterString is raised only by FillList, and only when ShowTypeList is true. Whatever
    ''' text the handler puts into the event's FilterString is appended to the query as an extra And
    ''' condition.
    ''' </summary>
    Public Event GetTypeFilterString As ComFun.GetFilterStringEventHandler Implements PSGuidNote.IPSGuidRecordListForm.GetTypeFilterString
    ''' <summary>
    ''' DoAction raises RecordDoAction for rows of the record list and RecordTypeDoAction for nodes
    ''' of utvType. Which one fires depends on which control is ActiveControl at the time.
    ''' </summary>
    Public Event RecordDoAction As ComFun.GuidNoteActionEventHandler Implements PSGuidNote.IPSGuidRecordListForm.RecordDoAction
    Public Event RecordTypeDoAction As ComFun.NoteActionEventHandler Implements PSGuidNote.IPSGuidRecordListForm.RecordTypeDoAction
    ''' <summary>
    ''' Base text for the window caption. FillList rebuilds Text from it on every refill and appends
    ''' the record count.
    ''' </summary>
    Dim mCaptionString As String
    Public Property CaptionString() As String Implements PSGuidNote.IPSGuidRecordListForm.CaptionString
        Get
            Return mCaptionString
        End Get
        Set(ByVal Value As String)
            mCaptionString = Value
        End Set
    End Property

    ''' <summary>
    ''' InitialReport and the ResetFormat action build the report columns from this value. Closing
    ''' sets it to Nothing.
    ''' </summary>
    Dim mColumns As clsColumns
    Public Property Columns() As ReportSetup.clsColumns Implements PSGuidNote.IPSGuidRecordListForm.Columns
        Get
            Return mColumns
        End Get
        Set(ByVal Value As ReportSetup.clsColumns)
            mColumns = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the saved report criteria. SetupFlex reads its FormatNo while loading, ApplyFormat and
    ''' SaveCurrentFormat update that number, and Closing writes the criteria back.
    ''' </summary>
    Dim mDisp As BraviLin.IPSReportCriteria
    Public Property Disp() As PSGuidNote.IPSGuidReportCriteria Implements PSGuidNote.IPSGuidRecordListForm.Disp
        Get
            Return mDisp
        End Get
        Set(ByVal Value As PSGuidNote.IPSGuidReportCriteria)
            mDisp = Value
        End Set
    End Property

    ''' <summary>
    ''' Calls Dispose only; it does not run the Closing handler's save prompt.
    ''' </summary>
    Public Sub DisposeForm() Implements PSGuidNote.IPSGuidRecordListForm.DisposeForm

        Dispose()

    End Sub

    ''' <summary>
    ''' Moves the grid's current row as the button asks and returns, through lNo, the Guid stored in
    ''' that row's UserData. Guid.Empty means the row did not move, either because it was already at
    ''' that end or because the button is unknown. Example with Rows.Fixed = 1 and Rows.Count = 5:
    ''' from row 4, MoveNext finds 4 &lt; 4 false and returns Empty, while MovePrev goes to row 3
    ''' and returns its Guid.
    ''' </summary>
    Public Sub GetNoFromMainList(ByVal MoveButton As ComFun.Enum_MoveButton, ByRef lNo As System.Guid, ByVal strID As String) Implements PSGuidNote.IPSGuidRecordListForm.GetNoFromMainList

        Try
            With vslst
                Select Case MoveButton
                    Case ComFun.Enum_MoveButton.MoveFirst
                        If .Row = .Rows.Fixed Then
                            lNo = Guid.Empty
                        Else
                            .Row = .Rows.Fixed
                            lNo = CType(.Rows(.Row).UserData, Guid)
                        End If
                    Case ComFun.Enum_MoveButton.MovePrev
                        If (.Row > .Rows.Fixed) Then
                            .Row -= 1
                            lNo = CType(.Rows(.Row).UserData, Guid)
                        Else
                            lNo = Guid.Empty
                        End If
                    Case ComFun.Enum_MoveButton.MoveNext
                        If (.Row < .Rows.Count - 1) Then
                            .Row += 1
                            lNo = CType(.Rows(.Row).UserData, Guid)
                        Else
                            lNo = Guid.Empty
                        End If
                    Case ComFun.Enum_MoveButton.MoveLast
                        If .Row = .Rows.Count - 1 Then
                            lNo = Guid.Empty
                        Else
                            .Row = .Rows.Count - 1
                            lNo = CType(.Rows(.Row).UserData, Guid)
                        End If
                    Case ComFun.Enum_MoveButton.MoveByID
                        ' Scans the data rows from index 1, which matches the single fixed row
                        ' that InitialReport sets. Column 0 is compared case-insensitively. When
                        ' no row matches, lNo keeps the caller's value and the row does not
                        ' change.
                        For i As Integer = 1 To .Rows.Count - 1
                            If StrComp(.Item(i, 0), strID, CompareMethod.Text) = 0 Then
                                .Row = i
                                lNo = CType(.Rows(.Row).UserData, Guid)
                                Exit For
                            End If
                        Next
                    Case Else
                        lNo = Guid.Empty
                End Select
                ' When the current row's Visible flag is false, the row is made the TopRow. This
                ' applies after every branch above.
                If Not .Rows(.Row).Visible Then
                    .TopRow = .Row
                End If
            End With
        Catch ex As Exception
            ' Any failure, such as UserData that cannot be cast to Guid, is reported through
            ' AlertError instead of being thrown to the caller.
            AlertError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' In lookup mode, double-clicking the list confirms a choice instead of modifying a record.
    ''' FillList then preselects the row matching LookupNo or LookupID, and the OK and Close actions
    ''' write the result back into LookupNo and LookupID.
    ''' </summary>
    Dim mLookup As Boolean
    Public Property Lookup() As Boolean Implements PSGuidNote.IPSGuidRecordListForm.Lookup
        Get
            Return mLookup
        End Get
        Set(ByVal Value As Boolean)
            mLookup = Value
        End Set
    End Property
    Dim mLookupID As String
    Public Property LookupID() As String Implements PSGuidNote.IPSGuidRecordListForm.LookupID
        Get
            Return mLookupID
        End Get
        Set(ByVal Value As String)
            mLookupID = Value
        End Set
    End Property

    Dim mLookupNo As System.Guid
    Public Property LookupNo() As System.Guid Implements PSGuidNote.IPSGuidRecordListForm.LookupNo
        Get
            Return mLookupNo
        End Get
        Set(ByVal Value As System.Guid)
            mLookupNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to Form.MdiParent, so a parent set here decides where ShowAsMDIChild displays the
    ''' form.
    ''' </summary>
    Public Property MdiParentForm() As System.Windows.Forms.Form Implements PSGuidNote.IPSGuidRecordListForm.MdiParentForm
        Get
            Return Me.MdiParent
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.MdiParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes record c into the grid. If the current row's UserData is not c.RecNo, a new row is
    ''' appended and tagged with c.RecNo; otherwise the current row is overwritten in place. The
    ''' Columns parameter shadows the Columns property here.
    ''' </summary>
    Public Sub RefreshList(ByVal c As PSGuidNote.IPSGuidNote, ByVal Columns As ReportSetup.clsColumns) Implements PSGuidNote.IPSGuidRecordListForm.RefreshList

        With vslst
            ' When the current row lies outside the data range, Row is set to the last fixed row.
            ' The comparison below is then made against that row.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then
                .Row = .Rows.Fixed - 1
            End If
            If c.RecNo <> CType(.Rows(.Row).UserData, Guid) Then
                .Rows.Count += 1
                .Row = .Rows.Count - 1
                .Rows(.Row).UserData = c.RecNo
                If Not .Rows(.Row).Visible Then
                    .TopRow = .Row
                End If
            End If
            ' Column entries are 1-based and grid columns are 0-based. With three columns, entry 1
            ' fills grid column 0 and entry 3 fills grid column 2, each with the value of the
            ' property named by that entry's ColName.
            For C0 As Integer = 0 To Columns.Count - 1
                .Item(.Row, C0) = c.Properties.Item(Columns.ItemByEntry(C0 + 1).ColName).PropertyValue
            Next
        End With

    End Sub

    ''' <summary>
    ''' Base query for FillList. FillList appends conditions starting with " And ", so this query
    ''' needs a Where clause that those conditions can extend.
    ''' </summary>
    Dim mSelectString As String
    Public Property SelectString() As String Implements PSGuidNote.IPSGuidRecordListForm.SelectString
        Get
            Return mSelectString
        End Get
        Set(ByVal Value As String)
            mSelectString = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the form without blocking; it sits inside MdiParentForm when that has been set.
    ''' </summary>
    Public Sub ShowAsMDIChild() Implements PSGuidNote.IPSGuidRecordListForm.ShowAsMDIChild

        Me.Show()

    End Sub

    ''' <summary>
    ''' Blocks until the form closes. Afterwards LookupNo and LookupID hold whatever the OK or Close
    ''' action left in them.
    ''' </summary>
    Public Sub ShowDlg() Implements PSGuidNote.IPSGuidRecordListForm.ShowDlg

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' When true, Load fills utvType and FillList asks the owner for a type filter. When false,
    ''' Load hides the tree and Splitter1.
    ''' </summary>
    Dim mShowTypeList As Boolean
    Public Property ShowTypeList() As Boolean Implements PSGuidNote.IPSGuidRecordListForm.ShowTypeList
        Get
            Return mShowTypeList
        End Get
        Set(ByVal Value As Boolean)
            mShowTypeList = Value
        End Set
    End Property

    Dim mFilterString As String
    Public Property FilterString() As String Implements PSGuidNote.IPSGuidRecordListForm.FilterString
        Get
            Return mFilterString
        End Get
        Set(ByVal Value As String)
            mFilterString = Value
        End Set
    End Property

    Dim mSortString As String
    Public Property SortString() As String Implements PSGuidNote.IPSGuidRecordListForm.SortString
        Get
            Return mSortString
        End Get
        Set(ByVal Value As String)
            mSortString = Value
        End Set
    End Property

    ''' <summary>
    ''' Key used for the user-rights checks in EnableActionTools, for ReportFormat.Title, and for
    ''' reading and saving the report criteria.
    ''' </summary>
    Dim mTitle As String
    Public Property Title() As String Implements PSGuidNote.IPSGuidRecordListForm.Title
        Get
            Return mTitle
        End Get
        Set(ByVal Value As String)
            mTitle = Value
        End Set
    End Property

    Dim mTypeNoFieldName As String
    Public Property TypeNoFieldName() As String Implements PSGuidNote.IPSGuidRecordListForm.TypeNoFieldName
        Get
            Return mTypeNoFieldName
        End Get
        Set(ByVal Value As String)
            mTypeNoFieldName = Value
        End Set
    End Property

    ''' <summary>
    ''' The query's first column becomes a node key (with "K" appended) and its second column
    ''' becomes the node text, in FillTypeList.
    ''' </summary>
    Dim mTypeSelectString As String
    Public Property TypeSelectString() As String Implements PSGuidNote.IPSGuidRecordListForm.TypeSelectString
        Get
            Return mTypeSelectString
        End Get
        Set(ByVal Value As String)
            mTypeSelectString = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the tree and the grid so code outside the form, such as event handlers, can read the
    ''' active node or row.
    ''' </summary>
    Public ReadOnly Property TypeControl() As Infragistics.Win.UltraWinTree.UltraTree Implements PSGuidNote.IPSGuidRecordListForm.TypeControl
        Get
            Return Me.utvType
        End Get
    End Property

    Public ReadOnly Property ListControl() As ReportSetup.PSFlexGrid Implements PSGuidNote.IPSGuidRecordListForm.ListControl
        Get
            Return Me.vslst
        End Get
    End Property

#End Region

#Region " 属性 "

    ''' <summary>
    ''' Declared WithEvents so its ApplyFilter, ApplyFind, ApplyFormat, ApplySort, SaveCurrentFormat
    ''' and TranslateSymbol events reach the handlers at the end of the class. InitialReport creates
    ''' it during Load and Closing sets it to Nothing.
    ''' </summary>
    Private WithEvents ReportFormat As clsReportFormat

#End Region

#Region " 私有过程 "

    ' 功能： 执行列表操作
    Private Sub DoAction(ByVal strAction As String)
        ' Keys arrive from uMenu tool clicks, the Escape key and double-clicks. For AddNew,
        ' Modify, Delete and View, whether utvType is ActiveControl decides whether the action
        ' targets a type or a record. The MouseEnter handlers give focus to whichever control the
        ' mouse is over.
        Select Case strAction
            Case "Print"   ' 执行打印操作
                DoPrint()
            Case "Preview"    ' 执行打印预览操作
                DoPrintPreview()
            Case "AddNew"
                If ActiveControl Is utvType Then
                    RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(Enum_Action.AddNew, Nothing))
                    ' After a type is added, the record list is reloaded; the tree itself is not
                    ' refilled here.
                    FillList()
                Else
                    RaiseEvent RecordDoAction(Me, New ComFun.GuidNoteActionEventArgs(Enum_Action.AddNew))
                End If
            Case "Modify"
                If ActiveControl Is utvType Then
                    ' "All" is the root node that FillTypeList creates rather than a type from the
                    ' query, so it cannot be modified or deleted.
                    If utvType.ActiveNode.Key = "All" Then Exit Sub
                    RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(Enum_Action.Modify, Nothing))
                Else
                    ' Acts only when Row is a data row, between Rows.Fixed and Rows.Count - 1. An
                    ' empty list leaves Row below Rows.Fixed.
                    If (vslst.Row < vslst.Rows.Fixed) Or (vslst.Row > vslst.Rows.Count - 1) Then Exit Sub
                    RaiseEvent RecordDoAction(Me, New ComFun.GuidNoteActionEventArgs(Enum_Action.Modify, vslst.Rows(vslst.Row).UserData))
                End If
            Case "Delete"
                If Confirm("是否删除指定的记录？") Then
                    If ActiveControl Is utvType Then
                        If utvType.ActiveNode.Key <> "All" Then
                            ' The type is deleted only when the list currently shows no records.
                            ' Otherwise the user is warned that the category may be in use.
                            If vslst.Rows.Count = vslst.Rows.Fixed Then
                                RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(Enum_Action.Delete, Nothing))
                                FillList()
                            Else
                                Alert(String.Format("类别 {0} 可能被使用，不能删除。", utvType.ActiveNode.Text))
                            End If
                        End If
                    Else
                        If (vslst.Row < vslst.Rows.Fixed) Or (vslst.Row > vslst.Rows.Count - 1) Then Exit Sub
                        RaiseEvent RecordDoAction(Me, New ComFun.GuidNoteActionEventArgs(Enum_Action.Delete, vslst.Rows(vslst.Row).UserData))
                    End If
                End If
            Case "CopyVS"    ' FlexCell 对象复制到剪贴板
                CopyVSToClipBoard(vslst)        ' 执行将 FlexCell 对象复制到剪贴板
            Case "SelectAll"         ' FlexCell 对象的全选
                ' The selection starts at cell (0, 0), so it includes the fixed header row.
                vslst.Select(0, 0, vslst.Rows.Count - 1, vslst.Cols.Count - 1)  ' 执行 FlexCell 对象的全选
            Case "ExportData"    ' 执行将 FlexCell 内容导出到文件
                ExportVSToFile(vslst)   ' 执行将 Flexcell 内容导出到文件
            Case "PageSetup"
                ' The layout is reapplied to the grid only when the page setup dialog returns
                ' True.
                If ReportFormat.DoPageSetup Then ReportFormat.SetupFlex(vslst)
            Case "View"
                ' View has no effect while the tree has focus.
                If Not ActiveControl Is utvType Then
                    If (vslst.Row < vslst.Rows.Fixed) Or (vslst.Row > vslst.Rows.Count - 1) Then Exit Sub
                    RaiseEvent RecordDoAction(Me, New ComFun.GuidNoteActionEventArgs(Enum_Action.View, vslst.Rows(vslst.Row).UserData))
                End If
            Case "Find"
                DoFind()
            Case "Refresh"
                FillList()
            Case "OK"
                ' Stores the selected row's Guid and its column-0 text as the lookup result, or
                ' clears both when no data row is selected, then closes the form.
                If (vslst.Row >= vslst.Rows.Fixed) And (vslst.Row <= vslst.Rows.Count - 1) Then
                    LookupNo = CType(vslst.Rows(vslst.Row).UserData, Guid)
                    LookupID = vslst.Item(vslst.Row, 0)
                Else
                    LookupID = ""
                    LookupNo = Guid.Empty
                End If
                Me.Close()
            Case "AutoSizeColWidth"
                ReportFormat.AutoSizeColWidth(vslst)
            Case "ResetFormat"
                ' Replaces the flex format with a fresh clsFlexFormat, rebuilds the columns from
                ' Columns, drops the data rows, reapplies the layout and reloads the data.
                ReportFormat.Report.PageSetup.FlexFormat = New clsFlexFormat()
                ReportFormat.InitialColumns(Columns, False)
                vslst.Rows.Count = vslst.Rows.Fixed
                Me.SetupFlex()
                FillList()
            Case "Close"       ' 执行关闭对话框 
                ' Clears the lookup result, so a caller of ShowDlg sees that nothing was chosen.
                LookupNo = Guid.Empty
                LookupID = ""
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Position of the last hit, so the next Find continues after it. Both are set to -1 after a
    ''' failed search and start at 0.
    ''' </summary>
    Private LastFindRow, LastFindCol As Integer
    ''' <summary>
    ''' Searches one column at a time from top to bottom, moving left to right, and resumes just
    ''' after the last hit.
    ''' </summary>
    Private Sub DoFind()

        If Me.ReportFormat Is Nothing Then Return
        Dim fs As clsFindString = ReportFormat.FindString
        If fs Is Nothing Then Return
        If IsEmptyStr(fs.FindString) Then
            SetStatusText("查找内容为空，不能进行查找。")
            Return
        End If
        With vslst
            If .Rows.Count = .Rows.Fixed Then
                SetStatusText("列表内容为空，不能进行查找。")
                Return
            End If

            Dim row As Integer
            row = -1
            Dim startRow As Integer
            ' Searching from the beginning restarts at the first data row of the first non-fixed
            ' column.
            If ReportFormat.FindString.FindFrom = Enum_FindFrom.Begin Then
                startRow = .Rows.Fixed
                LastFindCol = .Cols.Fixed
            Else
                ' If the last hit was in the bottom-right cell, the search wraps around to the
                ' start.
                If LastFindRow >= .Rows.Count - 1 And _
                    LastFindCol >= .Cols.Count - 1 Then
                    startRow = .Rows.Fixed
                    LastFindCol = .Cols.Fixed
                ElseIf LastFindCol = -1 Or LastFindRow = -1 Then '如果没有查找行，则从首行开始查找
                    startRow = .Rows.Fixed
                    LastFindCol = .Cols.Fixed
                ElseIf LastFindCol < .Cols.Count - 1 And _
                    LastFindRow >= .Rows.Count - 1 Then
                    ' If the last hit was at the bottom of a column that is not the last one, the
                    ' search moves to the next column, starting from the top.
                    LastFindCol += 1
                    startRow = .Rows.Fixed
                ElseIf LastFindRow < .Rows.Count - 1 And _
                    LastFindCol <= .Cols.Count - 1 Then
                    ' Otherwise the search continues in the same column below the last hit.
                    ' Example with Rows.Fixed = 1 and a last hit at row 4, column 2: column 2 is
                    ' searched from row 5, then columns 3 onward from row 1.
                    startRow = LastFindRow + 1
                End If
            End If
            For C0 As Integer = LastFindCol To .Cols.Count - 1
                If C0 = LastFindCol Then
                    ' Only the first column searched uses startRow; every later column starts at
                    ' the first data row. FindRow returns -1 when there is no match, and the final
                    ' False argument turns off wrapping.
                    row = .FindRow(fs.FindString, startRow, C0, fs.IsCaseSensitive, fs.IsFullMatch, False)
                Else
                    row = .FindRow(fs.FindString, .Rows.Fixed, C0, fs.IsCaseSensitive, fs.IsFullMatch, False)
                End If
                If row <> -1 Then
                    .Row = row
                    .Col = C0
                    LastFindRow = row
                    LastFindCol = C0
                    ' Reports a 1-based data row and a 1-based column. With one fixed row, a hit
                    ' at grid row 5, column 2 is reported as row 5, column 3.
                    SetStatusText("内容已经找到，在第" & row - .Rows.Fixed + 1 & _
                        "行第" & C0 + 1 & "列。")
                    If Not .Rows(row).Visible Then
                        .TopRow = .Row
                    End If
                    If Not .Cols(C0).Visible Then
                        .LeftCol = .Col
                    End If
                    Exit Sub
                End If
            Next
            ' Nothing matched anywhere, so the position is reset and the next search starts from
            ' the top.
            LastFindRow = -1
            LastFindCol = -1
            SetStatusText("没有找到内容。")
        End With

    End Sub

    ''' <summary>
    ''' True only while Load runs. SetupFlex uses it to build the report format and read the saved
    ''' criteria just once.
    ''' </summary>
    Private bFormLoading As Boolean
    Private bMouseDown As Boolean
    Private bColumnSelected As Boolean

    ' 功能： 执行打印列表操作
    Private Sub DoPrint()

        ' Both DoPrint and DoPrintPreview pass True as the second argument; they differ only in
        ' the first.
        PrintOrPreview(False, True)

    End Sub

    ' 功能： 执行打印预览列表操作
    Private Sub DoPrintPreview()

        PrintOrPreview(True, True)

    End Sub

    ' 功能： 激活操作的工具栏和菜单
    Private Sub EnableActionTools()

        Dim bHasRight As Boolean

        ' Each right is checked against Title, and the result enables or disables both the toolbar
        ' button and the menu item of the same key, so the two stay in step.
        bHasRight = CurUser.HasRight(Enum_UserRight.UR_AddNew, Title)
        Dim mMainMenu As Infragistics.Win.UltraWinToolbars.PopupMenuTool = uMenu.Toolbars("MainMenu").Tools.Item("MainEdit")
        uMenu.Toolbars("Toolbar").Tools("AddNew").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("AddNew").SharedProps.Enabled = bHasRight

        bHasRight = CurUser.HasRight(Enum_UserRight.UR_Modify, Title)
        uMenu.Toolbars("Toolbar").Tools("Modify").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("Modify").SharedProps.Enabled = bHasRight

        bHasRight = CurUser.HasRight(Enum_UserRight.UR_Delete, Title)
        uMenu.Toolbars("Toolbar").Tools("Delete").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("Delete").SharedProps.Enabled = bHasRight

        bHasRight = CurUser.HasRight(Enum_UserRight.UR_View, Title)
        uMenu.Toolbars("Toolbar").Tools("View").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("View").SharedProps.Enabled = bHasRight

        bHasRight = CurUser.HasRight(Enum_UserRight.UR_Copy, Title)
        mMainMenu.Tools.Item("CopyVS").SharedProps.Enabled = bHasRight

        ' From here on, mMainMenu is the MainFile menu. ExportData is enabled from the UR_Copy
        ' result still held in bHasRight.
        mMainMenu = uMenu.Toolbars("MainMenu").Tools.Item("MainFile")
        mMainMenu.Tools.Item("ExportData").SharedProps.Enabled = bHasRight

        ' 如果当前用户存在打印列表权限
        bHasRight = CurUser.HasRight(Enum_UserRight.UR_PrintList, Title)
        uMenu.Toolbars("Toolbar").Tools("Print").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("Print").SharedProps.Enabled = bHasRight
        uMenu.Toolbars("Toolbar").Tools("Preview").SharedProps.Enabled = bHasRight
        mMainMenu.Tools.Item("Preview").SharedProps.Enabled = bHasRight

    End Sub

    ' 功能： 打印或预览
    ' 参数： bPreview    指定是打印预览，还是直接打印
    '        bChoose     是否需要选择打印机
    Private Sub PrintOrPreview(ByVal bPreview As Long, ByVal bChoose As Boolean)

        ' 如果 FlexCell 对象中没有任何数据，则返回
        If vslst.Rows.Count = vslst.Rows.Fixed Then
            ' The list holds only fixed rows, so nothing is sent to ReportFormat.
            Alert("没有需要打印的内容。")
            Return
        End If
        ReportFormat.DoPrint(vslst, bPreview, bChoose)

    End Sub

    ''' <summary>
    ''' Rebuilds the tree as one root "All" with a child per result row. A row whose first column is
    ''' 12 gets the key "12K". Returns True on success and False when the query yields no DataSet or
    ''' no tables, or when an exception occurs.
    ''' </summary>
    Public Function FillTypeList() As Boolean

        Dim ds As DataSet = GetDataSet(TypeSelectString)

        If ds Is Nothing Then Exit Function
        If ds.Tables.Count <= 0 Then Exit Function

        Try
            With utvType.Nodes
                ' Clearing the nodes first means repeated calls replace the tree instead of adding
                ' to it.
                .Clear()
                .Add("All", "<全部>")
                With .Item("All").Nodes
                    .Clear()
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        Dim dr As DataRow = ds.Tables(0).Rows(i)
                        Dim node As New Infragistics.Win.UltraWinTree.UltraTreeNode()
                        node.Key = dr(0) & "K"
                        node.Text = dr(1)
                        .Add(node)
                    Next
                End With
                ' The root is expanded so the types show without a click.
                .Item("All").Expanded = True
            End With
            Return True
        Catch ex As Exception
            AlertError(ex)
        Finally
            ' Dispose has its own Try, so an error there is ignored and does not replace the
            ' result already decided.
            Try
                ds.Dispose()
            Catch
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Builds the query from SelectString, the report filter in parentheses, the owner's type
    ''' filter and the report sort order. Example: "... Where X=0" with filter "A&gt;1", type filter
    ''' "T=5" and sort "ID" becomes "... Where X=0 And (A&gt;1) And T=5  Order By ID".
    ''' </summary>
    Private Function FillList() As Boolean

        SetStatusText("准备数据...")

        Dim ds As DataSet

        ' The local copy shadows the property, so the appended conditions never build up across
        ' calls.
        Dim SelectString As String = Me.SelectString
        ' Starts with an empty filter. If ShowTypeList is false or no handler sets the filter, no
        ' type condition is added.
        Dim e As New ComFun.GetFilterStringEventArgs("")

        If ShowTypeList Then RaiseEvent GetTypeFilterString(Me, e)
        If Not IsEmptyStr(ReportFormat.FilterString) Then
            SelectString += " And (" & ReportFormat.FilterString & ")"
        End If
        If Not IsEmptyStr(e.FilterString) Then
            SelectString += " And " & e.FilterString & " "
        End If
        If Not IsEmptyStr(ReportFormat.SortString) Then
            SelectString += " Order By " & ReportFormat.SortString
        End If


        ds = GetDataSet(SelectString)

        ' Redraw stays off while the grid is refilled; the Finally block turns it back on even
        ' after an error.
        vslst.Redraw = False
        ' Drops every data row and keeps the header row.
        vslst.Rows.Count = vslst.Rows.Fixed

        Try
            SetStatusText("填写数据...")
            BeginProgress(ds.Tables(0).Rows.Count)
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim s As String = ""
                ' Builds one tab-separated line by reading each field under the grid column's
                ' Name, in grid column order. Every grid column therefore needs a field of the
                ' same name in the query result.
                For i As Integer = 0 To vslst.Cols.Count - 1
                    If i <> 0 Then s &= vbTab
                    s &= dr(vslst.Cols(i).Name)
                Next
                vslst.AddItem(s)
                s = ""
                ' The first result column is stored in UserData, and other methods cast it to
                ' Guid, so the query's first column must hold the record's Guid.
                vslst.Rows(vslst.Rows.Count - 1).UserData = dr(0)
                UpdateProgress(vslst.Rows.Count - vslst.Rows.Fixed)
            Next
            ' The count is added only when there are data rows. Three rows give CaptionString
            ' followed by "(共3条记录)".
            Text = CaptionString & IIf(vslst.Rows.Count = vslst.Rows.Fixed, "", "(共" & vslst.Rows.Count - vslst.Rows.Fixed & "条记录)")

            ' Selects the first row whose UserData equals a non-empty LookupNo, or whose column-0
            ' text matches a non-empty LookupID case-insensitively.
            If Lookup Then
                For i As Integer = 1 To vslst.Rows.Count - 1
                    If Not LookupNo.Equals(Guid.Empty) Then
                        If LookupNo.Equals(vslst.Rows(i).UserData) Then
                            vslst.Row = i
                            Exit For
                        End If
                    End If
                    If LookupID <> "" Then
                        If StrComp(vslst.Item(i, 0), LookupID, CompareMethod.Text) = 0 Then
                            vslst.Row = i
                            Exit For
                        End If
                    End If
                Next
            End If
            Return True
        Catch ex As Exception
            AlertError(ex)
        Finally
            Try
                ds.Dispose()
            Catch
            End Try
            ' The frozen-row count from the report format is reapplied after every refill, whether
            ' or not the refill succeeded.
            vslst.Rows.Frozen = ReportFormat.Report.FlexFormat.FrozenRows
            vslst.Redraw = True
            SetStatusText("就绪")
            EndProgress()
        End Try

    End Function

    Private Sub InitialReport()

        ' Creates a fresh format from Title and Columns, then sets one header row, no fixed
        ' columns and no merging.
        ReportFormat = New clsReportFormat()
        ReportFormat.Title = Title
        ReportFormat.InitialColumns(Columns, False)
        With ReportFormat.Report.FlexFormat
            .FixedRows = 1
            .FixedCols = 0
            .MergeCells = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .MergeStartCol = 0
            .MergeEndCol = .DisplayColumns.Count
            .MergeStartFixedRow = 0
            .MergeEndFixedRow = 1
        End With

    End Sub

    Private Sub InitialInsertSymbols()

        ReportFormat.Report.PageSetup.InitialInsertSymbols()

    End Sub

    Private Function SetupFlex() As Boolean

        Try

            ' Only during Load: build the report, look up the criteria saved for this user and
            ' Title, and, if the saved format number loads, rebuild the columns from it. Every
            ' call docks the format to the form and applies the layout to vslst.
            If bFormLoading Then
                InitialReport()
                If Disp.GetReportCriteria(CurDataParam.LoginUserNo, Title) Then
                    If ReportFormat.FillValue(Disp.FormatNo) Then
                        ReportFormat.InitialColumns(Columns)
                    End If
                End If
                InitialInsertSymbols()
                ' Marks the format as unmodified, so loading it does not trigger the save prompt
                ' in Closing.
                ReportFormat.WholeModified = False
            End If
            ReportFormat.DockToForm(Me)
            ReportFormat.SetupFlex(vslst)

        Catch ex As Exception
            AlertError(ex)
        End Try

    End Function

    Private Sub SetuptvType()

        With utvType
            .FullRowSelect = True
        End With

    End Sub

#End Region

#Region " 事件处理 "

    Private Sub uMenu_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles uMenu.ToolClick

        ' Every tool goes through DoAction by its Key, so tool keys must match the Case labels
        ' there.
        DoAction(e.Tool.Key)

    End Sub

    Private Sub frmGuidRecordListForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Escape acts like the Close tool: it clears the lookup result and closes the form.
            DoAction("Close")
        End If

    End Sub

    ' 功能： 窗体加载过程
    Private Sub frmGuidRecordListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Set before SetupFlex, which builds the report only while this flag is true.
            bFormLoading = True
            SetuptvType()
            SetupFlex()

            EnableActionTools()

            '一定是在FillList之前
            Text = CaptionString
            ' Without a type list, the tree and Splitter1 are hidden.
            If ShowTypeList Then
                FillTypeList()
            Else
                utvType.Visible = False
                Splitter1.Visible = False
            End If

            ' The first fill also preselects the lookup row when Lookup is set.
            FillList()

            bFormLoading = False

        Catch ex As Exception
            AlertError(ex)
        End Try

    End Sub

    Private Sub frmGuidRecordListForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim meb As MsgBoxResult
        Dim r As Boolean
        ' A modified format prompts the user. Yes saves the format, and a missing name or a failed
        ' save cancels the close. No discards the changes. Cancel keeps the form open.
        If ReportFormat.WholeModified Then
            meb = ConfirmCancel("当前报表格式已经被修改，是否保存？")
            If meb = MsgBoxResult.Yes Then
                If IsEmptyStr(ReportFormat.FormatName) Then
                    Alert("当前报表格式没有名称，不能保存。请在报表格式管理中为当报表格式设定名称并保存。")
                    e.Cancel = True
                    Exit Sub
                End If
                r = ReportFormat.Save()
                If Not r Then
                    e.Cancel = True
                    Exit Sub
                End If
                Disp.FormatNo = ReportFormat.FormatNo
                ReportFormat.WholeModified = False
            ElseIf meb = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Runs on every close that is not canceled, storing the criteria, including the current
        ' FormatNo, for the login user and Title.
        Disp.SaveReportCriteria(ModuleCommonFunction.CurDataParam.LoginUserNo, Title)

        ' 避免工具栏驻留
        ReportFormat.UnDockToForm(Me)
        ' The references are dropped only after undocking, because UnDockToForm still needs
        ' ReportFormat.
        ReportFormat = Nothing
        Columns = Nothing
        Disp = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Key of the node whose records were last loaded. Selecting the same node again does not query
    ''' the data again.
    ''' </summary>
    Private mPreNode As String
    Private Sub utvType_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles utvType.AfterSelect
        If utvType.ActiveNode.Key = mPreNode Then Exit Sub
        mPreNode = utvType.ActiveNode.Key
        FillList()
    End Sub

    Private Sub utvType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles utvType.DoubleClick
        ' Routes through DoAction, which ignores the "All" node.
        DoAction("Modify")
    End Sub

    Private Sub utvType_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles utvType.MouseEnter
        ' Hovering gives the tree focus, which makes it ActiveControl and so the target of
        ' DoAction.
        utvType.Focus()
    End Sub

    Private Sub vslst_AfterDragColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles vslst.AfterDragColumn
        ' Stores the new column order using 1-based entries. A column dragged from index 0 to
        ' position 2 gives SetColEntry(3, 1).
        ReportFormat.Report.DispColumns.SetColEntry(e.Position + 1, e.Col + 1)
    End Sub

    Private Sub vslst_AfterFreezeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterFreezeColumn
        ' Freezing is mirrored into the format so that it is kept with it; FillList reapplies
        ' FrozenRows after each refill.
        ReportFormat.Report.FlexFormat.FrozenCols = vslst.Cols.Frozen
    End Sub

    Private Sub vslst_AfterFreezeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterFreezeRow
        ReportFormat.Report.FlexFormat.FrozenRows = vslst.Rows.Frozen
    End Sub

    Private Sub vslst_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterResizeColumn
        ' Ignores fixed or out-of-range columns. The width is saved only when a display column has
        ' the grid column's Name.
        If e.Col < vslst.Cols.Fixed Or e.Col >= vslst.Cols.Count Then Exit Sub
        Dim c As clsColumn = ReportFormat.Report.DispColumns.ItemByName(vslst.Cols(e.Col).Name)
        If Not c Is Nothing Then c.Width = vslst.Cols(e.Col).Width
    End Sub

    Private Sub vslst_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.DoubleClick
        Dim btn As Infragistics.Win.UltraWinToolbars.ButtonTool = uMenu.Toolbars("Toolbar").Tools("Modify")
        ' In lookup mode a double-click confirms the choice. Otherwise Modify runs only if its
        ' toolbar button can activate, which EnableActionTools ties to the user's rights.
        If Not Lookup Then
            If btn.CanActivate Then DoAction("Modify")
        Else
            DoAction("OK")
        End If
    End Sub

    Private Sub vslst_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.MouseEnter
        ' Hovering gives the grid focus, which makes record actions the target of DoAction.
        vslst.Focus()
    End Sub

    Private Sub ReportFormat_ApplyFilter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplyFilter
        ' A changed filter reloads the list through FillList, which reads
        ' ReportFormat.FilterString.
        FillList()
    End Sub

    Private Sub ReportFormat_ApplyFind(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplyFind
        DoFind()
    End Sub

    Private Sub ReportFormat_ApplyFormat(ByVal sender As System.Object, ByVal e As ReportSetup.ApplyFormatEventArgs) Handles ReportFormat.ApplyFormat
        ' The chosen format is loaded into a separate object and copied in only when it loads. The
        ' filter, find and sort settings are then refreshed, the number is recorded in Disp, and
        ' SetupFlex reapplies the layout; because loading has finished, SetupFlex does not rebuild
        ' the report.
        If e.FormatNo = ReportFormat.FormatNo Then Exit Sub

        Dim newformat As New clsReportFormat()
        If Not newformat.FillValue(e.FormatNo) Then
            Exit Sub
        End If
        ReportFormat.CopyProperties(newformat)
        ReportFormat.WholeModified = False
        ReportFormat.RefreshFilter(Me)
        ReportFormat.RefreshFind(Me)
        ReportFormat.RefreshSort(Me)
        InitialInsertSymbols()

        Disp.FormatNo = newformat.FormatNo

        SetupFlex()
    End Sub

    Private Sub ReportFormat_ApplySort(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplySort
        ' A changed sort reloads the list through FillList, which reads ReportFormat.SortString.
        FillList()
    End Sub

    Private Sub Report_SaveCurrentFormat(ByVal sender As System.Object, ByVal e As ReportSetup.ApplyFormatEventArgs) Handles ReportFormat.SaveCurrentFormat

        ' If the save fails, nothing else changes. Otherwise the new format number is passed back
        ' through e and recorded in Disp.
        ReportFormat.FormatName = e.FormatName
        If Not ReportFormat.Save() Then Exit Sub
        e.FormatNo = ReportFormat.FormatNo
        Disp.FormatNo = ReportFormat.FormatNo
        ReportFormat.WholeModified = False
    End Sub

    Private Sub Report_TranslateSymbol(ByVal sender As Object, ByVal e As ReportSetup.TranslateSymbolEventArgs) Handles ReportFormat.TranslateSymbol
        ' Supplies values for placeholders in the page setup: #CN is the system name parameter, #T
        ' is the current window caption including any record count, and #R is the login user ID.
        ' Any other symbol leaves e.Result untouched.
        Select Case e.Symbol
            Case "#CN"
                e.Result = ReadSystemParam(Enum_SystemParam.SystemName)
            Case "#T"
                e.Result = Me.Text
            Case "#R"
                e.Result = CurDataParam.LoginUserID
        End Select
    End Sub

End Class
End Namespace
