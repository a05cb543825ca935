Imports System.Windows.Forms
Imports ComFun
Imports User.BraviLin
Imports C1.Win.C1FlexGrid
Imports ReportSetup
Imports System.Data
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Namespace User
''' <summary>
''' Shows a list of records in the vslst grid, with an optional type tree (utvType) beside it and a
''' uMenu toolbar for paging, finding, printing and record actions. Adding, changing and deleting
''' records is not done here: the form raises RecordDoAction or RecordTypeDoAction, and the host
''' that handles those events does the work.
''' </summary>
Public Class frmRecordListForm
    Implements User.BraviLin.IPSRecordListForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Event GetFindRecNoList As ComFun.GetFindStringEventHandler Implements BraviLin.IPSRecordListForm.GetFindRecNoList
    ''' <summary>
    ''' Raised by FillList only when ShowTypeList is True. The handler puts a condition in the args'
    ''' FilterString, and FillList appends it to the SQL after " And ".
    ''' </summary>
    Public Event GetTypeFilterString As ComFun.GetFilterStringEventHandler Implements BraviLin.IPSRecordListForm.GetTypeFilterString
    ''' <summary>
    ''' Raised for grid actions. The args carry the action and the current row's UserData record
    ''' number; AddNew passes 0.
    ''' </summary>
    Public Event RecordDoAction As ComFun.NoteActionEventHandler Implements BraviLin.IPSRecordListForm.RecordDoAction
    ''' <summary>
    ''' Raised for actions on the type tree, always with record number 0. After AddNew and Delete
    ''' the form calls FillList itself.
    ''' </summary>
    Public Event RecordTypeDoAction As ComFun.NoteActionEventHandler Implements BraviLin.IPSRecordListForm.RecordTypeDoAction

    ''' <summary>
    ''' Read from the RowsPerPage tool on every paged FillList. vslst_AfterSort uses the last value
    ''' read to renumber column 0.
    ''' </summary>
    Private lRowsPerPage As Integer = 0
    ''' <summary>
    ''' Follows the IsSplitPage combo, where index 1 means True. Paging applies only when both
    ''' IsSplitPage and this field are True. Load resets it to True.
    ''' </summary>
    Private bcurSplitPage As Boolean = True

    Private mCaptionString As String
    Public Property CaptionString() As String Implements BraviLin.IPSRecordListForm.CaptionString
        Get
            CaptionString = mCaptionString
        End Get
        Set(ByVal value As String)
            mCaptionString = value
        End Set
    End Property

    ''' <summary>
    ''' Column definitions. ReportFormat.InitialColumns builds the grid columns from them, and
    ''' RefreshList maps grid columns to note properties through them. Cleared on closing.
    ''' </summary>
    Private mColumns As ReportSetup.clsColumns
    Public Property Columns() As ReportSetup.clsColumns Implements BraviLin.IPSRecordListForm.Columns
        Get
            Columns = mColumns
        End Get
        Set(ByVal value As ReportSetup.clsColumns)
            mColumns = value
        End Set
    End Property

    ''' <summary>
    ''' Per-user report criteria. SetupFlex reads the saved criteria and format number during Load,
    ''' and Closing writes them back. The "OK" action also calls GetNewNote on it to find the ID
    ''' field name.
    ''' </summary>
    Private mDisp As User.BraviLin.IPSReportCriteria
    Public Property Disp() As User.BraviLin.IPSReportCriteria Implements BraviLin.IPSRecordListForm.Disp
        Get
            Disp = mDisp
        End Get
        Set(ByVal value As User.BraviLin.IPSReportCriteria)
            mDisp = value
        End Set
    End Property

    Public Sub DisposeForm() Implements BraviLin.IPSRecordListForm.DisposeForm
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Must be set before ShowAsMDIChild or ShowDlg. It decides whether the page toolbar is visible
    ''' and whether FillList adds the paging SQL.
    ''' </summary>
    Private mIsSplitPage As Boolean
    Public Property IsSplitPage() As Boolean Implements BraviLin.IPSRecordListForm.IsSplitPage
        Get
            IsSplitPage = mIsSplitPage
        End Get
        Set(ByVal value As Boolean)
            mIsSplitPage = value
        End Set
    End Property


    ''' <summary>
    ''' Moves the grid's current row and returns in lNo the record number stored in the new row's
    ''' UserData. lNo is 0 when the move cannot happen, for example First while already on the first
    ''' data row, or an unrecognised button.
    ''' </summary>
    Public Sub GetNoFromMainList(ByVal MoveButton As ComFun.Enum_MoveButton, ByRef lNo As Integer, ByVal strID As String) Implements BraviLin.IPSRecordListForm.GetNoFromMainList
        Try
            With vslst
                Select Case MoveButton
                    Case ComFun.Enum_MoveButton.First
                        ' A result of 0 with the row unchanged tells the caller that there was
                        ' nowhere to move.
                        If .Row = .Rows.Fixed Then
                            lNo = 0
                        Else
                            .Row = .Rows.Fixed
                            lNo = CInt(.Rows(.Row).UserData)
                        End If
                    Case ComFun.Enum_MoveButton.Previous
                        If .Row > .Rows.Fixed Then
                            .Row = .Row - 1
                            lNo = CInt(.Rows(.Row).UserData)
                        Else
                            lNo = 0
                        End If
                    Case ComFun.Enum_MoveButton.Next
                        ' Rows.Count - 1 is the last row index. With 1 fixed row and 5 data rows,
                        ' Count is 6, so Next stops once the current row is 5.
                        If .Row < .Rows.Count - 1 Then
                            .Row = .Row + 1
                            lNo = CInt(.Rows(.Row).UserData)
                        Else
                            lNo = 0
                        End If
                    Case ComFun.Enum_MoveButton.Last
                        If .Row = .Rows.Count - 1 Then
                            lNo = 0
                        Else
                            .Row = .Rows.Count - 1
                            lNo = CInt(.Rows(.Row).UserData)
                        End If
                    ' Finds the row whose column 1 text equals strID, ignoring case. If no row
                    ' matches, lNo keeps the value passed in and the current row does not move.
                    Case ComFun.Enum_MoveButton.FindCurrentNo
                        Dim i As Integer
                        ' Starts at row 1, the first row after the single fixed row that
                        ' InitialReport sets up. Column 1 is the first column after the fixed
                        ' index column.
                        For i = 1 To .Rows.Count - 1
                            If StrComp(CStr(.Item(i, 1)), strID, CompareMethod.Text) = 0 Then
                                .Row = i
                                lNo = CInt(.Rows(.Row).UserData)
                                Exit For
                            End If
                        Next i
                    Case Else
                        lNo = 0
                End Select
                ' Scrolls so that a row moved out of view becomes the top row.
                If Not .Rows(.Row).Visible Then .TopRow = .Row
            End With
        Catch ex As System.Exception
            AlertError(ex)
        End Try
    End Sub

    Private mLookup As Boolean
    Public Property Lookup() As Boolean Implements BraviLin.IPSRecordListForm.Lookup
        Get
            Lookup = mLookup
        End Get
        Set(ByVal value As Boolean)
            mLookup = value
        End Set
    End Property

    Private mLookupID As String
    Public Property LookupID() As String Implements BraviLin.IPSRecordListForm.LookupID
        Get
            LookupID = mLookupID
        End Get
        Set(ByVal value As String)
            mLookupID = value
        End Set
    End Property

    Private mLookupNo As Integer
    Public Property LookupNo() As Integer Implements BraviLin.IPSRecordListForm.LookupNo
        Get
            LookupNo = mLookupNo
        End Get
        Set(ByVal value As Integer)
            mLookupNo = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the form's own MdiParent.
    ''' </summary>
    Public Property MdiParentForm() As System.Windows.Forms.Form Implements BraviLin.IPSRecordListForm.MdiParentForm
        Get
            MdiParentForm = Me.MdiParent
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            Me.MdiParent = value
        End Set
    End Property

    ''' <summary>
    ''' Writes note c into the grid after it has been saved elsewhere. If the current row's UserData
    ''' already equals c.RecNo, that row is overwritten in place. Otherwise a new row is appended.
    ''' When paging is active and the user is not on the last page, the method instead loads the
    ''' last page and selects its final row.
    ''' </summary>
    Public Sub RefreshList(ByVal c As User.BraviLin.IPSNote, ByVal Columns As ReportSetup.clsColumns) Implements User.BraviLin.IPSRecordListForm.RefreshList
        With vslst
            Dim i, lPage, TotalPage As Integer
            Dim ButtonTool As Infragistics.Win.UltraWinToolbars.LabelTool
            Dim strTotalPage As String
            Dim strFieldAliasName As String

            ' An out-of-range current row is moved to the last fixed row. That row holds no record
            ' number, so the comparison below takes the append path.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then .Row = .Rows.Fixed - 1
            If c.RecNo.Equals(.Rows(.Row).UserData) = False Then

                If IsSplitPage And bcurSplitPage Then 'if this is fenpages, and current page is not last page
                    lPage = GetCurPage()
                    ButtonTool = uMenu.Tools("AllPages")
                    strTotalPage = ButtonTool.SharedProps.Caption
                    ' FillList writes the total page count into the AllPages caption. If the
                    ' caption is not numeric yet, a single page is assumed.
                    If IsNumeric(strTotalPage) Then
                        TotalPage = CInt(strTotalPage)
                    Else
                        TotalPage = 1
                    End If
                    ' Example: on page 2 of 5, PageNumber is set to 5 and page 5 is reloaded from
                    ' the database. The method returns before copying c's values, so the reloaded
                    ' data supplies them.
                    If lPage < TotalPage Then
                        CType(uMenu.Tools("PageNumber"), MaskedEditTool).Value = TotalPage
                        FillList()
                        .Row = .Rows.Count - 1
                        If Not .Rows(.Row).Visible Then .TopRow = .Row
                        Exit Sub
                    End If
                End If

                .Rows.Count += 1
                .Row = .Rows.Count - 1
                .Rows(.Row).UserData = c.RecNo
                ' The index column continues from the row above. If the previous row shows 3000,
                ' the new row shows 3001. The first data row gets 1.
                If .Row > 1 Then
                    .SetData(.Row, 0, .GetData(.Row - 1, 0) + 1)
                Else
                    .SetData(.Row, 0, 1) 'set the first column as in index
                End If

                If Not .Rows(.Row).Visible Then .TopRow = .Row
            End If

            ' Grid column lCol+1 is filled from Columns entry lCol+1, because column 0 holds the
            ' index. In paged mode the note property is looked up by ColAliasName; otherwise it is
            ' looked up by ColName.
            Dim lCol As Integer
            For lCol = 0 To Columns.Count - 1
                'if this is fenpages, then set all columns' value according to property alias name
                If IsSplitPage And bcurSplitPage Then
                    .Item(.Row, lCol + 1) = c.Properties.Item(Columns.ItemByEntry(lCol + 1).ColAliasName).PropertyValue
                Else
                    .Item(.Row, lCol + 1) = c.Properties.Item(Columns.ItemByEntry(lCol + 1).ColName).PropertyValue
                End If
            Next
        End With
    End Sub

    Private mSelectString As String
    Public Property SelectString() As String Implements BraviLin.IPSRecordListForm.SelectString
        Get
            SelectString = mSelectString
        End Get
        Set(ByVal value As String)
            mSelectString = value
        End Set
    End Property

    ''' <summary>
    ''' Both ShowAsMDIChild (modeless) and ShowDlg (modal) set the page toolbar's visibility before
    ''' the form loads.
    ''' </summary>
    Public Sub ShowAsMDIChild() Implements BraviLin.IPSRecordListForm.ShowAsMDIChild
        EnablePageToolbar()

        Me.Show()
    End Sub

    Public Sub ShowDlg() Implements BraviLin.IPSRecordListForm.ShowDlg
        EnablePageToolbar()

        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' When False, Load hides the tree and its splitter, and FillList does not raise
    ''' GetTypeFilterString.
    ''' </summary>
    Private mShowTypeList As Boolean
    Public Property ShowTypeList() As Boolean Implements BraviLin.IPSRecordListForm.ShowTypeList
        Get
            ShowTypeList = mShowTypeList
        End Get
        Set(ByVal value As Boolean)
            mShowTypeList = value
        End Set
    End Property

    Private mFilterString As String
    Public Property FilterString() As String Implements BraviLin.IPSRecordListForm.FilterString
        Get
            FilterString = mFilterString
        End Get
        Set(ByVal value As String)
            mFilterString = value
        End Set
    End Property

	Private mSortString As String
	Public Property SortString() As String Implements BraviLin.IPSRecordListForm.SortString
		Get
			SortString = mSortString
		End Get
		Set(ByVal value As String)
			mSortString = value
		End Set
	End Property

	Private mTitle As String
	Public Property Title() As String Implements BraviLin.IPSRecordListForm.Title
		Get
			Title = mTitle
		End Get
		Set(ByVal value As String)
			mTitle = value
		End Set
	End Property

	Private mTypeNoFieldName As String
	Public Property TypeNoFieldName() As String Implements BraviLin.IPSRecordListForm.TypeNoFieldName
		Get
			TypeNoFieldName = mTypeNoFieldName
		End Get
		Set(ByVal value As String)
			mTypeNoFieldName = value
		End Set
	End Property

	''' <summary>
	''' SQL for the type tree. FillTypeList uses the first column as the node key and the second as
	''' the node text.
	''' </summary>
	Private mTypeSelectString As String
	Public Property TypeSelectString() As String Implements BraviLin.IPSRecordListForm.TypeSelectString
		Get
			TypeSelectString = mTypeSelectString
		End Get
		Set(ByVal value As String)
			mTypeSelectString = value
		End Set
	End Property

	''' <summary>
	''' Gives the host direct access to the type tree.
	''' </summary>
	Public ReadOnly Property TypeControl() As Infragistics.Win.UltraWinTree.UltraTree Implements BraviLin.IPSRecordListForm.TypeControl
		Get
			TypeControl = utvType
		End Get
	End Property

	''' <summary>
	''' Gives the host direct access to the record grid.
	''' </summary>
	Public ReadOnly Property ListControl() As C1.Win.C1FlexGrid.C1FlexGrid Implements BraviLin.IPSRecordListForm.ListControl
		Get
			ListControl = vslst
		End Get
	End Property

    ''' <summary>
    ''' Declared WithEvents so that its ApplyFilter, ApplyFind, ApplyFormat, ApplySort,
    ''' SaveCurrentFormat and TranslateSymbol events reach the handlers below. Created by
    ''' InitialReport during Load and set to Nothing on closing.
    ''' </summary>
    Private WithEvents ReportFormat As ReportSetup.clsReportFormat

    ''' <summary>
    ''' True only while Load runs. DoAction and utvType_AfterSelect ignore input while it is set,
    ''' and SetupFlex builds the report format only while it is set.
    ''' </summary>
    Private bFormLoading As Boolean
    Private bMouseDown As Boolean
    Private bColumnSelected As Boolean
    ''' <summary>
    ''' Cell of the last find hit, so the next DoFind can continue after it. Both are set to -1
    ''' after a search finds nothing.
    ''' </summary>
    Private LastFindRow As Integer
    Private LastFindCol As Integer

    ''' <summary>
    ''' Key of the tree node last used to filter the list. Selecting the same node again does not
    ''' reload the list.
    ''' </summary>
    Private mPreNode As String

    ''' <summary>
    ''' Dispatches every toolbar and menu tool key, coming from ToolClick and ToolValueChanged, plus
    ''' direct calls such as "Close", "Modify" and "OK". Keys with no matching case do nothing.
    ''' </summary>
    Private Sub DoAction(ByVal strAction As String)
        Dim i, TotalPage, lNextPage As Integer
        Dim PageButton As Infragistics.Win.UltraWinToolbars.LabelTool
        Dim strTotalPage, strNextPage As String

        ' Load sets tool values (the IsSplitPage combo, the page numbers), which raises
        ' ToolValueChanged. This guard stops each of those changes from running FillList before
        ' Load runs its own.
        If bFormLoading Then Exit Sub

        Dim EventArgs As ComFun.NoteActionEventArgs

       Select Case strAction
            Case "Print"
                User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "打印", "")
                DoPrint()
            Case "Preview"
                User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "打印", "")
                DoPrintPreview()
            ' Loads the user whose number is in the current row's UserData, then opens rights
            ' editing for that user and the user's group.
            Case "AssignRight"
                With vslst
                    If .Row < .Rows.Fixed Then Exit Sub
                    Dim uUser As New User.clsUser
                    If uUser.FillValue(.Rows(.Row).UserData) Then
                        Dim uEdit As New User.clsUserEdit
                        uEdit.SetUserRight(uUser.UserNo, uUser.UserGroupNo, False)
                    Else
                        Alert("系统不能根据列表获取用户资料，不能进行授权。")
                    End If
                End With
            Case "AddNew"
                ' Hovering over the tree or the grid gives it focus. The focused control therefore
                ' decides whether AddNew, Modify and Delete apply to a type or to a record.
                If Me.ActiveControl Is utvType Then
                    RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.AddNew, 0))
                    FillList()
                Else
                    RaiseEvent RecordDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.AddNew, 0))
                End If
            Case "Modify"
                If Me.ActiveControl Is utvType Then
                    ' The "All" root is not a real type, so it cannot be modified or deleted.
                    If utvType.ActiveNode.Key = "All" Then Exit Sub
                    RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.Modify, 0))
                Else
                    ' Acts only when the current row is a data row.
                    If vslst.Row < vslst.Rows.Fixed Or vslst.Row > vslst.Rows.Count - 1 Then Exit Sub
                    RaiseEvent RecordDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.Modify, CInt(vslst.Rows(vslst.Row).UserData)))
                End If
            Case "Delete"
                If Confirm("是否删除指定的记录？", False) = False Then Exit Sub
                If Me.ActiveControl Is utvType Then
                    If utvType.ActiveNode.Key <> "All" Then
                        ' A type is deleted only when the list currently shows no rows. Otherwise
                        ' an alert names the type and nothing is deleted.
                        If vslst.Rows.Count = vslst.Rows.Fixed Then 'no record found, the type can be deleted
                            RaiseEvent RecordTypeDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.Delete, 0))
                            FillList()
                        Else
                            Alert(String.Format("类别 {0} 可能被使用，不能删除。", utvType.ActiveNode.Text))
                        End If
                    End If
                Else
                    If vslst.Row < vslst.Rows.Fixed Or vslst.Row > vslst.Rows.Count - 1 Then Exit Sub
                    RaiseEvent RecordDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.Delete, CInt(vslst.Rows(vslst.Row).UserData)))
                End If
            Case "Check"
                If vslst.Row < vslst.Rows.Fixed Or vslst.Row > vslst.Rows.Count - 1 Then Exit Sub
                RaiseEvent RecordDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.Check, CInt(vslst.Rows(vslst.Row).UserData)))
            Case "CopyVS"
                User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "复制", "")
                CopyVSToClipBoard(vslst)
            Case "SelectAll"
                ' The selection also covers the fixed row and column.
                vslst.Select(0, 0, vslst.Rows.Count - 1, vslst.Cols.Count - 1)
            Case "ExportData"
                If ExportVSToFile(vslst) Then
                    User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "把列表数据另存为文件", "成功")
                End If
            Case "PageSetup"
                ' The new page setup is applied to the grid only when the dialog reports success.
                If ReportFormat.DoPageSetup Then
                    ReportFormat.SetupFlex(vslst)
                End If
            Case "View"
                If Not Me.ActiveControl Is utvType Then
                    If vslst.Row < vslst.Rows.Fixed Or vslst.Row > vslst.Rows.Count - 1 Then Exit Sub
                    RaiseEvent RecordDoAction(Me, New ComFun.NoteActionEventArgs(ComFun.Enum_Action.View, CInt(vslst.Rows(vslst.Row).UserData)))
                End If
            Case "Find"
                DoFind()
            Case "Refresh"
                FillList()
            Case "OK"
                ' For lookup use. Stores the selected record number, and the ID text from the grid
                ' column matched to the note's RecIDFieldName through the alias map. With no valid
                ' row selected it stores "" and -1. The form then closes.
                If vslst.Row >= vslst.Rows.Fixed And vslst.Row <= vslst.Rows.Count - 1 Then
                    LookupNo = CInt(vslst.Rows(vslst.Row).UserData)
                    Dim c As User.BraviLin.IPSNote = mDisp.GetNewNote
                    LookupID = vslst.Item(vslst.Row, vslst.Cols(Columns.ItemByAliasName(c.RecIDFieldName).ColName).Name)
                Else
                    LookupID = ""
                    LookupNo = -1
                End If
                Me.Close()
            Case "AutoSizeColWidth"
                ReportFormat.AutoSizeColWidth(vslst)
            Case "ResetFormat"
                ' Replaces the grid format with a fresh one, rebuilds the columns from Columns,
                ' clears the rows, reapplies the grid setup and reloads.
                ReportFormat.Report.PageSetup.FlexFormat = New ReportSetup.clsFlexFormat
                ReportFormat.InitialColumns(Columns, False, False)
                vslst.Rows.Count = vslst.Rows.Fixed
                SetupFlex()
                FillList()
            Case "Close"
                ' Clears the lookup result so a caller reads -1 and "". The Escape key also comes
                ' here.
                LookupNo = -1
                LookupID = ""
                Me.Close()

            Case "FirstPage"
                ' Each paging action only sets PageNumber and reloads; FillList works out which
                ' rows to fetch from that value.
                CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = 1
                FillList()
            Case "PreviousPage"
                lNextPage = GetCurPage()
                ' Page 1 stays on page 1; any later page moves back by one.
                If lNextPage > 1 Then lNextPage = lNextPage - 1 'to check if it is the first page, then keep current page
                CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = lNextPage 'set page number
                FillList()

            Case "NextPage"
                lNextPage = GetCurPage()
                PageButton = uMenu.Tools("AllPages")
                strNextPage = PageButton.SharedProps.Caption
                ' Example: on page 2 of 5, Next goes to page 3; on page 5 it stays on 5.
                If IsNumeric(strNextPage) Then
                    TotalPage = CInt(strNextPage)
                Else
                    TotalPage = 1
                End If

                'To check if it is the last page, then keep current page
                If lNextPage >= TotalPage Then
                    lNextPage = TotalPage
                Else
                    lNextPage = lNextPage + 1
                End If

                'set page number
                CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = lNextPage
                FillList()

            Case "LastPage"
                PageButton = uMenu.Tools("AllPages")
                strTotalPage = PageButton.SharedProps.Caption
                If IsNumeric(strTotalPage) Then
                    TotalPage = CInt(strTotalPage)
                Else
                    TotalPage = 1
                End If

                'set page number
                CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = TotalPage
                FillList()
            
            Case "IsSplitPage"
                Dim lComboSelectIndex As Integer
                ' Combo index 1 means paged. Any other index loads all rows into the grid, while
                ' the page toolbar stays visible.
                lComboSelectIndex = CType(uMenu.Tools("IsSplitPage"), ComboBoxTool).SelectedIndex
                If lComboSelectIndex = 1 Then
                    bcurSplitPage = True
                Else
                    bcurSplitPage = False
                End If

                FillList()

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Returns the PageNumber value, or 1 when that value is 0 or negative.
    ''' </summary>
    Private Function GetCurPage() As Integer
        Dim iCurPage As Integer
        iCurPage = CType(CType(uMenu.Tools("PageNumber"), MaskedEditTool).Value, Integer)
        If iCurPage > 0 Then
            GetCurPage = iCurPage
        Else
            GetCurPage = 1
        End If
    End Function

    Private Sub EnablePageToolbar()
        If IsSplitPage Then
            uMenu.Toolbars("PageToolbar").Visible = True
        Else
            uMenu.Toolbars("PageToolbar").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Searches cell text one column at a time, top to bottom within each column. Unless the find
    ''' options say AllContent, it continues after the previous hit. It needs a non-empty find
    ''' string and at least one data row.
    ''' </summary>
    Private Sub DoFind()
        If ReportFormat Is Nothing Then Exit Sub
        Dim FindString As ReportSetup.clsFindString = ReportFormat.FindString
        If FindString Is Nothing Then Exit Sub
        If IsEmptyStr(FindString.FindString) Then
            SetStatusText("查找内容为空，不能进行查找。")
            Exit Sub
        End If

        With vslst
            If .Rows.Count = .Rows.Fixed Then
                SetStatusText("列表内容为空，不能进行查找。")
                Exit Sub
            End If

            Dim iCol, lRowNo, lColNo, lPos As Integer
            lPos = -1

            ' AllContent restarts every search at the first data row and first non-fixed column,
            ' so repeated finds return the same first hit.
            If ReportFormat.FindString.FindFrom = Enum_FindFrom.AllContent Then
                lRowNo = .Rows.Fixed
                LastFindCol = .Cols.Fixed
            Else
                ' After a hit in the bottom-right cell, the search wraps back to the first data
                ' row.
                If LastFindRow >= .Rows.Count - 1 And LastFindCol >= .Cols.Count - 1 Then
                    lRowNo = .Rows.Fixed
                    LastFindCol = .Rows.Fixed
                Else
                    ' -1 means the previous search found nothing, so the search starts from the
                    ' beginning.
                    If LastFindCol = -1 Or LastFindRow = -1 Then
                        lRowNo = .Rows.Fixed
                        LastFindCol = .Cols.Fixed
                    Else
                        ' After a hit in a column's last row, the search moves to the top of the
                        ' next column. Otherwise it resumes one row below the hit. Example: a hit
                        ' at row 4 of column 2 in a 10-row grid resumes at row 5 of column 2.
                        If LastFindCol < .Cols.Count - 1 And LastFindRow >= .Rows.Count - 1 Then
                            LastFindCol = LastFindCol + 1
                            lRowNo = .Rows.Fixed
                        ElseIf LastFindRow < .Rows.Count - 1 And LastFindCol <= .Cols.Count - 1 Then
                            lRowNo = LastFindRow + 1
                        End If
                    End If
                End If
            End If

            ' Only the first column scanned starts at lRowNo; later columns start at the first
            ' data row. FindRow returns -1 when nothing matches. Case sensitivity and full-cell
            ' matching come from the find options, and wrapping is off.
            For iCol = LastFindCol To .Cols.Count - 1
                If iCol = LastFindCol Then
                    lPos = .FindRow(FindString.FindString, lRowNo, iCol, FindString.IsCaseSensitive, FindString.IsFullMatch, False)
                Else
                    lPos = .FindRow(FindString.FindString, .Rows.Fixed, iCol, FindString.IsCaseSensitive, FindString.IsFullMatch, False)
                End If
                If lPos <> -1 Then
                    .Row = lPos
                    .Col = iCol
                    LastFindRow = lPos
                    LastFindCol = iCol
                    ' The row reported is counted among data rows. With 1 fixed row, a hit at grid
                    ' row 3 is reported as row 3, and iCol 2 is reported as column 3.
                    SetStatusText("内容已经找到，在第" & CStr(lPos - .Rows.Fixed + 1) & "行第" & CStr(iCol + 1) & "列。")
                    If Not .Rows(lPos).Visible Then .TopRow = .Row
                    If Not .Cols(iCol).Visible Then .LeftCol = .Col
                    Exit Sub
                End If
            Next
            ' Resetting to -1 makes the next search start from the top.
            LastFindRow = -1
            LastFindCol = -1
        End With

        SetStatusText("没有找到内容。")
    End Sub

    ''' <summary>
    ''' Passes 0 as the preview flag, and True to let the print step offer a choice.
    ''' </summary>
    Private Sub DoPrint()
        PrintOrPreview(0, True)
    End Sub

    ''' <summary>
    ''' Passes -1 as the preview flag, with the same choice setting as DoPrint.
    ''' </summary>
    Private Sub DoPrintPreview()
        PrintOrPreview(-1, True)
    End Sub

    ''' <summary>
    ''' Enables or disables AssignRight on the toolbar and in the Edit menu together. Only the
    ''' grid's focus handlers call it, and only when Title is "M_User".
    ''' </summary>
    Private Sub EnableAssignRight(ByVal bEnable As Boolean)
        Dim PopupMenu As Infragistics.Win.UltraWinToolbars.PopupMenuTool = uMenu.Toolbars("MainMenu").Tools("MainEdit")
        uMenu.Toolbars("Toolbar").Tools("AssignRight").SharedProps.Enabled = bEnable
        PopupMenu.Tools("AssignRight").SharedProps.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' Enables each action tool according to the current user's right for Title. Title "M_User"
    ''' enables them all without a rights check. Print and Preview share the print-list right, and
    ''' CopyVS exists only in the menu.
    ''' </summary>
    Private Sub EnableActionTools()
        Dim bEnabled As Boolean
        Dim HasRight As Boolean = Title = "M_User"
        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_AddNew, Title, -1, False)
        Dim PopupMenu As PopupMenuTool = uMenu.Toolbars("MainMenu").Tools("MainEdit")
        uMenu.Toolbars("Toolbar").Tools("AddNew").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("AddNew").SharedProps.Enabled = bEnabled

        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_Modify, Title, -1, False)
        uMenu.Toolbars("Toolbar").Tools("Modify").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("Modify").SharedProps.Enabled = bEnabled

        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_Delete, Title, -1, False)
        uMenu.Toolbars("Toolbar").Tools("Delete").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("Delete").SharedProps.Enabled = bEnabled

        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_View, Title, -1, False)
        uMenu.Toolbars("Toolbar").Tools("View").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("View").SharedProps.Enabled = bEnabled

        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_Copy, Title, -1, False)
        PopupMenu.Tools("CopyVS").SharedProps.Enabled = bEnabled

		PopupMenu = uMenu.Toolbars("MainMenu").Tools("MainFile")
        bEnabled = HasRight Or CurUser.HasRight(Enum_UserRight.UR_PrintList, Title, -1, False)
        uMenu.Toolbars("Toolbar").Tools("Print").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("Print").SharedProps.Enabled = bEnabled
        uMenu.Toolbars("Toolbar").Tools("Preview").SharedProps.Enabled = bEnabled
        PopupMenu.Tools("Preview").SharedProps.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' Refuses to print when the grid has no data rows; otherwise hands the grid to
    ''' ReportFormat.DoPrint.
    ''' </summary>
    Private Sub PrintOrPreview(ByVal bPreview As Long, ByVal bChoose As Boolean)
        With vslst
            If .Rows.Count = .Rows.Fixed Then
                Alert("没有需要打印的内容。")
                Exit Sub
            End If

            ReportFormat.DoPrint(vslst, bPreview, bChoose)
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from TypeSelectString: an "All" root with one child per result row.
    ''' Returns False (the default) when the query returns nothing, has no tables, or fails while
    ''' the tree is being built.
    ''' </summary>
    Public Function FillTypeList() As Boolean
        Dim ds As DataSet = GetDataSet(TypeSelectString)
        If ds Is Nothing Then Exit Function
        If ds.Tables.Count <= 0 Then Exit Function

        Try
            Dim i As Integer

            With utvType.Nodes
                .Clear()
                .Add("All", "<全部>")
                With .Item("All").Nodes
                    .Clear()
                    Dim dr As DataRow
                    Dim n As UltraTreeNode
                    For i = 0 To ds.Tables.Item(0).Rows.Count - 1
                        dr = ds.Tables.Item(0).Rows(i)
                        n = New UltraTreeNode
                        ' The node key is the first column's value followed by "K"; for example,
                        ' type 12 becomes key "12K".
                        n.Key = dr.Item(0) & "K"
                        n.Text = dr.Item(1)
                        .Add(n)
                    Next i
                End With
                .Item("All").Expanded = True
            End With

            FillTypeList = True
        Catch ex As System.Exception
            AlertError(ex)
        Finally
            ' Disposal is wrapped in its own Try so that the Finally block cannot raise an error.
            Try
                ds.Dispose()
            Catch ex2 As System.Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Builds SQL from SelectString plus the report filter, the type filter and the sort, then
    ''' refills the grid. It also updates the page count, the caption and the lookup selection, and
    ''' writes a diary entry. Returns True only when filling completes.
    ''' </summary>
    Private Function FillList() As Boolean
        Dim Message As String
        Dim lTotalRecord As Integer

        SetStatusText("准备数据...")

        Dim rds, tds As DataSet
        Dim strSql As String
        strSql = SelectString

        Dim FilterStringEventArgs As New ComFun.GetFilterStringEventArgs("")
        ' The args start with an empty filter, so if the event is not raised or is left unhandled,
        ' no type condition is added.
        If ShowTypeList Then
            RaiseEvent GetTypeFilterString(Me, FilterStringEventArgs)
        End If
        ' SelectString has to end so that " And (...)" and " Order By ..." can be appended and
        ' still form valid SQL.
        If Not IsEmptyStr(ReportFormat.FilterString()) Then
            strSql = strSql & " And (" & ReportFormat.FilterString() & ")"
        End If
        If Not IsEmptyStr(FilterStringEventArgs.FilterString) Then
            strSql = strSql & " And " & FilterStringEventArgs.FilterString & " "
        End If
        If Not IsEmptyStr(ReportFormat.SortString()) Then
            strSql = strSql & " Order By " & ReportFormat.SortString()
        End If

        Dim TotalRows As Integer
        Dim iCurPage As Integer
        Dim FirstRow As Integer
        Dim LastRow As Integer
        ' In paged mode the SQL after SelectString reads #Temp, so SelectString must fill that
        ' temporary table. Example: page 3 with 1000 rows per page gives FirstRow 2001 and LastRow
        ' 3000.
        If IsSplitPage And bcurSplitPage Then 'if use fenpage and not show all records, then add sql code to retrieve the specific data
            lRowsPerPage = CInt(CType(uMenu.Tools("RowsPerPage"), MaskedEditTool).Value)
            iCurPage = CInt(CType(uMenu.Tools("PageNumber"), MaskedEditTool).Value) 'get current page number
            If iCurPage <= 0 Then
                iCurPage = 1 'if less than one, then set as 1
                CType(uMenu.Tools("PageNumber"), MaskedEditTool).Value = iCurPage 'set page number as 1
            Else
            End If
            FirstRow = (iCurPage - 1) * lRowsPerPage + 1
            LastRow = iCurPage * lRowsPerPage

            'build the page sql, if special sort is defined in report format, then add the specified Order By condition
            strSql &= " ; With T as ( Select T.*,ROW_NUMBER() Over(Order By "
            If Not IsEmptyStr(ReportFormat.SortString()) Then
                Dim strSort As String = ReportFormat.SortString()
                ' Example: the sort "Name, Code" first becomes "[Name],[ Code]" and then, with
                ' spaces removed, "[Name],[Code]". With no sort string, ROW_NUMBER orders by
                ' RecNo.
                strSort = "[" & strSort.Replace(",", "],[") & "]"
                strSort = strSort.Replace(" ", "")
                strSql &= strSort
            Else
                strSql &= "RecNo"
            End If
            strSql &= ") as Row "
            strSql &= " From #Temp As T ) "
            strSql = strSql & " Select * From T Where Row Between " & FirstRow & " And " & LastRow

            'retrieve the total record count
            strSql &= " Select Count(*) as TotalRows From #Temp as T "

        ElseIf IsSplitPage And Not bcurSplitPage Then 'if use fenpage and show all records
            ' In all-rows mode every row of #Temp is fetched. When IsSplitPage is False, neither
            ' branch runs and the built SQL is used as it is.
            strSql &= " Select * From #Temp "
        End If

        rds = GetDataSet(strSql)

        With vslst
            .Redraw = False
            ' Clears the grid down to its fixed rows before refilling.
            .Rows.Count = .Rows.Fixed

            If (IsSplitPage And bcurSplitPage) AndAlso rds IsNot Nothing Then 'display total pages, if it is split into pages
                Dim lTotalPage As Integer
                Dim ButtonTool As Infragistics.Win.UltraWinToolbars.LabelTool
                ButtonTool = uMenu.Tools("AllPages")
                lTotalRecord = rds.Tables(1).Rows(0).Item("TotalRows") 'get the total records from sql
                ' Rounds the page count up: 2500 records at 1000 per page gives 2 + 1 = 3 pages,
                ' while exactly 2000 gives 2.
                lTotalPage = (lTotalRecord \ lRowsPerPage) + If(lTotalRecord Mod lRowsPerPage > 0, 1, 0)
                ButtonTool.SharedProps.Caption = lTotalPage
            End If

            Try
                SetStatusText("填写数据...")
                ' If GetDataSet returned Nothing, referencing rds.Tables here raises an exception;
                ' the Catch turns it into an alert and a False result.
                BeginProgress(rds.Tables(0).Rows.Count)
                Dim Cols As DataColumnCollection
                Cols = rds.Tables(0).Columns

                Dim iRow, iCol As Integer
                Dim dr As DataRow
                Dim t As String
                Dim s As String
                With vslst
                    For Each dr In rds.Tables(0).Rows
                        s = ""
                        .Rows.Count += 1
                        For iCol = 0 To .Cols.Count - 1
                            ' Column 0 is the index. In paged mode it takes the query's Row
                            ' number, so numbering continues across pages; otherwise it is the
                            ' grid position.
                            If iCol = 0 Then
                                If IsSplitPage And bcurSplitPage Then 'if use fenpages, then set the Index of records from the query
                                    .Item(.Rows.Count - 1, 0) = dr.Item("Row")
                                Else
                                    .Item(.Rows.Count - 1, 0) = .Rows.Count - 1
                                End If
                            Else
                                ' Other columns are matched to fields by grid column name with
                                ' surrounding brackets removed, so "[Amount]" reads the field
                                ' Amount. vDBNull is given the value and that field's data type.
                                s = .Cols(iCol).Name
                                If s.StartsWith("[") And s.EndsWith("]") Then s = s.Substring(1, s.Length - 2)
                                .Item(.Rows.Count - 1, iCol) = vDBNull(dr.Item(s), Cols(s).DataType)
                            End If
                        Next
                        ' The first field of each row becomes the row's UserData. Every navigation
                        ' and record action reads the record number from there.
                        .Rows(.Rows.Count - 1).UserData = dr.Item(0)
                        UpdateProgress(.Rows.Count - .Rows.Fixed)
                    Next
                End With
                ' The caption gets a record count: in paged mode the total from the count query,
                ' otherwise the number of rows loaded. Nothing is appended when the grid is empty.
                Text = CaptionString & If(.Rows.Count = .Rows.Fixed, "", "(共" & If(IsSplitPage And bcurSplitPage, lTotalRecord, .Rows.Count - .Rows.Fixed) & "条记录)")

                ' In lookup mode, selects the first row whose UserData equals LookupNo, or whose
                ' column 1 text matches LookupID ignoring case. A value of -1 or "" switches off
                ' the matching test.
                If Lookup Then
                    Dim row As Integer
                    For row = 1 To .Rows.Count - 1
                        If LookupNo <> -1 Then
                            If .Rows(row).UserData = LookupNo Then
                                .Row = row
                                Exit For
                            End If
                        End If
                        If LookupID <> "" Then
                            If StrComp(.Item(row, 1), LookupID, CompareMethod.Text) = 0 Then
                                .Row = row
                                Exit For
                            End If
                        End If
                    Next
                End If
                FillList = True
            Catch ex As System.Exception
                AlertError(ex)
                FillList = False
            Finally
                Try
                    rds.Dispose()
                Catch ex2 As System.Exception
                End Try
                ' Runs even after a failure, so the frozen rows, redraw and progress display are
                ' always restored.
                .Rows.Frozen = ReportFormat.Report.FlexFormat.FrozenRows
                .Redraw = True
                SetStatusText("就绪")
                EndProgress()
            End Try
        End With

        ' The diary message records success or failure and the number of data rows now in the
        ' grid.
        Message = If(FillList, "成功", "失败") & "。记录条数为：" & vslst.Rows.Count - vslst.Rows.Fixed
        User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "刷新列表", Message)
    End Function

    ''' <summary>
    ''' Creates a new ReportFormat, so its events are bound to this new instance. Builds the default
    ''' columns, then sets one fixed row and one fixed column, with a merge range covering all
    ''' display columns.
    ''' </summary>
    Private Sub InitialReport()
        ReportFormat = New ReportSetup.clsReportFormat

        ReportFormat.Title = Title

        ReportFormat.InitialColumns(Columns, False, False)

        With ReportFormat.Report.FlexFormat
            .FixedRows = 1
            .FixedCols = 1
            .MergeCells = 0
            .MergeStartCol = 0
            .MergeEndCol = .DisplayColumns.Count
            .MergeStartFixedRow = 0
            .MergeEndFixedRow = 1
        End With
    End Sub

    Private Sub InitialInsertSymbols()
        ReportFormat.Report.PageSetup.InitialInsertSymbols()
    End Sub

    ''' <summary>
    ''' During Load, builds the report format and, if the user has saved criteria whose format
    ''' number loads, rebuilds the columns from that format. On every call it then docks the format
    ''' to the form and applies it to the grid. ResetFormat and ApplyFormat call it again to reapply
    ''' the format.
    ''' </summary>
    Private Function SetupFlex() As Boolean
        Try
            If bFormLoading Then
                InitialReport()

                'get the saved report criteria of the logged-in user
                If Disp.GetReportCriteria(CurDataParam.LoginUserNo, Title) Then
                    If ReportFormat.FillValue(Disp.FormatNo) Then
                        ReportFormat.InitialColumns(Columns, True, False)
                    End If
                End If

                InitialInsertSymbols()

                ReportFormat.WholeModified = False
            End If

            ReportFormat.DockToForm(Me)
            ReportFormat.SetupFlex(vslst)
        Catch ex As System.Exception
            AlertError(ex)
        End Try
    End Function

    Private Sub SetuptvType()
        With utvType
            .FullRowSelect = True
        End With
    End Sub

    Private Sub uMenu_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles uMenu.ToolClick
        ' Routes every tool click to DoAction by tool key.
        DoAction(e.Tool.Key)
    End Sub

    ''' <summary>
    ''' Enter in the PageNumber or RowsPerPage box reloads the list; Enter in any other tool is
    ''' ignored.
    ''' </summary>
    Private Sub uMenu_ToolKeyDown(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolKeyEventArgs) Handles uMenu.ToolKeyDown
        If e.KeyCode = Keys.Enter Then
            Select Case e.Tool.Key
                Case "PageNumber"
                Case "RowsPerPage"
                Case Else
                    Exit Sub
            End Select

            FillList()
        End If
    End Sub

    Private Sub uMenu_ToolValueChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolEventArgs) Handles uMenu.ToolValueChanged
        ' Value changes also go to DoAction. The IsSplitPage combo depends on this route; value
        ' changes on tools with no matching case, such as PageNumber, do nothing.
        DoAction(e.Tool.Key)
    End Sub

    Private Sub frmRecordListForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Escape behaves like the Close tool.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            DoAction("Close")
        End If
    End Sub

    ''' <summary>
    ''' Load runs in this order: tree setup, grid and format setup, rights, caption, then filling or
    ''' hiding the tree. It then sets the paging defaults (paged, 1000 rows per page, page 1) and
    ''' performs the first FillList. bFormLoading keeps the tool changes from reloading early.
    ''' </summary>
    Private Sub frmRecordListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bFormLoading = True

        Try
            SetuptvType()
            SetupFlex()
            EnableActionTools()

            Me.Text = CaptionString

            If ShowTypeList Then
                FillTypeList()
            Else
                utvType.Visible = False
                Splitter1.Visible = False
            End If
            CType(uMenu.Tools("IsSplitPage"), ComboBoxTool).SelectedIndex = 1
            CType(uMenu.Tools("RowsPerPage"), MaskedEditTool).Value = 1000
            CType(uMenu.Tools("PageNumber"), MaskedEditTool).Value = 1
            bcurSplitPage = True
            FillList()

            User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "显示窗口", "成功")
        Catch ex As System.Exception
            AlertError(ex)
        End Try

        bFormLoading = False
    End Sub

    ''' <summary>
    ''' If the format has changed, asks the user. Yes saves it, which needs a format name and
    ''' cancels the close if the name is missing or saving fails. Cancel aborts the close. No
    ''' discards the changes. The criteria are then saved and the references released.
    ''' </summary>
    Private Sub frmRecordListForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ReportFormat.WholeModified Then
            Dim btn As MsgBoxResult = ConfirmCancel("当前报表格式已经被修改，是否保存？", True)
            If btn = MsgBoxResult.Yes Then
                If IsEmptyStr(ReportFormat.FormatName) Then
                    Alert("当前报表格式没有名称，不能保存。请在报表格式管理中为当报表格式设定名称并保存。")
                    e.Cancel = True
                    Exit Sub
                Else
                    If Not ReportFormat.Save Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' Storing the new format number in Disp lets SaveReportCriteria below persist
                    ' it.
                    Disp.FormatNo = ReportFormat.FormatNo
                    ReportFormat.WholeModified = False
                End If
            ElseIf btn = Microsoft.VisualBasic.MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        Disp.SaveReportCriteria(ComFun.CurDataParam.LoginUserNo, Title)

        ReportFormat.UnDockToForm(Me)
        ReportFormat = Nothing
        Columns = Nothing
        Disp = Nothing

        User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.BaseDataMaintain, Title, "关闭窗口", "")
    End Sub

    ''' <summary>
    ''' Reloads the list for the newly selected type node. The filter itself comes through
    ''' GetTypeFilterString.
    ''' </summary>
    Private Sub utvType_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles utvType.AfterSelect
        If bFormLoading Then Exit Sub
        If utvType.ActiveNode.Key = mPreNode Then Exit Sub

        mPreNode = utvType.ActiveNode.Key

        FillList()
    End Sub

    Private Sub utvType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles utvType.DoubleClick
        ' Double-clicking the tree edits the selected type.
        DoAction("Modify")
    End Sub

    Private Sub utvType_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles utvType.MouseEnter
        ' Hover focus decides which control the record actions apply to.
        utvType.Focus()
    End Sub

    Private Sub vslst_AfterDragColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles vslst.AfterDragColumn
        ' Records the dragged column's new place. Both grid indexes are passed to SetColEntry
        ' shifted by one.
        ReportFormat.Report.DispColumns.SetColEntry(e.Position + 1, e.Col + 1)
    End Sub

    Private Sub vslst_AfterFreezeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterFreezeColumn
        ' Saves the frozen column count in the format so it is kept with it.
        ReportFormat.Report.FlexFormat.FrozenCols = vslst.Cols.Frozen
    End Sub

    Private Sub vslst_AfterFreezeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterFreezeRow
        ' Saves the frozen row count, which FillList restores after every reload.
        ReportFormat.Report.FlexFormat.FrozenRows = vslst.Rows.Frozen
    End Sub

    Private Sub vslst_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vslst.AfterResizeColumn
        ' Ignores the fixed index column and out-of-range columns. Otherwise the new width is
        ' stored in the display column that has the same name.
        If e.Col < vslst.Cols.Fixed Or e.Col >= vslst.Cols.Count Then Exit Sub
        Dim Column As ReportSetup.clsColumn
        Column = ReportFormat.Report.DispColumns.ItemByName(vslst.Cols(e.Col).Name)
        If Not Column Is Nothing Then
            Column.Width = vslst.Cols(e.Col).Width
        End If
    End Sub

    ''' <summary>
    ''' After the grid sorts, renumbers the index column. In all-rows mode it shows the grid row
    ''' number; in paged mode it adds the page offset, so on page 2 at 1000 per page, row 1 shows
    ''' 1001.
    ''' </summary>
    Private Sub vslst_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles vslst.AfterSort
        Dim iPage As Integer
        Dim i As Integer

        iPage = GetCurPage()
        vslst.Redraw = False
        With vslst
            For i = .Rows.Fixed To .Rows.Count - 1
                If (Not IsSplitPage) Or (Not bcurSplitPage) Then
                    .SetData(i, 0, i)
                Else
                    .SetData(i, 0, (iPage - 1) * lRowsPerPage + i)
                End If
            Next
        End With

        vslst.Redraw = True
    End Sub

    ''' <summary>
    ''' In lookup mode a double-click confirms the selection; otherwise it opens Modify, if that
    ''' tool can activate.
    ''' </summary>
    Private Sub vslst_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.DoubleClick
        Dim tlModify As ButtonTool = uMenu.Toolbars("Toolbar").Tools("Modify")
        If Lookup = False Then
            If tlModify.CanActivate = True Then
                DoAction("Modify")
            End If
        Else
            DoAction("OK")
        End If
    End Sub

    Private Sub vslst_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.GotFocus
        ' AssignRight is enabled only while the user grid has focus.
        If Title = "M_User" Then
            EnableAssignRight(True)
        End If
    End Sub

    Private Sub vslst_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.LostFocus
        If Title = "M_User" Then
            EnableAssignRight(False)
        End If
    End Sub

    Private Sub vslst_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles vslst.MouseEnter
        vslst.Focus()
    End Sub

    ''' <summary>
    ''' Returns to page 1 before reloading, because a new filter can reduce the number of pages.
    ''' </summary>
    Private Sub ReportFormat_ApplyFilter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplyFilter
        CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = 1 'means current page is first one after apply filter
        FillList()
    End Sub

    Private Sub ReportFormat_ApplyFind(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplyFind
        ' Runs the search using the find options just applied.
        DoFind()
    End Sub

    ''' <summary>
    ''' Ignores the format already in use. Otherwise it loads the chosen format and copies it into
    ''' the current one, clears the modified flag, refreshes the filter, find and sort settings,
    ''' resets symbols, records the number in Disp and reapplies the grid layout. It does not reload
    ''' the data.
    ''' </summary>
    Private Sub ReportFormat_ApplyFormat(ByVal sender As Object, ByVal e As ReportSetup.ApplyFormatEventArgs) Handles ReportFormat.ApplyFormat
        If e.FormatNo = ReportFormat.FormatNo Then Exit Sub
        If ReportFormat.WholeModified Then
        End If
        Dim rf As New ReportSetup.clsReportFormat
        If rf.FillValue(e.FormatNo) = False Then Exit Sub

        ReportFormat.CopyProperties(rf)
        ReportFormat.WholeModified = False
        ReportFormat.RefreshFilter(Me)
        ReportFormat.RefreshFind(Me)
        ReportFormat.RefreshSort(Me)
        InitialInsertSymbols()
        Disp.FormatNo = rf.FormatNo
        SetupFlex()
    End Sub

    Private Sub ReportFormat_ApplySort(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFormat.ApplySort
        ' Like a new filter, a new sort starts again from page 1.
        CType(uMenu.Tools("PageNumber"), Infragistics.Win.UltraWinToolbars.MaskedEditTool).Value = 1 'means current page is first one after apply sort
        FillList()
    End Sub

    ''' <summary>
    ''' Saves the current format under the name supplied. On success the new number is returned
    ''' through e and stored in Disp; on failure nothing else changes.
    ''' </summary>
    Private Sub Report_SaveCurrentFormat(ByVal sender As Object, ByVal e As ReportSetup.ApplyFormatEventArgs) Handles ReportFormat.SaveCurrentFormat
        ReportFormat.FormatName = e.FormatName
        If Not ReportFormat.Save Then
            Exit Sub
        End If
        e.FormatNo = ReportFormat.FormatNo
        Disp.FormatNo = ReportFormat.FormatNo
        ReportFormat.WholeModified = False
    End Sub

    ''' <summary>
    ''' Supplies values for print symbols: #CN gets the company-name system parameter, #T the window
    ''' caption, and #R the login user ID. Any other symbol leaves e.Result unchanged.
    ''' </summary>
    Private Sub Report_TranslateSymbol(ByVal sender As Object, ByVal e As ReportSetup.TranslateSymbolEventArgs) Handles ReportFormat.TranslateSymbol
        Select Case e.Symbol
            Case "#CN"
                e.Result = ComFun.ReadSystemParam(ComFun.Enum_SystemParam.CompanyName)
            Case "#T"
                e.Result = Me.Text
            Case "#R"
                e.Result = ComFun.CurDataParam.LoginUserID
        End Select
    End Sub

End Class
End Namespace
