' Fills a department tree from the pbDepartment table: a standalone node for rights not split by
' department, plus an expanded root holding one child per department row.
Imports ComFun

Namespace User
Module ModuleCommon
    Friend Const NgHdcKL As String = "<ENCRYPTION_KEY>"

    Function FilllstDept(ByVal tv As Infragistics.Win.UltraWinTree.UltraTree) As Boolean
        Dim strSql As String
        Dim objDataSet As DataSet
        Dim objDataRow As DataRow
        Dim tvn As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim intRow As Integer
        strSql = "Select * From pbDepartment"

        objDataSet = GetDataSet(strSql)
        ' A failed query or an empty result leaves the tree untouched and returns the default
        ' False.
        If objDataSet Is Nothing Then Exit Function
        If objDataSet.Tables.Count = 0 Then Exit Function
        Try
            With tv.Nodes
                '为左边的树添加部门（两级树）
                .Clear()
                .Add("-1Root", "不按部门划分的权限")
                tv.Nodes("-1Root").Selected = True
                tvn = .Add("Root", "<所有部门>")
                tvn.Expanded = True
            End With
            For intRow = 0 To objDataSet.Tables(0).Rows.Count - 1
                objDataRow = objDataSet.Tables(0).Rows(intRow)
                ' The child key is DepartmentNo plus K, and the text is ID(Name): DepartmentNo 3,
                ' ID D01 and name Sales give key 3K and text D01(Sales).
                tvn.Nodes.Add(objDataRow.Item("DepartmentNo") & "K", objDataRow.Item("DepartmentID") & "(" & objDataRow.Item("DepartmentName") & ")")
            Next
            tv.ActiveNode = tv.Nodes("-1Root")
            Return True
        Catch ex As Exception
            ' The message is shown to the user, and the function falls through to return False.
            AlertError(ex.Message)
        End Try
    End Function

End Module
End Namespace
