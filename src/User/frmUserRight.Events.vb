Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The toolbar and menu tools run through DoAction under their keys.
    ''' </summary>
    Private Sub uMenu_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles uMenu.ToolClick
        ' Only the tool's key reaches DoAction, so a toolbar button and a menu entry that share a
        ' key run the same action.
        DoAction(e.Tool.Key)
    End Sub

    ''' <summary>
    ''' Fixed cells and the rights a function type does not offer (Disabled style) cannot be
    ''' checked.
    ''' </summary>
    Private Sub vsRight_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsRight.BeforeEdit
        With vsRight
            ' UserRight is Nothing before Load creates it and after the form has closed, so no
            ' edit can start then.
            If e.Row < .Rows.Fixed Or e.Col < .Cols.Fixed Or UserRight Is Nothing Then
                e.Cancel = True
                Exit Sub
            End If
            ' The test compares style objects by reference, so only a cell given the grid's own
            ' Disabled style object is blocked.
            If .GetCellStyle(e.Row, e.Col) Is .Styles.Item(Style_Disabled) Then e.Cancel = True
        End With
    End Sub

    Private Sub vsRight_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsRight.AfterEdit
        ' Edits are skipped while the form loads and when no user's rights are held.
        If bFormLoading Or UserRight Is Nothing Then Exit Sub
        If e.Row < vsRight.Rows.Fixed Or e.Col < vsRight.Cols.Fixed Then Exit Sub
        DovsRightAfterEdit(e.Row, e.Col)
    End Sub

    ''' <summary>
    ''' Writes the checks of one grid row into UserRight.FunRights under the row's function title and
    ''' the active department node. The all-rights column sets or clears every right the type
    ''' offers; a right column sets or clears its own bit, and the all-rights box follows.
    ''' </summary>
    Private Sub DovsRightAfterEdit(ByVal irow As Integer, ByVal icol As Integer)
        ' Each right row keeps its function title in UserData, and that title is the key into
        ' UserRight.RightTypes.
        Dim strTitle As String = CStr(vsRight.Rows.Item(irow).UserData)
        Dim clsRT As clsFunRightType = UserRight.RightTypes.Item(strTitle)
        ' If no right type matches the title, nothing is recorded for the row.
        If clsRT Is Nothing Then Exit Sub
        ' The active tree node's key is read as a number: a department number, or a negative value
        ' for nodes that are not departments.
        Dim iDeptNo As Integer = Val(utvDept.ActiveNode.Key)
        Dim aryRight() As Enum_UserRight = UserRightArray()
        Dim RightData As Integer = 0
        Dim ii As Integer
        Dim iAll As Integer = vsRight.Cols.Item(Col_AllRight).Index

        If icol = iAll Then
            ' After an edit, a TSChecked all-rights box sets RightData to the type's full mask;
            ' otherwise it stays 0, so every offered right is cleared.
            If vsRight.GetCellCheck(irow, iAll) = C1.Win.C1FlexGrid.CheckEnum.TSChecked Then RightData = clsRT.RightData
            For ii = 0 To UBound(aryRight)
                ' A right is offered when all its bits lie inside the type's mask. For example,
                ' with mask 7, rights 1, 2 and 4 are offered, and right 8 is skipped, so its cell
                ' is left as it is.
                If (aryRight(ii) And clsRT.RightData) = aryRight(ii) Then
                    vsRight.SetCellCheck(irow, vsRight.Cols.Item(aryRight(ii).ToString).Index, IIf((RightData And aryRight(ii)) = aryRight(ii), C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked))
                End If
            Next
        Else
            ' When a single right column was edited, RightData is rebuilt from every offered
            ' column that is checked, not only the edited one.
            For ii = 0 To UBound(aryRight)
                If (aryRight(ii) And clsRT.RightData) = aryRight(ii) Then
                    If vsRight.GetCellCheck(irow, vsRight.Cols.Item(aryRight(ii).ToString).Index) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        RightData = RightData Or aryRight(ii)
                    End If
                End If
            Next
        End If
        ' The all-rights box is set again from the result. For example, with mask 7 and rights 1
        ' and 4 checked, RightData is 5 and the box turns grayed.
        vsRight.SetCellCheck(irow, iAll, IIf(RightData = clsRT.RightData, C1.Win.C1FlexGrid.CheckEnum.TSChecked, IIf(RightData <> 0, C1.Win.C1FlexGrid.CheckEnum.TSGrayed, C1.Win.C1FlexGrid.CheckEnum.TSUnchecked)))

        ' Rights are kept for each pair of department and title, so the first edit of a function
        ' under a node adds a new clsFunRight.
        Dim obj As clsFunRight = UserRight.FunRights.ItemByDept(iDeptNo, strTitle)
        If obj Is Nothing Then
            obj = New clsFunRight
            obj.FunTitle = strTitle
            obj.DeptNo = iDeptNo
            obj.RightData = RightData
            UserRight.FunRights.Add(obj)
        Else
            obj.RightData = RightData
        End If
    End Sub

    ''' <summary>
    ''' The radio buttons set how far the right of the current cell reaches (own records, the
    ''' group's, or all) for the current function.
    ''' </summary>
    Private Sub optRightApply_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRightApplyAll.CheckedChanged, optRightApplySameGroup.CheckedChanged, optRightApplySelf.CheckedChanged
        If bFormLoading Or UserRight Is Nothing Then Exit Sub
        ' CheckedChanged also fires on the button that is losing its check, and that call is
        ' ignored, so each choice adds only one entry.
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        With vsRight
            ' Only a data row and a column to the right of the all-rights column can take a scope.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Or .Col <= .Cols.Item(Col_AllRight).Index Then Exit Sub
            Dim obj As clsFunRight = UserRight.FunRights.ItemByDept(Val(utvDept.ActiveNode.Key), CStr(.Rows.Item(.Row).UserData))
            ' A scope is recorded only when this function already has a rights record under the
            ' active node.
            If obj Is Nothing Then Exit Sub
            ' The column name is parsed as an Enum_UserRight member, so right columns must be
            ' named exactly after those members.
            Dim eRight As Enum_UserRight = [Enum].Parse(GetType(Enum_UserRight), .Cols.Item(.Col).Name)
            ' URA_Self remains when the sender is neither of the other two buttons.
            Dim eApply As Enum_UserRightApply = Enum_UserRightApply.URA_Self
            If sender Is optRightApplySameGroup Then eApply = Enum_UserRightApply.URA_SameGroup
            If sender Is optRightApplyAll Then eApply = Enum_UserRightApply.URA_All
            obj.FunRightApplys.Add(eRight, eApply)
        End With
    End Sub

    ''' <summary>
    ''' The "无限制" boxes hold the inverse of the date and time limit flags; the day boxes are
    ''' the days on which login is allowed.
    ''' </summary>
    Private Sub DateTimeCheckControls_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If bFormLoading Or UserRight Is Nothing Then Exit Sub
        ' Every field is copied from every box on each change, so it does not matter which box
        ' raised the event.
        With UserRight.LoginDateTime
            .IsDateLimited = Not chkIsDateLimited.Checked
            .IsTimeLimited = Not chkIsTimeLimited.Checked
            .Monday = chkMonday.Checked
            .Tuesday = chkTuesday.Checked
            .Wednesday = chkWednesday.Checked
            .Thursday = chkThursday.Checked
            .Friday = chkFriday.Checked
            .Saturday = chkSaturday.Checked
            .Sunday = chkSunday.Checked
        End With
        EnableDataTimeControls()
    End Sub

    ''' <summary>
    ''' Load attaches this handler to all sixteen date and time editors, and on each change it
    ''' copies all of them into LoginDateTime.
    ''' </summary>
    Private Sub DateTimeEditControl_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If bFormLoading Or UserRight Is Nothing Then Exit Sub
        With UserRight.LoginDateTime
            .DateBegin = udtDateBegin.DateTime
            .DateEnd = udtDateEnd.DateTime
            .MondayBegin = udtMondayBegin.DateTime
            .MondayEnd = udtMondayEnd.DateTime
            .TuesdayBegin = udtTuesdayBegin.DateTime
            .TuesdayEnd = udtTuesdayEnd.DateTime
            .WednesdayBegin = udtWednesdayBegin.DateTime
            .WednesdayEnd = udtWednesdayEnd.DateTime
            .ThursdayBegin = udtThursdayBegin.DateTime
            .ThursdayEnd = udtThursdayEnd.DateTime
            .FridayBegin = udtFridayBegin.DateTime
            .FridayEnd = udtFridayEnd.DateTime
            .SaturdayBegin = udtSaturdayBegin.DateTime
            .SaturdayEnd = udtSaturdayEnd.DateTime
            .SundayBegin = udtSundayBegin.DateTime
            .SundayEnd = udtSundayEnd.DateTime
        End With
    End Sub

    ''' <summary>
    ''' Every day takes Monday's login time window.
    ''' </summary>
    Private Sub btnSameTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSameTime.Click
        udtTuesdayBegin.DateTime = udtMondayBegin.DateTime
        udtTuesdayEnd.DateTime = udtMondayEnd.DateTime
        udtWednesdayBegin.DateTime = udtMondayBegin.DateTime
        udtWednesdayEnd.DateTime = udtMondayEnd.DateTime
        udtThursdayBegin.DateTime = udtMondayBegin.DateTime
        udtThursdayEnd.DateTime = udtMondayEnd.DateTime
        udtFridayBegin.DateTime = udtMondayBegin.DateTime
        udtFridayEnd.DateTime = udtMondayEnd.DateTime
        udtSaturdayBegin.DateTime = udtMondayBegin.DateTime
        udtSaturdayEnd.DateTime = udtMondayEnd.DateTime
        udtSundayBegin.DateTime = udtMondayBegin.DateTime
        udtSundayEnd.DateTime = udtMondayEnd.DateTime
        ' This one call stores all the copied times in LoginDateTime.
        DateTimeEditControl_ValueChanged(sender, e)
    End Sub

    Private Sub chkIsLimitLoginHost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsLimitLoginHost.CheckedChanged
        If bFormLoading Or UserRight Is Nothing Then Exit Sub
        ' The stored flag is the inverse of the box.
        UserRight.IsLimitLoginHost = Not chkIsLimitLoginHost.Checked
    End Sub

    ''' <summary>
    ''' Stores the "允许自动外呼" box as the system parameter it is read from on load.
    ''' </summary>
    Private Sub btnSetAutoCallout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAutoCallout.Click
        ' The delete and the insert go in one command, so ParamNo ends with just the inserted row
        ' holding the new value.
        Dim cmd As New System.Data.SqlClient.SqlCommand("Delete From pbSystemParam Where ParamNo = @ParamNo Insert Into pbSystemParam(ParamNo, ParamValue) Values(@ParamNo, @ParamValue)")
        cmd.Parameters.AddWithValue("@ParamNo", CInt(ComFun.Enum_SystemParam.EnumAllowAutoCallout))
        cmd.Parameters.AddWithValue("@ParamValue", IIf(chkIsAllowAutoCallout.Checked, "1", "0"))
        ' The success message appears only when ExecuteCommand returns True.
        If ComFun.ExecuteCommand(cmd, True) Then ComFun.Alert("设置成功。")
    End Sub

    Private Sub vsHost_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsHost.AfterEdit
        If UserRight Is Nothing Then Exit Sub
        With vsHost
            ' Only edits to the host-name column of a data row are stored.
            If e.Row < .Rows.Fixed Or e.Row > .Rows.Count - 1 Or e.Col <> Enum_HostCol.HostName Then Exit Sub
            ' The row's UserData holds the collection key that AddDetailRow gave it.
            Dim clsHost As clsUserLoginHost = UserRight.UserLoginHosts.Item(.Rows(e.Row).UserData)
            If clsHost Is Nothing Then Exit Sub
            ' An empty cell is stored as "".
            clsHost.HostName = CStr(IIf(ComFun.IsEmptyStr(.GetData(e.Row, e.Col)), "", .GetData(e.Row, e.Col)))
        End With
    End Sub

    ''' <summary>
    ''' Adds (bInsert False) or inserts before the current row an entry of a detail collection and
    ''' its grid row, then numbers the entries by their grid rows again.
    ''' </summary>
    Private Sub AddDetailRow(ByVal vs As C1.Win.C1FlexGrid.C1FlexGrid, ByVal items As ComFun.clsPSObjectCollection, ByVal bInsert As Boolean)
        If UserRight Is Nothing Then Exit Sub
        Dim iRow As Integer
        With vs
            If bInsert Then
                ' Inserting needs a current data row, and the new row is placed at that index,
                ' which moves the current row down.
                If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
                iRow = .Row
                .Rows.Insert(iRow)
            Else
                .Rows.Count = .Rows.Count + 1
                iRow = .Rows.Count - 1
            End If
            ' The new item takes the edited user's number, so it is saved as one of that user's
            ' details.
            Dim item As ComFun.clsPSCollectionItem = items.NewItem()
            item.PropertyValue("UserNo") = UserRight.UserNo
            items.Add(item)
            ' This link from row to item is how the edit, remove and renumber code finds the item
            ' behind a row.
            .Rows(iRow).UserData = item.Key
            Dim i As Integer
            ' EntryNo follows the 1-based row position. For example, with one fixed row, inserting
            ' at row 2 moves the old row 2 to row 3, and its EntryNo becomes 3 and it is marked
            ' Modified.
            For i = .Rows.Fixed To .Rows.Count - 1
                Dim it As ComFun.clsPSCollectionItem = items.Item(.Rows(i).UserData)
                If it IsNot Nothing AndAlso it.EntryNo <> i - .Rows.Fixed + 1 Then
                    it.EntryNo = i - .Rows.Fixed + 1
                    it.Modified = True
                End If
                ' Column 0 shows the number on every data row, even a row whose UserData matches
                ' no item.
                .SetData(i, 0, i - .Rows.Fixed + 1)
            Next
            ' The new row becomes the current row.
            .Row = iRow
        End With
    End Sub

    Private Sub btnAddHostRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddHostRow.Click, btnInsertHostRow.Click
        AddDetailRow(vsHost, UserRight.UserLoginHosts, sender Is btnInsertHostRow)
    End Sub

    Private Sub btnRemoveHostRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveHostRow.Click
        With vsHost
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            Dim clsHost As clsUserLoginHost = UserRight.UserLoginHosts.Item(.Rows(.Row).UserData)
            If clsHost Is Nothing Then Exit Sub
            ' The item is found from the row's UserData before the row is removed, and it is
            ' deleted from the collection by its EntryNo.
            UserRight.UserLoginHosts.DeletedEntry(clsHost.EntryNo)
            .Rows.Remove(.Row)
        End With
        ' FillvsHostEntryNo runs only after the row is gone, so it works on the grid without it.
        FillvsHostEntryNo()
    End Sub

    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click, btnInsertRow.Click
        ' The employee, city and sale-area grids use the same helper, and the sender tells an
        ' insert from an append.
        AddDetailRow(vsEmp, UserRight.UserRelativeToEmps, sender Is btnInsertRow)
    End Sub

    Private Sub btnCAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCAddRow.Click, btnCInsertRow.Click
        AddDetailRow(vsCity, UserRight.UserRelativeToCitys, sender Is btnCInsertRow)
    End Sub

    Private Sub btnSAAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAAddRow.Click, btnSAInsertRow.Click
        AddDetailRow(vsSaleArea, UserRight.UserRelativeToSaleAreas, sender Is btnSAInsertRow)
    End Sub

    ''' <summary>
    ''' The pasted detail rows are new rows of the selected user, and that user's own rows are
    ''' deleted on the next save; the copied user's rows stay as they are.
    ''' </summary>
    Private Sub PasteDetailRows(ByVal oldUserRight As clsUserRight)
        ' The two arrays are paired by index, so both must list the same kinds of collection in
        ' the same order.
        Dim pasted() As ComFun.clsPSObjectCollection = {UserRight.UserRelativeToEmps, UserRight.UserLoginHosts, UserRight.UserRelativeToCitys, UserRight.UserRelativeToSaleAreas}
        Dim own() As ComFun.clsPSObjectCollection = {oldUserRight.UserRelativeToEmps, oldUserRight.UserLoginHosts, oldUserRight.UserRelativeToCitys, oldUserRight.UserRelativeToSaleAreas}
        For i As Integer = 0 To pasted.Length - 1
            For Each item As ComFun.clsPSCollectionItem In pasted(i)
                ' A DetailNo of 0 makes the pasted items new rows, and UserNo moves them to the
                ' selected user.
                item.PropertyValue("DetailNo") = 0
                item.PropertyValue("UserNo") = UserRight.UserNo
                item.Modified = True
            Next
            For Each item As ComFun.clsPSCollectionItem In own(i)
                ' Only the user's rows that already have a DetailNo above 0 are queued for
                ' deletion; rows with no DetailNo are dropped.
                If CInt(item.PropertyValue("DetailNo")) > 0 Then
                    item.Deleted = True
                    item.Modified = True
                    item.Key = ""
                    ' The old row joins the collection that will be saved, so its delete is
                    ' carried out by that save.
                    pasted(i).Add(item)
                End If
            Next
        Next
        ' The user is marked modified even when every pasted collection was empty.
        UserRight.Modified = True
    End Sub

End Class
End Namespace
