' Maintains the host authorization table pbAssignHost through an editable grid, vs, whose column 0
' holds a 1-based entry number kept in step with row position. Loading the form triggers a refresh
' that reads rows with EntryNo up to clsUser.SpecialKey() into the grid. Add, insert, remove and
' sort change the grid, and the last three renumber every row afterwards. Save validates the rows,
' then sends a delete of the whole table and the inserts of the current rows together through
' ExecuteCommands.
Imports ComFun

Namespace User
Public Class frmAssignHost
    ''' <summary>
    ''' Values match grid column indexes; EntryNo is 0, the column every renumbering writes to.
    ''' </summary>
    Public Enum Enum_Col
        EntryNo
        HostName
        SerialNo
        LatestLoginTime
    End Enum
    ''' <summary>
    ''' Rewrites column 0 as position minus fixed rows plus one, so with one fixed row, grid row 3
    ''' gets 3. Called after insert, remove and sort, which shift rows out of their numbering.
    ''' </summary>
    Private Sub FillvsEntryNo()
        Dim i As Integer
        With vs
            For i = .Rows.Fixed To .Rows.Count - 1
                .SetData(i, 0, i - .Rows.Fixed + 1)
            Next
        End With
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        With vs
            ' Appends one row and selects it; with one fixed row and a count going from 4 to 5,
            ' the new row 4 is numbered 5 - 1 = 4 without a full renumber.
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .SetData(.Rows.Count - 1, 0, (.Rows.Count - .Rows.Fixed))
        End With
    End Sub

    Private Sub btnInsertRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertRow.Click
        With vs
            ' Only a data row under the cursor is acted on; a fixed header row or an out-of-range
            ' cursor leaves the grid unchanged.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            .Rows.Insert(.Row)
        End With
        FillvsEntryNo()
    End Sub
    Private Sub btnRemoveRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
        With vs
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            .Rows.Remove(.Row)
        End With
        FillvsEntryNo()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' The copy is logged in the user diary before the grid goes to the clipboard.
        UserDiary.UserDiary.WriteDiary(UserDiary.UserDiary.Enum_SystemList.UserRight, "主机授权列表", "复制", "")
        CopyVSToClipBoard(vs)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim sSql As String = "Select * From pbAssignHost " & _
                "Where EntryNo <= " & clsUser.SpecialKey() & _
                " Order By EntryNo "

        Dim objDS As DataSet = GetDataSet(sSql)
        With vs
            ' Drops all data rows, keeping only fixed rows, so a refresh replaces rather than
            ' appends.
            .Rows.Count = .Rows.Fixed
            Dim i As Integer
            Dim iRow As Integer
            ' Each record becomes one row; its number comes from row position, not the stored
            ' EntryNo, though the query orders by EntryNo.
            For i = 0 To objDS.Tables(0).Rows.Count - 1

                .Rows.Count = .Rows.Count + 1
                iRow = .Rows.Count - 1

                .SetData(iRow, 0, (iRow - .Rows.Fixed + 1))

                .SetData(iRow, Enum_Col.HostName, clsUser.ConvertSepcialString(CStr(objDS.Tables(0).Rows(i).Item("ColName1"))))
                .SetData(iRow, Enum_Col.SerialNo, clsUser.ConvertSepcialString(CStr(objDS.Tables(0).Rows(i).Item("ColName2"))))
                .SetData(iRow, Enum_Col.LatestLoginTime, Format(objDS.Tables(0).Rows(i).Item("LatestLoginTime"), "yyyy-MM-dd HH:mm:ss"))

            Next
        End With

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        '删除
        Dim SqlCommand As New clsSqlCommand
        SqlCommand.Command.CommandType = CommandType.Text
        ' Every stored host is removed; the inserts built below are attached to this command as
        ' children, so the saved table holds exactly the accepted grid rows.
        SqlCommand.Command.CommandText = "Delete From pbAssignHost "
        SqlCommand.RunCommand = True
        '允许的主机个数
        Dim SqlCommand_Insert As clsSqlCommand
        Dim SqlCommands_Insert As New clsSqlCommands
        Dim l, j As Integer
        Dim LatestLoginTime As String
        Dim sSerialNo As String, sSerialNo1 As String
        Dim ch As String, slen As Integer
        ' Caps how many rows are saved: with a cap of 3 and one fixed row, rows 1 to 3 are kept,
        ' and at row 4 the test 4 > 3 ends the loop so later rows are dropped without a message.
        Dim Max_Allowed As Integer = CInt(clsUser.SpecialKey())
        With vs
            For j = .Rows.Fixed To .Rows.Count - 1
                If j - .Rows.Fixed + 1 > Max_Allowed Then Exit For

                ' Any Exit Sub during validation returns before ExecuteCommands is reached.
                If IsEmptyStr(CStr(.GetData(j, Enum_Col.HostName))) Or IsEmptyStr(CStr(.GetData(j, Enum_Col.SerialNo))) Then
                    Alert("第" & .GetData(j, 0) & "行中的主机名称或者序列号为空。")
                    Exit Sub
                End If


                ' Compares this row with every later row, including rows past the cap, and rejects
                ' the first matching host name or serial.
                For l = j + 1 To .Rows.Count - 1
                    If Not IsEmptyStr(CStr(.GetData(j, Enum_Col.HostName))) And Not IsEmptyStr(CStr(.GetData(j, Enum_Col.SerialNo))) Then
                        If .GetData(j, Enum_Col.HostName) = .GetData(l, Enum_Col.HostName) Then
                            Alert("第" & .GetData(j, 0) & "行和第" & .GetData(l, 0) & "行的主机名称相同。")
                            Exit Sub
                        End If
                        If .GetData(j, Enum_Col.SerialNo) = .GetData(l, Enum_Col.SerialNo) Then
                            Alert("第" & .GetData(j, 0) & "行和第" & .GetData(l, 0) & "行的序列号相同，请和系统管理员联系。")
                            Exit Sub
                        End If
                    End If
                Next

                ' The character check below reads the host name column.
                sSerialNo = CStr(.GetData(j, Enum_Col.HostName))

                '检查是否包含非法字符。
                For slen = 0 To sSerialNo.Length - 1
                    ch = sSerialNo.Substring(slen, 1)
                    If ch >= "0" And ch <= "9" Then
                    ElseIf ch >= "a" And ch <= "z" Then
                    ElseIf ch >= "A" And ch <= "Z" Then
                    ElseIf ch = "-" Then
                    ElseIf ch = "." Then
                    ElseIf ch = "/" Then

                    ElseIf ch = "\" Then
                    Else
                        Alert("第" & .GetData(j, 0) & "行中的注册名称包含非法字符。软件注册名称只能为下列字符：‘0’至‘9’,‘a’至‘z’,‘A’至‘Z’,‘-’,‘.’,‘/’,‘\’")
                        Exit Sub
                    End If
                Next

                ' vDBNull is given "1900-01-01" as a fallback, so a row with no login time is
                ' stored with that date.
                LatestLoginTime = CStr(vDBNull(.GetData(j, Enum_Col.LatestLoginTime), "1900-01-01"))

                sSerialNo1 = " Insert Into pbAssignHost(" & _
                "EntryNo, " & _
                "ColName1, " & _
                "ColName2," & _
                "LatestLoginTime" & _
                ") "

                sSerialNo1 &= "Values(" & _
               "@EntryNo, " & _
               "@ColName1, " & _
               "@ColName2," & _
               "@LatestLoginTime" & _
               ") "
                SqlCommand_Insert = New clsSqlCommand
                SqlCommand_Insert.Command.CommandType = CommandType.Text
                SqlCommand_Insert.Command.CommandText = sSerialNo1
                ' EntryNo is renumbered from grid position, matching column 0 after any
                ' renumbering.
                SqlCommand_Insert.Command.Parameters.AddWithValue("@EntryNo", j - .Rows.Fixed + 1)
                SqlCommand_Insert.Command.Parameters.AddWithValue("@ColName1", clsUser.ConvertSepcialString2(CStr(.GetData(j, Enum_Col.HostName)), False))
                SqlCommand_Insert.Command.Parameters.AddWithValue("@ColName2", clsUser.ConvertSepcialString2(CStr(.GetData(j, Enum_Col.SerialNo)), False))
                SqlCommand_Insert.Command.Parameters.AddWithValue("@LatestLoginTime", Format(CDate(LatestLoginTime), "yyyy-MM-dd HH:mm:ss"))
                SqlCommand_Insert.RunCommand = True
                SqlCommands_Insert.Add(SqlCommand_Insert)

            Next

        End With
        ' The insert collection runs as a child of the delete, so one ExecuteCommands call submits
        ' both.
        SqlCommand.ChildCommandsCollection.Add(SqlCommands_Insert)
        If ExecuteCommands(SqlCommand) Then
            Alert("保存成功。")
        End If


    End Sub

    Private Sub frmAssignHost_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Declining the confirmation cancels the close, including one started by btnClose.
        If Not Confirm("是否确认退出软件注册授权窗口？", True) Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub frmAssignHost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The grid is filled at load time through the same path as the refresh button.
        btnRefresh.PerformClick()
    End Sub

    Private Sub vs_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles vs.AfterSort
        FillvsEntryNo()
    End Sub

    Private Sub vs_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vs.BeforeEdit
        Select Case e.Col
            Case Enum_Col.LatestLoginTime
                ' The login time column cannot be edited; its value comes from the database or the
                ' save fallback.
                e.Cancel = True
                Exit Sub
            Case Else
        End Select

    End Sub

    Private Sub vs_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vs.CellButtonClick
        Select Case e.Col
            Case Enum_Col.SerialNo
                ' The serial column's cell button writes the value from
                ' ModulePublic.CurUser.GetSerialNo() into the clicked cell.
                vs.SetData(e.Row, e.Col, ModulePublic.CurUser.GetSerialNo())
            Case Else
        End Select
    End Sub

End Class
End Namespace
