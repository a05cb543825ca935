' Drives the load, close and navigation logic of a user-permission form. On load it attaches
' shared handlers to the date and time limit controls, empties the three grids and builds a
' clsUserRight for UserNo. It then fills the group, user, host, date/time and department views;
' closing detaches those handlers. Changing the user group or closing while
' UserRight.WholeModified is set prompts to save, discard or cancel, and a failed save leaves the
' form as it was. Activating a department node redraws the vsRight checks for that department,
' with field b remembering the previous key.
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports ComFun.ModuleCommonFunction
Imports Infragistics.Win.UltraWinEditors
Imports ModulePublic
Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Numeric value of the last activated department key. It is compared with the new key to skip
    ''' repeat activations and to detect a switch between negative and non-negative keys; it starts
    ''' at 0.
    ''' </summary>
    Private b As Integer

    ''' <summary>
    ''' Because UserGroupNo changes only after the prompt resolves, putting the combo back to
    ''' UserGroupNo through SetUComboListIndex leads to the equality exit below rather than a second
    ''' prompt.
    ''' </summary>
    Private Sub ucmbUserGroup_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbUserGroup.SelectionChanged
        Dim bResult As MsgBoxResult
        Dim objComboEditor As UltraComboEditor
        If ucmbUserGroup.SelectedItem Is Nothing Then
            Exit Sub
        End If
        If UserGroupNo = ucmbUserGroup.SelectedItem.DataValue Then
            Exit Sub
        End If
        objComboEditor = ucmbUserGroup
        ' Pending edits for the shown user must be settled before the user list is refilled for
        ' another group.
        If UserRight.WholeModified Then
            bResult = ConfirmCancel("当前用户的权限设置已经改变，是否保存？", True)
            If bResult = MsgBoxResult.Cancel Then
                ' Cancel puts the combo back on the old group and keeps the current user and
                ' edits.
                SetUComboListIndex(ucmbUserGroup, UserGroupNo)
                Exit Sub
            ElseIf bResult = MsgBoxResult.Yes Then
                ' A failed save is handled like Cancel, so nothing is lost.
                If Not UserRight.SaveUserRight() Then
                    SetUComboListIndex(ucmbUserGroup, UserGroupNo)
                    Exit Sub
                Else
                    ' When the saved user is the logged-in user, the session's rights are reloaded
                    ' so the change applies at once.
                    If UserRight.UserNo = CurUser.UserNo Then
                        CurUser.UserRight.FillUserRight(CurUser.UserNo)
                    End If
                End If
            Else
                ' No only clears the flag, so the edits are not saved and the close handler will
                ' not ask again.
                UserRight.WholeModified = False
            End If
        End If
        ' Reached only after the prompt, or when nothing was modified; earlier exits keep the old
        ' group number.
        UserGroupNo = objComboEditor.SelectedItem.DataValue
        FillcmbUser()
        objComboEditor = Nothing
    End Sub
    Private Sub frmUserRight_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Kept True until the end of Load so that utvDept_AfterActivate always rebuilds the right
        ' grid, even for a key equal to b.
        bFormLoading = True
        ' Every check box shares one CheckedChanged handler and every date/time editor shares one
        ' ValueChanged handler. The same list is detached in frmUserRight_Closing.
        AddHandler chkIsDateLimited.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkIsTimeLimited.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkMonday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkTuesday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkWednesday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkThursday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkFriday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkSaturday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler chkSunday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        AddHandler udtDateBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtDateEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtMondayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtMondayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtTuesdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtTuesdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtWednesdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtWednesdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtThursdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtThursdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtFridayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtFridayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtSaturdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtSaturdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtSundayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        AddHandler udtSundayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged

        ' Setting Rows.Count to Rows.Fixed drops every data row and keeps only the header rows.
        vsRight.Rows.Count = vsRight.Rows.Fixed
        vsEmp.Rows.Count = vsEmp.Rows.Fixed
        vsHost.Rows.Count = vsHost.Rows.Fixed

        ' SystemID must be set before FillUserRight, and UserRight must exist before the combos
        ' are filled, because the selection handlers read it.
        UserRight = New clsUserRight
        UserRight.SystemID = CurUser.SystemID
        UserRight.FillUserRight(UserNo)
        FillcmbUserGroup()
        FillcmbUser()

        ' Column 1 of the host grid gets its drop-down choices from the shared list of assignable
        ' hosts.
        vsHost.Cols(1).ComboList = clsUserRight.GetAssignedHostsComboList

        FillDateTimeLimited()

        FilllstDept(utvDept)

        ' Any nonzero system parameter value checks the box, and zero leaves it unchecked.
        chkIsAllowAutoCallout.Checked = IIf(ReadSystemParam(ComFun.Enum_SystemParam.EnumAllowAutoCallout) = 0, False, True)
        bFormLoading = False
    End Sub
    ''' <summary>
    ''' Runs the same save prompt as a group change, but here Cancel or a failed save sets e.Cancel
    ''' and keeps the form open.
    ''' </summary>
    Private Sub frmUserRight_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim bResult As MsgBoxResult
        uTabMain.Focus()
        If Not UserRight.WholeModified Then
            Exit Sub
        End If
        bResult = ConfirmCancel("当前用户的权限设置已经改变，是否保存？", True)
        If bResult = MsgBoxResult.Cancel Then
            e.Cancel = True
            Exit Sub
        ElseIf bResult = MsgBoxResult.Yes Then
            If Not UserRight.SaveUserRight() Then
                e.Cancel = True
                Exit Sub
            End If
            ' Unlike a group change, both the user's own values and the user's rights are reloaded
            ' for the logged-in user.
            If UserRight.UserNo = CurUser.UserNo Then
                CurUser.FillValue(CurUser.UserNo)
                CurUser.UserRight.FillUserRight(CurUser.UserNo)
            End If
        End If
        ' Detaches the handlers attached in frmUserRight_Load.
        RemoveHandler chkIsDateLimited.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkIsTimeLimited.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkMonday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkTuesday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkWednesday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkThursday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkFriday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkSaturday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler chkSunday.CheckedChanged, AddressOf DateTimeCheckControls_CheckedChanged
        RemoveHandler udtDateBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtDateEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtMondayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtMondayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtTuesdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtTuesdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtWednesdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtWednesdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtThursdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtThursdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtFridayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtFridayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtSaturdayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtSaturdayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtSundayBegin.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
        RemoveHandler udtSundayEnd.ValueChanged, AddressOf DateTimeEditControl_ValueChanged
    End Sub
    ''' <summary>
    ''' Releases the rights objects once the form has closed.
    ''' </summary>
    Private Sub frmUserRight_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        UserRight = Nothing
        CopyUserRight = Nothing
    End Sub

#Region "非常哈"
    ''' <summary>
    ''' Keeps the tree filling the panel below its top edge, with equal margins on each side. For
    ''' example, a 200-wide panel with utvDept.Left = 4 gives a width of 192. Resize errors are
    ''' ignored.
    ''' </summary>
    Private Sub pnlLeft_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlLeft.Resize
        On Error Resume Next
        With pnlLeft
            utvDept.Height = .Height - utvDept.Top
            utvDept.Width = .Width - utvDept.Left * 2
        End With
    End Sub
    ''' <summary>
    ''' Redraws the right grid for the activated department. A negative key shows only rights that
    ''' are not assigned by department; a key of zero or more shows only department-assigned rights.
    ''' </summary>
    Private Sub utvDept_AfterActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles utvDept.AfterActivate
        If e.TreeNode Is Nothing Then Exit Sub
        With e.TreeNode
            Dim obj As clsFunRight
            ' Activating the same key again does nothing, except while the form is loading.
            If b = Val(.Key) And Not bFormLoading Then Exit Sub
            utvDept.ActiveNode = e.TreeNode
            ' The grid's columns are rebuilt only when the key's sign changes or during load. For
            ' example, b = 3 and a new key of -1 calls InitialvsRight(False).
            If (b >= 0 And Val(.Key) < 0) Or (Val(.Key) >= 0 And b < 0) Or bFormLoading Then
                Call InitialvsRight(Val(.Key) >= 0)
            End If
            '右键需要
            b = Val(.Key)
            ' Read from ActiveNode after it was set from e.TreeNode, so it matches .Key.
            Dim DeptNo As Integer = Val(utvDept.ActiveNode.Key)
            Dim arrRightType() As Enum_UserRight = UserRightArray()
            Dim bRes As Boolean
            ' Any error inside the loop, such as a FunTitle missing from RightTypes, skips that
            ' statement and continues.
            On Error Resume Next
            For Each obj In UserRight.FunRights
                With obj
                    '有时一个结构有多个分类
                    If (UserRight.RightTypes(.FunTitle).ApplySystem And UserRight.SystemID) = UserRight.SystemID Then
                        ' Xor pairs the right's kind with the key's sign. For example,
                        ' AssignByDept True with DeptNo 5 gives True Xor False, which is True, so
                        ' the right is shown; with DeptNo -1 it is hidden.
                        If UserRight.RightTypes(.FunTitle).AssignByDept Xor DeptNo < 0 Then
                            Dim RightData As Integer
                            Dim Row As Integer
                            Dim i As Integer
                            RightData = 0
                            Row = GetRowByUserData(.FunTitle)
                            ' A row below Rows.Fixed means the FunTitle has no grid row, so that
                            ' right is skipped.
                            If Row >= vsRight.Rows.Fixed Then
                                ' Each right type gets its own check column, and every granted
                                ' type's bit is ORed into RightData.
                                For i = 0 To UBound(arrRightType)
                                    bRes = UserRight.HasRight(arrRightType(i), .FunTitle, DeptNo, False)
                                    Call vsRight.SetCellCheck(Row, vsRight.Cols(arrRightType(i).ToString).Index, IIf(bRes, C1.Win.C1FlexGrid.CheckEnum.Checked, C1.Win.C1FlexGrid.CheckEnum.Unchecked))
                                    If bRes Then
                                        RightData = RightData Or arrRightType(i)
                                    End If
                                Next
                                ' The all-right column is three-state. It is checked when
                                ' RightData equals the full mask, grayed when only some bits are
                                ' set, and unchecked when none are. For example, a full mask of 7
                                ' with bits 1 and 2 granted gives 3, which shows as grayed.
                                bRes = (RightData = UserRight.RightTypes(.FunTitle).RightData)
                                Call vsRight.SetCellCheck(Row, vsRight.Cols(Col_AllRight).Index, IIf(bRes, C1.Win.C1FlexGrid.CheckEnum.TSChecked, IIf(RightData <> 0, C1.Win.C1FlexGrid.CheckEnum.TSGrayed, C1.Win.C1FlexGrid.CheckEnum.TSUnchecked)))
                            End If
                        End If
                    End If
                End With
            Next
        End With
    End Sub
#End Region
End Class
End Namespace
