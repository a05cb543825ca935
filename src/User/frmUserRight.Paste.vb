' Pastes employee rows into the user-rights form's employee grid and resolves each pasted value
' against employee records. The paste button copies the clipboard into vsEmp, then walks each data
' row and matches it to the UserRight entry with the same one-based entry number, creating that
' entry when it is missing. Each pasted value is tried first as an employee ID and then as a name,
' and the resolved ID and name are written to both the entry and the grid.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Imports ComFun
Imports System.Management
Imports C1.Win.C1FlexGrid
Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The enum values serve as grid column indexes, so EntryNo is column 0, EmpID is 1 and EmpName
    ''' is 2.
    ''' </summary>
    Private Enum Enum_EmpCol '员工表列
        EntryNo
        EmpID
        EmpName
    End Enum
    Private Enum Enum_SaleAreaCol '售货区表列
        EntryNo
        CityName
        AreaName
    End Enum
    Private Enum Enum_HostCol '产品型号表列
        EntryNo
        HostName
    End Enum
    Private Enum Enum_CityCol '服务城市
        EntryNo
        CityName
    End Enum

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Dim i, intRow As Integer
        Dim RowData As clsUserRelativeToEmp
        Dim oEmp As clsEmployee
        Dim strEmpID, strEmpName As String
        Dim vs As C1FlexGrid
        If UserRight Is Nothing Then Exit Sub

        ModuleCommonFunction.CopyClipBoardToVS(Me.vsEmp)
        vs = Me.vsEmp
        With vs
            For i = .Rows.Fixed To .Rows.Count - 1
                ' Entry numbers start at 1 after the fixed rows: with one fixed row, grid row 1
                ' maps to entry 1 and row 5 to entry 5.
                RowData = UserRight.UserRelativeToEmps.ItemByEntry(i - .Rows.Fixed + 1)
                If RowData Is Nothing Then
                    RowData = New clsUserRelativeToEmp
                    RowData.EntryNo = i - .Rows.Fixed + 1
                    UserRight.UserRelativeToEmps.Add(RowData)
                    .Rows(i).UserData = RowData.Key
                End If
                oEmp = New clsEmployee
                oEmp.EmpID = RowData.EmpID
                ' Under Option Compare Text this comparison ignores case, so an ID that only
                ' differs in case is skipped.
                If StrComp(.GetData(i, Enum_EmpCol.EmpID), RowData.EmpID) = 0 Then GoTo NextLoop
                strEmpID = .GetData(i, Enum_EmpCol.EmpID)
                If IsEmptyStr(strEmpID) Then strEmpID = ""
                If Not oEmp.ValidRecord(strEmpID) Then
                    ' The text is not a known ID, so it is retried as an employee name; if no ID
                    ' matches that name, the entry is cleared.
                    strEmpName = strEmpID
                    strEmpID = oEmp.GetRecIDFromName(strEmpName)
                    If IsEmptyStr(strEmpID) Then
                        RowData.EmpNo = 0
                        RowData.EmpID = ""
                        RowData.EmpName = ""
                    Else
                        RowData.EmpNo = oEmp.GetRecNoFromID(strEmpID)
                        RowData.EmpName = strEmpName
                        RowData.EmpID = strEmpID
                    End If
                Else
                    RowData.EmpNo = oEmp.GetRecNoFromID(strEmpID)
                    RowData.EmpName = oEmp.GetRecNameFromID(RowData.EmpNo)
                    RowData.EmpID = strEmpID
                End If
                .SetData(i, Enum_EmpCol.EmpID, RowData.EmpID)
                .SetData(i, Enum_EmpCol.EmpName, RowData.EmpName)
NextLoop:
            Next
        End With
    End Sub

End Class
End Namespace
