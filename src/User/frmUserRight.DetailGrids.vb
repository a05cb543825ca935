' Event handlers that keep the form's UserRight object in step with its checkboxes, its two
' employee text boxes and its three detail grids (employees, cities, sale areas). Each grid row
' holds a key in UserData that finds the matching entry in one of UserRight's collections; an edit
' writes to that entry and then writes the resolved value back into the cell. Checkbox handlers do
' nothing while bFormLoading is True or UserRight is Nothing, and flag checkboxes are OR-ed into
' enum bitmasks. Employee fields accept either an ID or a name, resolved through clsEmployee, and
' the lookup buttons call the Leave handlers directly to reuse that resolution.
Imports ComFun.ModuleEnum
Imports ComFun.ModuleCommonFunction

Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves the Remove buttons of all three grids; the sender's Name picks the grid.
    ''' In each branch the entry is passed to its collection's DeletedEntry and the grid row is
    ''' removed. The matching Fill...EntryNo routine then runs on the shortened grid. Any early Exit
    ''' Sub leaves the collection, the grid and the numbering untouched.
    ''' </summary>
    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click, btnCRemoveRow.Click, btnSARemoveRow.Click

        Dim sName As String
        Dim UserRelativeToEmp As clsUserRelativeToEmp
        Dim UserRelativeToCity As clsUserRelativeToCity
        Dim UserRelativeToSaleArea As clsUserRelativeToSaleArea

        ' sender is typed as Object, so .name is late-bound and resolved at run time.
        sName = CStr(sender.name)
        If sName = btnRemoveRow.Name Then
            With vsEmp
                ' Rejects a cursor on a fixed header row or past the last data row, so only real
                ' detail rows are removed.
                If .Row < .Rows.Fixed _
                    Or .Row > .Rows.Count - 1 Then
                    Exit Sub
                End If
                ' The row's UserData is the key into UserRelativeToEmps; a row whose key finds no
                ' entry is left in the grid.
                UserRelativeToEmp = UserRight.UserRelativeToEmps.Item(.Rows(.Row).UserData)
                If UserRelativeToEmp Is Nothing Then
                    Exit Sub
                End If
                ' The entry is handed to the collection while .Row still points at it; removing
                ' the grid row first would move .Row to a different row.
                UserRight.UserRelativeToEmps.DeletedEntry(UserRelativeToEmp.EntryNo)
                .Rows.Remove(.Row)
            End With
            FillvsEmpEntryNo()
        ElseIf sName = btnCRemoveRow.Name Then
            With Me.vsCity
                If .Row < .Rows.Fixed _
                    Or .Row > .Rows.Count - 1 Then
                    Exit Sub
                End If
                UserRelativeToCity = UserRight.UserRelativeToCitys.Item(.Rows(.Row).UserData)
                If UserRelativeToCity Is Nothing Then
                    Exit Sub
                End If
                UserRight.UserRelativeToCitys.DeletedEntry(UserRelativeToCity.EntryNo)
                .Rows.Remove(.Row)
            End With
            FillvsCityEntryNo()
        ElseIf sName = btnSARemoveRow.Name Then
            With vsSaleArea
                If .Row < .Rows.Fixed _
                    Or .Row > .Rows.Count - 1 Then
                    Exit Sub
                End If
                UserRelativeToSaleArea = UserRight.UserRelativeToSaleAreas.Item(.Rows(.Row).UserData)
                If UserRelativeToSaleArea Is Nothing Then
                    Exit Sub
                End If
                UserRight.UserRelativeToSaleAreas.DeletedEntry(UserRelativeToSaleArea.EntryNo)
                .Rows.Remove(.Row)
            End With
            FillvsSaleAreaEntryNo()
        End If

    End Sub

    ''' <summary>
    ''' Seeds a clsEmployee with the current EmpNo and EmpID and shows the employee list with them.
    ''' Only when Employee.EmpID is non-empty afterwards is the text box updated.
    ''' </summary>
    Private Sub btnLookupEmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookupEmp.Click

        Dim Employee As clsEmployee
        Dim EmployeeEdit As clsEmployeeEdit

        EmployeeEdit = New clsEmployeeEdit
        Employee = New clsEmployee

        Employee.EmpNo = UserRight.EmpNo
        Employee.EmpID = UserRight.EmpID
        EmployeeEdit.ShowList(Employee.EmpNo, Employee.EmpID, False, True, True)
        If IsEmptyStr(Employee.EmpID) = False Then
            Me.txtEmpID.Text = Employee.EmpID
            ' Calls the Leave handler directly so EmpNo and EmpName are resolved at once. If the
            ' ID is still the one already stored, that handler's unchanged check exits without
            ' doing anything.
            Call txtEmpID_Leave(Me.txtEmpID, New System.EventArgs)
        End If
        ' Focus returns to the text box; when the user later leaves it, the ID already matches and
        ' no second lookup is done.
        Me.txtEmpID.Focus()

    End Sub

    ''' <summary>
    ''' Same flow as btnLookupEmp_Click, but for the evaluating employee and the EvaluateEmp fields.
    ''' </summary>
    Private Sub btnLookupEvaluateEmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLookupEvaluateEmp.Click

        Dim Employee As clsEmployee
        Dim EmployeeEdit As clsEmployeeEdit

        EmployeeEdit = New clsEmployeeEdit
        Employee = New clsEmployee

        Employee.EmpNo = UserRight.EvaluateEmpNo
        Employee.EmpID = UserRight.EvaluateEmpID
        EmployeeEdit.ShowList(Employee.EmpNo, Employee.EmpID, False, True, True)
        If IsEmptyStr(Employee.EmpID) = False Then
            Me.txtEvaluateEmpID.Text = Employee.EmpID
            Call txtEvaluateEmpID_Leave(Me.txtEvaluateEmpID, New System.EventArgs)
        End If
        Me.txtEvaluateEmpID.Focus()

    End Sub

    ''' <summary>
    ''' Shared by all three receipt checkboxes. The mask is rebuilt from every box, whichever one
    ''' fired. For example, with Cash and Bank checked it becomes None Or EditBankReceipt Or
    ''' EditCashReceipt, and clearing all three leaves None.
    ''' </summary>
    Private Sub chkIsEditCashReceipt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsEditCashReceipt.CheckedChanged, chkIsEditBankReceipt.CheckedChanged, chkIsEditBadDebtsReceipt.CheckedChanged

        Dim EditReceiptRight As Enum_EditReceiptRight

        ' Ignores changes while bFormLoading is True or there is no UserRight, so setting the
        ' boxes during load writes nothing back.
        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        EditReceiptRight = Enum_EditReceiptRight.None
        If Me.chkIsEditBankReceipt.Checked = True Then
            EditReceiptRight = EditReceiptRight Or Enum_EditReceiptRight.EditBankReceipt
        End If
        If Me.chkIsEditCashReceipt.Checked = True Then
            EditReceiptRight = EditReceiptRight Or Enum_EditReceiptRight.EditCashReceipt
        End If
        If Me.chkIsEditBadDebtsReceipt.Checked = True Then
            EditReceiptRight = EditReceiptRight Or Enum_EditReceiptRight.EditBadDebtsReceipt
        End If
        UserRight.EditReceiptRight = EditReceiptRight

    End Sub

    Private Sub chkIsRelativeToCity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsRelativeToCity.CheckedChanged

        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        UserRight.IsRelativeToCity = Me.chkIsRelativeToCity.Checked

    End Sub

    Private Sub chkIsRelativeToEmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsRelativeToEmp.CheckedChanged

        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        ' Enables the employee ID box, its lookup button, its name label and the four sales
        ' checkboxes to match the flag. Disabling them leaves their values and UserRight's EmpID
        ' unchanged.
        UserRight.IsRelativeToEmp = Me.chkIsRelativeToEmp.Checked
        Me.txtEmpID.Enabled = UserRight.IsRelativeToEmp
        Me.btnLookupEmp.Enabled = Me.txtEmpID.Enabled
        Me.lblEmpName.Enabled = Me.txtEmpID.Enabled
        Me.chkIsTelSales.Enabled = UserRight.IsRelativeToEmp
        Me.chkIsDocSales.Enabled = UserRight.IsRelativeToEmp
        Me.chkIsSales.Enabled = UserRight.IsRelativeToEmp
        Me.chkIsOrganize.Enabled = UserRight.IsRelativeToEmp

    End Sub

    Private Sub chkIsRelativeToSaleArea_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsRelativeToSaleArea.CheckedChanged

        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        UserRight.IsRelativeToSaleArea = Me.chkIsRelativeToSaleArea.Checked

    End Sub

    Private Sub chkIsRelativeEvaluateEmp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsRelativeEvaluateEmp.CheckedChanged

        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        ' Enables the evaluating-employee controls to match the flag; their values are kept when
        ' the controls are disabled.
        UserRight.IsRelativeToEvaluateEmp = Me.chkIsRelativeEvaluateEmp.Checked
        Me.txtEvaluateEmpID.Enabled = UserRight.IsRelativeToEvaluateEmp
        Me.btnLookupEvaluateEmp.Enabled = Me.txtEvaluateEmpID.Enabled
        Me.lblEvaluateEmpName.Enabled = Me.txtEvaluateEmpID.Enabled

    End Sub

    ''' <summary>
    ''' Handles four checkboxes. Tel, Sales and Doc are OR-ed into a single Enum_SalesType mask
    ''' stored in PartType. Organize is a separate Boolean.
    ''' </summary>
    Private Sub chkIsTelSales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsDocSales.CheckedChanged, chkIsTelSales.CheckedChanged, chkIsSales.CheckedChanged, chkIsOrganize.CheckedChanged

        Dim SalesType As Enum_SalesType

        If bFormLoading Or UserRight Is Nothing Then
            Exit Sub
        End If

        ' Only the sender's name is used to pick a case; the mask itself is always rebuilt from
        ' all three sales boxes.
        Select Case CStr(sender.name)
            Case chkIsTelSales.Name, chkIsSales.Name, chkIsDocSales.Name
                SalesType = Enum_SalesType.None
                If Me.chkIsDocSales.Checked = True Then
                    SalesType = SalesType Or Enum_SalesType.Doc
                End If
                If Me.chkIsTelSales.Checked = True Then
                    SalesType = SalesType Or Enum_SalesType.Tel
                End If
                If Me.chkIsSales.Checked = True Then
                    SalesType = SalesType Or Enum_SalesType.Sales
                End If
                UserRight.PartType = SalesType

            Case chkIsOrganize.Name
                UserRight.IsRelativeToOrganize = Me.chkIsOrganize.Checked

        End Select

    End Sub

    ''' <summary>
    ''' Resolves whatever was typed into EmpNo, EmpID and EmpName on UserRight, then shows the ID in
    ''' the box and the name in the label.
    ''' </summary>
    Private Sub txtEmpID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmpID.Leave

        Dim Employee As clsEmployee
        Dim _recid As String

        Employee = New clsEmployee
        ' The compare ignores case, so text that differs from the stored ID only by letter case
        ' counts as unchanged: nothing is re-resolved and the box keeps what was typed.
        If StrComp(UserRight.EmpID, Me.txtEmpID.Text, CompareMethod.Text) = 0 Then
            Exit Sub 'have the same
        End If

        ' Text that is not a valid ID is treated as an employee name. If no ID is found for that
        ' name, all three fields are cleared (EmpNo 0).
        If Employee.ValidRecord(Me.txtEmpID.Text) = False Then
            _recid = Employee.GetRecIDFromName(Me.txtEmpID.Text)
            If IsEmptyStr(_recid) Then
                UserRight.EmpNo = 0
                UserRight.EmpID = ""
                UserRight.EmpName = ""
            Else
                UserRight.EmpNo = Employee.GetRecNoFromID(_recid)
                UserRight.EmpName = Me.txtEmpID.Text
                UserRight.EmpID = _recid
            End If
        Else
            ' Valid-ID path: the number comes from the ID, and the name is looked up from that
            ' number.
            UserRight.EmpNo = Employee.GetRecNoFromID(Me.txtEmpID.Text)
            UserRight.EmpName = Employee.GetRecNameFromID(UserRight.EmpNo)
            UserRight.EmpID = Me.txtEmpID.Text
        End If
        Me.txtEmpID.Text = UserRight.EmpID
        Me.lblEmpName.Text = UserRight.EmpName

    End Sub

    ''' <summary>
    ''' Same ID-or-name resolution as txtEmpID_Leave, applied to the EvaluateEmp fields and their
    ''' own label.
    ''' </summary>
    Private Sub txtEvaluateEmpID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEvaluateEmpID.Leave

        Dim Employee As clsEmployee
        Dim _recid As String

        Employee = New clsEmployee
        If StrComp(UserRight.EvaluateEmpID, Me.txtEvaluateEmpID.Text, CompareMethod.Text) = 0 Then
            Exit Sub 'have the same
        End If

        If Employee.ValidRecord(Me.txtEvaluateEmpID.Text) = False Then
            _recid = Employee.GetRecIDFromName(Me.txtEvaluateEmpID.Text)
            If IsEmptyStr(_recid) Then
                UserRight.EvaluateEmpNo = 0
                UserRight.EvaluateEmpID = ""
                UserRight.EvaluateEmpName = ""
            Else
                UserRight.EvaluateEmpNo = Employee.GetRecNoFromID(_recid)
                UserRight.EvaluateEmpName = Me.txtEvaluateEmpID.Text
                UserRight.EvaluateEmpID = _recid
            End If
        Else
            UserRight.EvaluateEmpNo = Employee.GetRecNoFromID(Me.txtEvaluateEmpID.Text)
            UserRight.EvaluateEmpName = Employee.GetRecNameFromID(UserRight.EvaluateEmpNo)
            UserRight.EvaluateEmpID = Me.txtEvaluateEmpID.Text
        End If
        Me.txtEvaluateEmpID.Text = UserRight.EvaluateEmpID
        Me.lblEvaluateEmpName.Text = UserRight.EvaluateEmpName

    End Sub

    ''' <summary>
    ''' After an edit to column 1 (city name), sets the row entry's CityNo and CityName. A name for
    ''' which GetRecNoFromRecName returns 0 or less clears both, and the cell is then blanked by
    ''' SetData.
    ''' </summary>
    Private Sub vsCity_PSAfterEdit(ByVal sender As Object, ByVal e As ReportSetup.PSEditEventArgs) Handles vsCity.PSAfterEdit

        Dim UserRelativeToCity As clsUserRelativeToCity
        Dim City As clsCity
        Dim citySel As String

        With Me.vsCity
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If
            UserRelativeToCity = UserRight.UserRelativeToCitys.Item(.Rows(e.Row).UserData)
            If UserRelativeToCity Is Nothing Then
                Exit Sub
            End If

            If e.Col = 1 Then
                City = New clsCity
                ' e.Value is the newly entered value; a case-insensitive match with the stored
                ' CityName leaves the entry as it is.
                If StrComp(CStr(e.Value), UserRelativeToCity.CityName, CompareMethod.Text) = 0 Then
                    Exit Sub 'Is Same
                End If

                citySel = CStr(e.Value)
                ' Anything IsEmptyStr counts as empty is turned into an empty string before the
                ' lookup, so CStr of a missing value never reaches GetRecNoFromRecName.
                If IsEmptyStr(citySel) Then
                    citySel = ""
                End If

                If City.GetRecNoFromRecName(citySel) <= 0 Then
                    UserRelativeToCity.CityNo = 0
                    UserRelativeToCity.CityName = ""
                Else
                    UserRelativeToCity.CityNo = City.GetRecNoFromRecName(citySel)
                    UserRelativeToCity.CityName = citySel
                End If

                ' Writes back the stored name, so the cell shows either a recognised city or
                ' nothing.
                .SetData(e.Row, e.Col, UserRelativeToCity.CityName)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Runs before a city cell is edited. ComboList is cleared first, so every early exit leaves a
    ''' plain editor rather than the drop-down list from the previous cell.
    ''' </summary>
    Private Sub vsCity_PSBeforeEdit(ByVal sender As Object, ByVal e As ReportSetup.PSEditEventArgs) Handles vsCity.PSBeforeEdit

        Dim City As clsCity
        Dim UserRelativeToCity As clsUserRelativeToCity

        With Me.vsCity
            .ComboList = ""
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If

            ' Rows without a UserData key (for example, not yet bound to an entry) get no list.
            If .Rows.Item(e.Row).UserData Is Nothing Then
                Exit Sub
            End If

            UserRelativeToCity = UserRight.UserRelativeToCitys.Item(.Rows(e.Row).UserData)
            If UserRelativeToCity Is Nothing Then
                Exit Sub
            End If

            If e.Col = 1 Then
                City = New clsCity
                ' Column 1 gets the city drop-down list from clsCity; other columns keep the
                ' cleared ComboList.
                .ComboList = City.ComboList()
            End If
        End With

    End Sub

    ''' <summary>
    ''' After an edit to column 1, resolves the cell's text (an ID or a name) exactly as
    ''' txtEmpID_Leave does. It stores EmpNo, EmpID and EmpName on the row's entry, then writes the
    ''' ID to column 1 and the name to column 2.
    ''' </summary>
    Private Sub vsEmp_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsEmp.AfterEdit

        Dim Employee As clsEmployee
        Dim UserRelativeToEmp As clsUserRelativeToEmp
        Dim gsEmpID As String
        Dim EmpName As String

        With Me.vsEmp
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If
            UserRelativeToEmp = UserRight.UserRelativeToEmps.Item(.Rows(e.Row).UserData)
            If UserRelativeToEmp Is Nothing Then
                Exit Sub
            End If

            If e.Col = 1 Then
                Employee = New clsEmployee
                ' Reads the committed cell value with GetData. An unchanged ID (compared without
                ' case) skips the lookup.
                If StrComp(CStr(.GetData(e.Row, e.Col)), UserRelativeToEmp.EmpID, CompareMethod.Text) = 0 Then
                    Exit Sub 'Is Same
                End If

                gsEmpID = CStr(.GetData(e.Row, e.Col))
                If IsEmptyStr(gsEmpID) Then
                    gsEmpID = ""
                End If

                ' Example: typing a name that resolves to an ID stores that ID and the typed name,
                ' and the cell is then rewritten from the name to the ID.
                If Employee.ValidRecord(gsEmpID) = False Then
                    EmpName = gsEmpID
                    gsEmpID = Employee.GetRecIDFromName(EmpName)

                    If IsEmptyStr(gsEmpID) Then
                        UserRelativeToEmp.EmpNo = 0
                        UserRelativeToEmp.EmpID = ""
                        UserRelativeToEmp.EmpName = ""
                    Else
                        UserRelativeToEmp.EmpNo = Employee.GetRecNoFromID(gsEmpID)
                        UserRelativeToEmp.EmpName = EmpName
                        UserRelativeToEmp.EmpID = gsEmpID
                    End If
                Else
                    UserRelativeToEmp.EmpNo = Employee.GetRecNoFromID(gsEmpID)
                    UserRelativeToEmp.EmpName = Employee.GetRecNameFromID(UserRelativeToEmp.EmpNo)
                    UserRelativeToEmp.EmpID = gsEmpID
                End If
                .SetData(e.Row, e.Col, UserRelativeToEmp.EmpID)
                .SetData(e.Row, 2, UserRelativeToEmp.EmpName)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Before editing, cancels any edit of column 2, so the name column is filled only by the
    ''' resolution in vsEmp_AfterEdit.
    ''' </summary>
    Private Sub vsEmp_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsEmp.BeforeEdit

        Dim UserRelativeToEmp As clsUserRelativeToEmp

        With Me.vsEmp
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If
            UserRelativeToEmp = UserRight.UserRelativeToEmps.Item(.Rows(e.Row).UserData)
            If UserRelativeToEmp Is Nothing Then
                Exit Sub
            End If

            If e.Col = 2 Then
                e.Cancel = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Column 1 sets the row's city, with the same unknown-name clearing as vsCity. Column 2 sets
    ''' the area from the chosen list item.
    ''' </summary>
    Private Sub vsSaleArea_PSAfterEdit(ByVal sender As Object, ByVal e As ReportSetup.PSEditEventArgs) Handles vsSaleArea.PSAfterEdit

        Dim UserRelativeToSaleArea As clsUserRelativeToSaleArea
        Dim City As clsCity
        Dim Area As clsArea
        Dim citySel As String

        With Me.vsSaleArea
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If
            UserRelativeToSaleArea = UserRight.UserRelativeToSaleAreas.Item(.Rows(e.Row).UserData)
            If UserRelativeToSaleArea Is Nothing Then
                Exit Sub
            End If

            Select Case e.Col
                Case 1
                    City = New clsCity
                    If StrComp(CStr(e.Value), UserRelativeToSaleArea.CityName, CompareMethod.Text) = 0 Then
                        Exit Sub 'Is Same
                    End If

                    citySel = CStr(e.Value)
                    If IsEmptyStr(citySel) Then
                        citySel = ""
                    End If

                    If City.GetRecNoFromRecName(citySel) <= 0 Then
                        UserRelativeToSaleArea.CityNo = 0
                        UserRelativeToSaleArea.CityName = ""
                    Else
                        UserRelativeToSaleArea.CityNo = City.GetRecNoFromRecName(citySel)
                        UserRelativeToSaleArea.CityName = citySel
                    End If

                    ' Changing the city always clears the area, because the area list offered in
                    ' PSBeforeEdit is filtered by the row's CityNo. Otherwise an area from the old
                    ' city would stay paired with the new one.
                    UserRelativeToSaleArea.AreaNo = 0
                    UserRelativeToSaleArea.AreaName = ""
                    .SetData(e.Row, 2, UserRelativeToSaleArea.AreaName)
                    .SetData(e.Row, e.Col, UserRelativeToSaleArea.CityName)
                Case 2
                    Area = New clsArea

                    ' e.ItemData carries the chosen area's number as text. For example, with
                    ' AreaNo 5 and ItemData "5" nothing changes. Any other value is converted with
                    ' CInt and stored together with the displayed name.
                    If StrComp(e.ItemData, CStr(UserRelativeToSaleArea.AreaNo), CompareMethod.Text) = 0 Then
                        Exit Sub
                    End If
                    UserRelativeToSaleArea.AreaNo = CInt(e.ItemData)
                    UserRelativeToSaleArea.AreaName = CStr(e.Value)

                    .SetData(e.Row, e.Col, UserRelativeToSaleArea.AreaName)
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Before an edit, builds the drop-down list for the cell. Column 1 lists all cities, and
    ''' column 2 lists only the areas for the row's current CityNo, so area choices always follow
    ''' the chosen city.
    ''' </summary>
    Private Sub vsSaleArea_PSBeforeEdit(ByVal sender As Object, ByVal e As ReportSetup.PSEditEventArgs) Handles vsSaleArea.PSBeforeEdit

        Dim City As clsCity
        Dim Area As clsArea
        Dim UserRelativeToSaleArea As clsUserRelativeToSaleArea

        With Me.vsSaleArea
            ' Cleared first so that rows or columns without a list never reuse the previous cell's
            ' list.
            .ComboList = ""
            If e.Row < .Rows.Fixed _
                Or e.Row > .Rows.Count - 1 Then
                Exit Sub
            End If

            If UserRight Is Nothing Then
                Exit Sub
            End If

            If .Rows.Item(e.Row).UserData Is Nothing Then
                Exit Sub
            End If
            UserRelativeToSaleArea = UserRight.UserRelativeToSaleAreas.Item(.Rows(e.Row).UserData)
            If UserRelativeToSaleArea Is Nothing Then
                Exit Sub
            End If

            If e.Col = 1 Then
                City = New clsCity
                .ComboList = City.ComboList()
            ElseIf e.Col = 2 Then
                Area = New clsArea
                .ComboList = Area.ComboList(UserRelativeToSaleArea.CityNo)
            End If
        End With

    End Sub

End Class
End Namespace
