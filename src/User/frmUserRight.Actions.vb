' Code behind the user-rights form's toolbar commands and its grid and control filling, all built
' around the form-level UserRight object that holds the rights of the user picked in ucmbUser.
' DoAction sends each command name to a handler. The handlers either change UserRight and save it,
' or copy UserRight into the date, time, employee, city, sales-area and host controls.
' InitialvsRight builds one row of vsRight per right type and marks which rights each row allows.
' When the user changes or rights are pasted, FillDateTimeLimited runs with bFormLoading set to
' True and is followed by a department-tree refresh, so the controls stay in step with UserRight.
Imports ComFun

Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends a command name to its handler; a name that matches no Case is ignored without an
    ''' error.
    ''' </summary>
    Public Sub DoAction(ByVal strAction As String)
        Select Case strAction
            Case "AssignRight"
                DoAssignRight()
            Case "Close"
                Me.Close()
            Case "SelectAll"
                DoSelectAll()
            Case "UnSelectAll"
                DoUnSelectAll()
            Case "Copy"
                DoCopyUserRight()
            Case "Paste"
                DoPasteUserRight()
        End Select
    End Sub

    Private Sub DoAssignRight()
        ' When the save succeeds and the edited user is the logged-in user, CurUser's values and
        ' rights are reloaded, so the running session uses the rights just saved.
        If (UserRight.SaveUserRight()) Then
            Call ComFun.Alert("授权成功。")
            If UserRight.UserNo = ModulePublic.CurUser.UserNo Then
                Call CurUser.FillValue(ModulePublic.CurUser.UserNo)
                Call CurUser.UserRight.FillUserRight(CurUser.UserNo)
            End If
        Else
            Call Alert("授权不成功。")
        End If
    End Sub

    Private Sub DoCopyUserRight()
        ' Keeps the result of Clone(UserRight) in CopyUserRight; DoPasteUserRight does nothing
        ' until this has run at least once.
        CopyUserRight = Clone(UserRight)
    End Sub

    Private Sub DoPasteUserRight()
        ' Or does not short-circuit, so both tests are always evaluated; the paste stops when
        ' either no target user is selected or nothing has been copied.
        If (ucmbUser.SelectedItem Is Nothing) Or CopyUserRight Is Nothing Then Exit Sub
        If (Confirm("粘贴权限将覆盖现在的权限，继续进行吗？", False) = False) Then Exit Sub
        ' Pasting a user's rights onto the same user is skipped, and this check comes after the
        ' confirmation prompt.
        If (CopyUserRight.UserNo = UserRight.UserNo) Then Exit Sub

        ' The previous UserRight is kept so that PasteDetailRows can work with both the pasted
        ' object and the one it replaces; the clone is then given the target user's number.
        Dim oldUserRight As clsUserRight = UserRight
        UserRight = Clone(CopyUserRight)
        UserRight.UserNo = ucmbUser.SelectedItem.DataValue
        Call PasteDetailRows(oldUserRight)
        ' bFormLoading stays True for the whole refill and tree rebuild, the same bracket that
        ' ucmbUser_SelectionChanged puts around FillDateTimeLimited.
        bFormLoading = True
        Call FillDateTimeLimited()
        utvDept.PerformAction(Infragistics.Win.UltraWinTree.UltraTreeAction.RecreateNodes, False, False)
        bFormLoading = False
    End Sub

    Private Sub DoSelectAll()
        Dim irow As Integer
        ' Ticks the all-rights column of every non-fixed row, then runs DovsRightAfterEdit on that
        ' cell as if the user had ticked it.
        For irow = vsRight.Rows.Fixed To vsRight.Rows.Count - 1
            vsRight.SetCellCheck(irow, vsRight.Cols.Item(Col_AllRight).Index, C1.Win.C1FlexGrid.CheckEnum.TSChecked)
            Call DovsRightAfterEdit(irow, vsRight.Cols.Item(Col_AllRight).Index)
        Next
    End Sub

    Private Sub DoUnSelectAll()
        Dim irow As Integer, icol As Integer, iDeptNo As Integer
        ' Val turns a non-numeric node key into 0; an empty ActiveNode would throw here before any
        ' cell is cleared.
        iDeptNo = Val(utvDept.ActiveNode.Key)
        Dim aURs() As Enum_UserRight
        aURs = UserRightArray()
        For irow = vsRight.Rows.Fixed To vsRight.Rows.Count - 1
            ' Clears every non-fixed column, including the all-rights column, in each non-fixed
            ' row.
            For icol = vsRight.Cols.Fixed To vsRight.Cols.Count - 1
                If icol = vsRight.Cols.Item(Col_AllRight).Index Then
                    vsRight.SetCellCheck(irow, icol, C1.Win.C1FlexGrid.CheckEnum.TSUnchecked)
                Else
                    vsRight.SetCellCheck(irow, icol, C1.Win.C1FlexGrid.CheckEnum.TSUnchecked)
                End If
            Next
            ' Only the shown row's right of the shown department is emptied.
            Call DovsRightAfterEdit(irow, vsRight.Cols.Item(Col_AllRight).Index)
        Next
    End Sub

    Private Sub EnableDataTimeControls()
        With UserRight.LoginDateTime
            ' The date pickers follow IsDateLimited. The weekday boxes follow IsTimeLimited, and
            ' each day's begin and end pickers need both time limiting and that day's flag.
            udtDateBegin.Enabled = .IsDateLimited
            udtDateEnd.Enabled = udtDateBegin.Enabled

            chkMonday.Enabled = .IsTimeLimited
            ' Example: with IsTimeLimited True and Tuesday False, chkTuesday is enabled but both
            ' Tuesday pickers are disabled.
            udtMondayBegin.Enabled = chkMonday.Enabled And .Monday
            udtMondayEnd.Enabled = chkMonday.Enabled And .Monday
            ' The other weekday boxes copy chkMonday.Enabled, so chkMonday has to be set first.
            chkTuesday.Enabled = chkMonday.Enabled
            udtTuesdayBegin.Enabled = chkMonday.Enabled And .Tuesday
            udtTuesdayEnd.Enabled = chkMonday.Enabled And .Tuesday
            chkWednesday.Enabled = chkMonday.Enabled
            udtWednesdayBegin.Enabled = chkMonday.Enabled And .Wednesday
            udtWednesdayEnd.Enabled = chkMonday.Enabled And .Wednesday
            chkThursday.Enabled = chkMonday.Enabled
            udtThursdayBegin.Enabled = chkMonday.Enabled And .Thursday
            udtThursdayEnd.Enabled = chkMonday.Enabled And .Thursday
            chkFriday.Enabled = chkMonday.Enabled
            udtFridayBegin.Enabled = chkMonday.Enabled And .Friday
            udtFridayEnd.Enabled = chkMonday.Enabled And .Friday
            chkSaturday.Enabled = chkMonday.Enabled
            udtSaturdayBegin.Enabled = chkMonday.Enabled And .Saturday
            udtSaturdayEnd.Enabled = chkMonday.Enabled And .Saturday
            chkSunday.Enabled = chkMonday.Enabled
            udtSundayBegin.Enabled = chkMonday.Enabled And .Sunday
            udtSundayEnd.Enabled = chkMonday.Enabled And .Sunday

        End With
    End Sub

    Private Sub FillvsCityEntryNo()
        With vsCity
            Dim iRow As Integer
            For iRow = .Rows.Fixed To .Rows.Count - 1
                ' Column 0 gets 1-based sequence numbers. With one fixed row and three data rows,
                ' rows 1 to 3 get 1, 2 and 3, whatever EntryNo values were loaded.
                .SetData(iRow, 0, iRow - .Rows.Fixed + 1)
            Next
        End With
    End Sub

    Private Sub FillvsEmpEntryNo()
        With vsEmp
            Dim iRow As Integer
            For iRow = .Rows.Fixed To .Rows.Count - 1
                .SetData(iRow, 0, iRow - .Rows.Fixed + 1)
            Next
        End With
    End Sub

    Private Sub FillvsHostEntryNo()
        With vsHost
            Dim iRow As Integer
            For iRow = .Rows.Fixed To .Rows.Count - 1
                .SetData(iRow, 0, iRow - .Rows.Fixed + 1)
            Next
        End With
    End Sub

    Private Sub FillvsSaleAreaEntryNo()
        With vsSaleArea
            Dim iRow As Integer
            For iRow = .Rows.Fixed To .Rows.Count - 1
                .SetData(iRow, 0, iRow - .Rows.Fixed + 1)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Returns the 15 right flags in index order 0 to 14. InitialvsRight walks them in this order
    ''' and finds each one's column by its ToString name, so every value needs a vsRight column with
    ''' that key.
    ''' </summary>
    Private Function UserRightArray() As Enum_UserRight()
        Dim aryRight(14) As Enum_UserRight
        aryRight(0) = Enum_UserRight.UR_AddNew
        aryRight(1) = Enum_UserRight.UR_Modify
        aryRight(2) = Enum_UserRight.UR_Delete
        aryRight(3) = Enum_UserRight.UR_View
        aryRight(4) = Enum_UserRight.UR_UpdateStatus
        aryRight(5) = Enum_UserRight.UR_Print
        aryRight(6) = Enum_UserRight.UR_ViewList
        aryRight(7) = Enum_UserRight.UR_PrintList
        aryRight(8) = Enum_UserRight.UR_ViewReport
        aryRight(9) = Enum_UserRight.UR_PrintReport
        aryRight(10) = Enum_UserRight.UR_Copy
        aryRight(11) = Enum_UserRight.UR_ViewAmount
        aryRight(12) = Enum_UserRight.UR_ModifyAmount
        aryRight(13) = Enum_UserRight.UR_ViewPrice
        aryRight(14) = Enum_UserRight.UR_ModifyPrice

        Return aryRight
    End Function

    Private Sub AddStyle()
        '设计权限需要的格式
        Dim sty As C1.Win.C1FlexGrid.CellStyle
        With vsRight
            ' A style is created only when it is missing, so repeated calls reuse the same styles.
            ' Enabled starts from the Normal style.
            sty = .Styles.Item(Style_Enabled)
            If sty Is Nothing Then
                sty = .Styles.Add(Style_Enabled, .Styles.Item(C1.Win.C1FlexGrid.CellStyleEnum.Normal))
            End If
            sty.Display = C1.Win.C1FlexGrid.DisplayEnum.UserFormat  '可设置只读（使用UserFormat不会产生变灰现象）

            sty = .Styles.Item(Style_Disabled)
            If sty Is Nothing Then
                ' Disabled starts from the Fixed style and has Display None, so cells with this
                ' style show no content.
                sty = .Styles.Add(Style_Disabled, .Styles.Item(C1.Win.C1FlexGrid.CellStyleEnum.Fixed))
            End If
            sty.Display = C1.Win.C1FlexGrid.DisplayEnum.None   '可设置象不存在
        End With
    End Sub

    Private Sub FillDateTimeLimited()
        With UserRight.LoginDateTime

            ' The box is ticked when logins are NOT date-limited: IsDateLimited True gives an
            ' unticked chkIsDateLimited. chkIsTimeLimited and chkIsLimitLoginHost work the same
            ' way.
            chkIsDateLimited.Checked = Not .IsDateLimited

            udtDateBegin.DateTime = .DateBegin
            udtDateEnd.DateTime = .DateEnd

            chkIsTimeLimited.Checked = Not .IsTimeLimited
            chkMonday.Checked = .Monday

            udtMondayBegin.DateTime = .MondayBegin
            udtMondayEnd.DateTime = .MondayEnd

            chkTuesday.Checked = .Tuesday
            udtTuesdayBegin.DateTime = .TuesdayBegin
            udtTuesdayEnd.DateTime = .TuesdayEnd

            chkWednesday.Checked = .Wednesday
            udtWednesdayBegin.DateTime = .WednesdayBegin
            udtWednesdayEnd.DateTime = .WednesdayEnd

            chkThursday.Checked = .Thursday
            udtThursdayBegin.DateTime = .ThursdayBegin
            udtThursdayEnd.DateTime = .ThursdayEnd

            chkFriday.Checked = .Friday
            udtFridayBegin.DateTime = .FridayBegin
            udtFridayEnd.DateTime = .FridayEnd

            chkSaturday.Checked = .Saturday
            udtSaturdayBegin.DateTime = .SaturdayBegin
            udtSaturdayEnd.DateTime = .SaturdayEnd

            chkSunday.Checked = .Sunday
            udtSundayBegin.DateTime = .SundayBegin
            udtSundayEnd.DateTime = .SundayEnd

        End With
        chkIsRelativeToEmp.Checked = UserRight.IsRelativeToEmp '员工
        txtEmpID.Text = UserRight.EmpID
        lblEmpName.Text = UserRight.EmpName
        FillvsEmp()

        chkIsRelativeToCity.Checked = UserRight.IsRelativeToCity '区域
        FillvsCity()

        chkIsRelativeToSaleArea.Checked = UserRight.IsRelativeToSaleArea '线路
        FillvsSaleArea()

        chkIsRelativeEvaluateEmp.Checked = UserRight.IsRelativeToEvaluateEmp
        txtEvaluateEmpID.Text = UserRight.EvaluateEmpID
        lblEvaluateEmpName.Text = UserRight.EvaluateEmpName

        chkIsLimitLoginHost.Checked = Not UserRight.IsLimitLoginHost
        FillvsHost()

        ' The employee ID, lookup button, name label and sales-role boxes can be used only when
        ' the rights are tied to an employee.
        txtEmpID.Enabled = UserRight.IsRelativeToEmp
        btnLookupEmp.Enabled = txtEmpID.Enabled
        lblEmpName.Enabled = txtEmpID.Enabled

        chkIsTelSales.Enabled = UserRight.IsRelativeToEmp
        chkIsDocSales.Enabled = UserRight.IsRelativeToEmp
        chkIsSales.Enabled = UserRight.IsRelativeToEmp
        chkIsOrganize.Enabled = UserRight.IsRelativeToEmp

        ' A box is ticked only when every bit of its flag is set in the mask. For example,
        ' EditReceiptRight = EditBankReceipt Or EditCashReceipt ticks bank and cash but not bad
        ' debts.
        chkIsEditBankReceipt.Checked = ((UserRight.EditReceiptRight And Enum_EditReceiptRight.EditBankReceipt) = Enum_EditReceiptRight.EditBankReceipt)
        chkIsEditCashReceipt.Checked = ((UserRight.EditReceiptRight And Enum_EditReceiptRight.EditCashReceipt) = Enum_EditReceiptRight.EditCashReceipt)
        chkIsEditBadDebtsReceipt.Checked = ((UserRight.EditReceiptRight And Enum_EditReceiptRight.EditBadDebtsReceipt) = Enum_EditReceiptRight.EditBadDebtsReceipt)

        chkIsSales.Checked = ((UserRight.PartType And Enum_UserPartType.IsSales) = Enum_UserPartType.IsSales)
        chkIsDocSales.Checked = ((UserRight.PartType And Enum_UserPartType.IsDocSales) = Enum_UserPartType.IsDocSales)
        chkIsTelSales.Checked = ((UserRight.PartType And Enum_UserPartType.IsTelSales) = Enum_UserPartType.IsTelSales)
        chkIsOrganize.Checked = UserRight.IsRelativeToOrganize '负责组织机构
        ' Runs last so that the enabled states match the values just loaded.
        Call EnableDataTimeControls()
    End Sub

    Private Sub FillvsEmp()
        Dim iRow As Integer, iEntry As Integer, clsEmp As clsUserRelativeToEmp
        With vsEmp
            ' Cuts the grid back to its fixed rows before adding one row per entry, so rows from
            ' the previous user never remain.
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()

            .Rows.Count = .Rows.Count + UserRight.UserRelativeToEmps.EntryCount()
            For iEntry = 1 To UserRight.UserRelativeToEmps.EntryCount
                ' Entries are fetched 1-based. Entry n goes to row Fixed + n - 1, so with one
                ' fixed row, entry 1 lands in row 1. An entry that is Nothing leaves its row blank
                ' but keeps later rows in place.
                clsEmp = UserRight.UserRelativeToEmps.ItemByEntry(iEntry)
                If Not clsEmp Is Nothing Then
                    iRow = .Rows.Fixed + iEntry - 1
                    .SetData(iRow, 0, clsEmp.EntryNo)
                    .SetData(iRow, 1, clsEmp.EmpID)
                    .SetData(iRow, 2, clsEmp.EmpName)
                    ' The entry object is kept on the row so that later code can get from a grid
                    ' row back to its entry.
                    .Rows.Item(iRow).UserData = clsEmp
                End If
            Next
        End With
    End Sub


    Private Sub FillvsHost()
        Dim irow As Integer
        Dim iEntry As Integer
        Dim clsHost As clsUserLoginHost
        With vsHost
            ' Same rebuild as FillvsEmp: keep the fixed rows, add EntryCount rows, put entry n in
            ' row Fixed + n - 1 and attach the entry object as UserData.
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()
            .Rows.Count = .Rows.Count + UserRight.UserLoginHosts.EntryCount()
            For iEntry = 1 To UserRight.UserLoginHosts.EntryCount
                clsHost = UserRight.UserLoginHosts.ItemByEntry(iEntry)
                If Not clsHost Is Nothing Then
                    irow = .Rows.Fixed + iEntry - 1
                    .SetData(irow, 0, clsHost.EntryNo)
                    .SetData(irow, 1, clsHost.HostName)
                    .Rows.Item(irow).UserData = clsHost
                End If
            Next
        End With
    End Sub


    Private Sub FillvsCity()
        Dim irow As Integer
        Dim iEntry As Integer
        Dim clsCity As clsUserRelativeToCity
        With vsCity
            ' Same rebuild pattern; each row shows the entry number and city name.
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()

            .Rows.Count = .Rows.Count + UserRight.UserRelativeToCitys.EntryCount()
            For iEntry = 1 To UserRight.UserRelativeToCitys.EntryCount
                clsCity = UserRight.UserRelativeToCitys.ItemByEntry(iEntry)
                If Not clsCity Is Nothing Then
                    irow = .Rows.Fixed + iEntry - 1
                    .SetData(irow, 0, clsCity.EntryNo)
                    .SetData(irow, 1, clsCity.CityName)
                    .Rows.Item(irow).UserData = clsCity
                End If
            Next
        End With
    End Sub

    Private Sub FillvsSaleArea()
        Dim irow As Integer
        Dim iEntry As Integer
        Dim clsSaleArea As clsUserRelativeToSaleArea
        With vsSaleArea
            ' Same rebuild pattern, with city and area names in columns 1 and 2.
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()

            .Rows.Count = .Rows.Count + UserRight.UserRelativeToSaleAreas.EntryCount()
            For iEntry = 1 To UserRight.UserRelativeToSaleAreas.EntryCount
                clsSaleArea = UserRight.UserRelativeToSaleAreas.ItemByEntry(iEntry)
                If Not clsSaleArea Is Nothing Then
                    irow = .Rows.Fixed + iEntry - 1
                    .SetData(irow, 0, clsSaleArea.EntryNo)
                    .SetData(irow, 1, clsSaleArea.CityName)
                    .SetData(irow, 2, clsSaleArea.AreaName)
                    .Rows.Item(irow).UserData = clsSaleArea
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds one row for each right type that belongs to the requested mode (assigned by
    ''' department or not) and to the current system. Each right cell's style shows whether that
    ''' right type supports that right.
    ''' </summary>
    Private Sub InitialvsRight(ByVal bAssignByDept As Boolean)

        Try
            Call AddStyle()

            Dim clsRT As clsFunRightType
            Dim aryRight() As Enum_UserRight
            Dim ii As Integer, irow As Integer
            aryRight = UserRightArray()

            With vsRight
                ' Drawing is turned off while rows are added and turned back on after
                ' AutoSizeRows.
                .Redraw = False
                .Rows.Count = .Rows.Fixed

                For Each clsRT In UserRight.RightTypes
                    ' ApplySystem has to contain every bit of the current SystemID. For example,
                    ' ApplySystem 3 matches SystemID 1 or 2, while ApplySystem 2 does not match
                    ' SystemID 1.
                    If clsRT.AssignByDept = bAssignByDept And (clsRT.ApplySystem And ModulePublic.CurUser.SystemID) = ModulePublic.CurUser.SystemID Then
                        '添加行
                        .Rows.Count = .Rows.Count + 1
                        irow = .Rows.Count - 1
                        .SetData(irow, .Cols.Fixed - 1, clsRT.Desc)
                        ' The Title kept as row UserData is the key that GetRowByUserData searches
                        ' for.
                        .Rows.Item(irow).UserData = clsRT.Title
                        '填列-权限名称
                        For ii = 0 To UBound(aryRight)
                            ' A right is usable for this type only when all of its bits are in
                            ' RightData. For example, RightData = UR_View Or UR_Print enables only
                            ' those two cells and gives the others the Disabled style.
                            If (aryRight(ii) And clsRT.RightData) = aryRight(ii) Then
                                .SetCellStyle(irow, .Cols.Item(aryRight(ii).ToString).Index, .Styles.Item("Enabled"))
                            Else
                                .SetCellStyle(irow, .Cols.Item(aryRight(ii).ToString).Index, .Styles.Item("Disabled"))
                            End If
                        Next

                        ' Each new row starts with the all-rights box unticked.
                        .SetCellCheck(irow, .Cols.Item(Col_AllRight).Index, C1.Win.C1FlexGrid.CheckEnum.TSUnchecked)

                    End If
                Next

                .AutoSizeRows()
                .Redraw = True
            End With
        Catch ex As Exception
            ' Any failure while building the grid is reported to the user instead of being passed
            ' on to the caller.
            Call AlertError(ex.Message)
        End Try
    End Sub

    Private Sub FillcmbUserGroup()
        Dim clsUserGroup As New clsUserGroup
        Call clsUserGroup.Fillucmb(ucmbUserGroup, -1, False)
        ' Tries to select the stored group number. If it is not in the list, the first item is
        ' selected; an empty list leaves nothing selected.
        Call SetUComboListIndex(ucmbUserGroup, UserGroupNo)
        If ucmbUserGroup.SelectedIndex < 0 Then
            If ucmbUserGroup.Items.Count > 0 Then
                ucmbUserGroup.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub FillcmbUser()
        Dim clsUser As New clsUser
        ' Same fallback as FillcmbUserGroup, for the user list filtered by UserGroupNo.
        Call clsUser.FillList(ucmbUser, UserNo, UserGroupNo, False)
        Call SetUComboListIndex(ucmbUser, UserNo)
        If ucmbUser.SelectedIndex < 0 Then
            If ucmbUser.Items.Count > 0 Then
                ucmbUser.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Function GetRowByUserData(ByVal UserData As String) As Integer
        Dim irow As Integer

        ' Compares the given string with each row's UserData, starting at the last fixed row, and
        ' returns the index of the first row that matches.
        For irow = vsRight.Rows.Fixed - 1 To vsRight.Rows.Count - 1
            If UserData = vsRight.Rows.Item(irow).UserData Then
                Return irow
            End If
        Next

        Return CInt(irow = -1)
    End Function

    Private Sub ucmbUser_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbUser.SelectionChanged
        If ucmbUser.SelectedItem Is Nothing Then Exit Sub
        With ucmbUser
            ' Picking the user already loaded does nothing. If putting the old user back through
            ' SetUComboListIndex raises this event, it also stops here.
            If .SelectedItem.DataValue = UserRight.UserNo Then
                Exit Sub
            End If

            uTabMain.Focus()
            If UserRight.WholeModified Then
                ' With unsaved changes, Cancel puts the old user back in the combo, Yes saves
                ' first (and puts the old user back if the save fails), and No drops the changes
                ' and goes on.
                Dim bClean As MsgBoxResult = ConfirmCancel("当前用户的权限设置已经改变，是否保存？", True)
                If bClean = MsgBoxResult.Cancel Then
                    SetUComboListIndex(ucmbUser, UserRight.UserNo)
                    Exit Sub
                ElseIf bClean = MsgBoxResult.Yes Then
                    If UserRight.SaveUserRight() = False Then
                        SetUComboListIndex(ucmbUser, UserRight.UserNo)
                        Exit Sub
                    Else
                        '如果修改，直接更改
                        If UserRight.UserNo = CurUser.UserNo Then CurUser.UserRight.FillUserRight(CurUser.UserNo)
                    End If
                End If
            End If

            ' When loading fails, UserNo keeps the previous user's number and the controls are not
            ' refilled.
            If UserRight.FillUserRight(.SelectedItem.DataValue) = False Then
                Exit Sub
            End If

            UserNo = UserRight.UserNo

        End With

        bFormLoading = True
        Call FillDateTimeLimited()
        ' The department tree's activation handler is called again for the current node, so the
        ' department-related display is rebuilt for the newly loaded user.
        Call utvDept_AfterActivate(utvDept, New Infragistics.Win.UltraWinTree.NodeEventArgs(utvDept.ActiveNode))
        bFormLoading = False
    End Sub

End Class
End Namespace
