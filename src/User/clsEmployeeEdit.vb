Option Explicit On 

Imports ComFun
Imports ReportSetup

Namespace User
    ''' <summary>
    ''' List setup for employees: grid columns, list query, grouping field, and the objects created
    ''' for new records, types and the list form.
    ''' </summary>
    Friend Class clsEmployeeEdit
        Inherits User.BraviLin.clsBraviLinEdit


        Public Overloads Function Check(ByVal RecNo As Integer, ByVal NewStatus As Integer, Optional ByVal lCheckerNo As Integer = -1) As Boolean
        End Function

        ''' <summary>
        ''' Each field name must match a column of the query from GetSelectString. The first
        ''' argument orders the columns from 1 to 21.
        ''' </summary>
        Public Overrides Sub InitialColumns()
            ' A new collection is built on each call, so calling this again replaces any earlier
            ' column setup instead of adding to it.
            mColumns = New ReportSetup.clsColumns

            Title = "M_Employee"
            ' ListFormCaption holds the Chinese heading shown for the list, meaning staff
            ' maintenance, while Title names the list as M_Employee.
            ListFormCaption = "职员维护"

            With mColumns
                ' Each Add passes position, query field name, Chinese caption, width, C1FlexGrid
                ' alignment, data type and apply-for scope. The eighth argument is a display
                ' format, which is empty for every column except the two dates.
                .Add(1, "EmpID", "代码", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(2, "EmpName", "名称", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(3, "Sex", "性别", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(4, "DepartmentID", "部门代码", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                ' DepartmentName comes from pbDepartment through the join. It is null when the
                ' employee's DepartmentNo matches no department row.
                .Add(5, "DepartmentName", "部门名称", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(6, "DutyName", "职位", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                ' Widths step up from 60 to 80 here for the identity card number and stay at 80
                ' through IsMarried at position 17. They drop back to 60 from SpouseName on.
                .Add(7, "ID", "身份证", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                ' Dates show as year-month-day, for example 1970-01-01.
                .Add(8, "BirthDate", "出生日期", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_Date, Enum_ColApplyFor.CAF_All, "yyyy-MM-dd", False, "", False, False, "")
                .Add(9, "HiredDate", "雇佣日期", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_Date, Enum_ColApplyFor.CAF_All, "yyyy-MM-dd", False, "", False, False, "")
                .Add(10, "Address", "住址", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(11, "Email", "电子邮件", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(12, "PostalCode", "邮政编码", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(13, "HomePhone", "家庭电话", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(14, "WorkPhone", "工作电话", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(15, "EmergencyContactName", "紧急联系人", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(16, "EmergencyContactPhone", "紧急联系电话", 80, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                ' IsMarried is a Boolean column centred in its cell, and it is the only column
                ' here not aligned LeftTop.
                .Add(17, "IsMarried", "婚否", 80, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, Enum_ColDataType.CDT_Boolean, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(18, "SpouseName", "配偶姓名", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                ' AcademicRecordsName exists only as the alias given in GetSelectString, not as a
                ' pbEmployee column.
                .Add(19, "AcademicRecordsName", "学历", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(20, "Remark", "备注", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_String, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
                .Add(21, "bFired", "离岗", 60, C1.Win.C1FlexGrid.TextAlignEnum.LeftTop, Enum_ColDataType.CDT_Boolean, Enum_ColApplyFor.CAF_All, "", False, "", False, False, "")
            End With
        End Sub

        ''' <summary>
        ''' Wrapping the joins in derived table t lets conditions refer to plain column names such
        ''' as EmpID or DepartmentName.
        ''' </summary>
        Public Overrides Function GetSelectString() As String
            Dim SqlStr As String
            ' pbEmployee.* brings every employee column, including DepartmentNo, DutyNo and
            ' AcademicRecords, which the join conditions below rely on.
            SqlStr = "Select * From (Select pbEmployee.*,"
            SqlStr += "pbDepartment.DepartmentID,"
            SqlStr += "pbDepartment.DepartmentName,"
            SqlStr += "pbAcademicRecords.TypeName as AcademicRecordsName,"
            ' The trailing space keeps DutyName apart from the From keyword that follows, since
            ' the pieces are joined without separators.
            SqlStr += "pbDuty.DutyName "
            ' The nested right joins keep every employee, even one with no matching department,
            ' education type or duty.
            SqlStr += "From pbDepartment Right Join "
            SqlStr += "(pbAcademicRecords Right Join "
            ' The innermost join attaches duty names first. Each outer level then wraps the
            ' previous result, so pbEmployee stays on the preserved side of all three joins.
            SqlStr += "(pbDuty Right Join pbEmployee "
            SqlStr += " On pbDuty.DutyNo = pbEmployee.DutyNo "
            ' Education types are matched on TypeNo against the employee's AcademicRecords value,
            ' not on a column with a matching name.
            SqlStr += ") On pbAcademicRecords.TypeNo = pbEmployee.AcademicRecords "
            ' The derived table needs an alias, here t, so that the outer Select can read from it.
            SqlStr += ") On pbDepartment.DepartmentNo = pbEmployee.DepartmentNo) As t "
            ' The always-true condition lets further filters be appended, each starting with And.
            SqlStr += "Where 1 = 1 "
            ' The string is returned through the function name rather than with Return. The result
            ' has the same effect.
            GetSelectString = SqlStr
        End Function

        ''' <summary>
        ''' Employees are grouped by their department number.
        ''' </summary>
        Public Overrides Function GetTypeNoFieldName() As String
            ' DepartmentNo is not a grid column, but it is present in the query result through
            ' pbEmployee.*. It is the same key the join matches against pbDepartment.DepartmentNo.
            Return "DepartmentNo"
        End Function

        Public Overrides Function GetNewNote() As User.BraviLin.IPSNote
            ' A separate clsEmployee object is created on each call, so callers never share one
            ' new-record instance.
            Return New clsEmployee
        End Function

        Public Overrides Function GetNewNoteType() As User.BraviLin.IPSSimpleNote
            ' Types for employees are represented by clsEmpType, and a new one is created on each
            ' call.
            Return New clsEmpType
        End Function
        Public Overrides Function GetNewNoteEditDlg() As User.BraviLin.IPSNoteDlg
            ' No edit dialog is provided for employees, so callers receive Nothing.
            Return Nothing
        End Function
        Public Overrides Function GetNewRecordListForm() As User.BraviLin.IPSRecordListForm
            ' A new frmRecordListForm is created on each call to serve as the list form for this
            ' setup.
            Return New frmRecordListForm
        End Function

    End Class
End Namespace
