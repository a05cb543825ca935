Namespace User
''' <summary>
''' The maintenance and pick list of a number/name table (clsPSSimpleNote): add, rename and delete
''' entries; in a lookup, OK or a double-click hands the chosen number back through cRecord.
''' </summary>
Public Class frmSimpleList
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set before showing. It makes OK visible and makes a double-click pick an entry instead of
    ''' editing it.
    ''' </summary>
    Public Lookup As Boolean
    Public Title As String = ""
    ''' <summary>
    ''' Must be set before the form loads. It fills the list, decides whether the edit buttons are
    ''' enabled, and in a lookup receives the chosen number and name.
    ''' </summary>
    Public cRecord As User.BraviLin.IPSSimpleNote

    Friend WithEvents lst As New ListBox
    Friend WithEvents btnAdd As New Button
    Friend WithEvents btnModify As New Button
    Friend WithEvents btnDelete As New Button
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        MyBase.New()
        Me.ClientSize = New Size(320, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        lst.SetBounds(8, 8, 210, 284)
        lst.Name = "lst"
        Dim i As Integer = 0
        For Each b As Button In New Button() {btnAdd, btnModify, btnDelete, btnOK, btnCancel}
            ' The buttons stack in one column at x = 228, 32 px apart: y = 8, 40, 72, 104, 136.
            b.SetBounds(228, 8 + i * 32, 84, 26)
            Me.Controls.Add(b)
            i += 1
        Next
        btnAdd.Text = "添加(&A)" : btnAdd.Name = "btnAdd"
        btnModify.Text = "修改(&M)" : btnModify.Name = "btnModify"
        btnDelete.Text = "删除(&D)" : btnDelete.Name = "btnDelete"
        btnOK.Text = "确定(&O)" : btnOK.Name = "btnOK"
        btnCancel.Text = "关闭(&C)" : btnCancel.Name = "btnCancel"
        btnCancel.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.Add(lst)
    End Sub

    Private Sub FillList(ByVal lDefaultNo As Integer)
        ' cRecord fills the list and preselects lDefaultNo. When nothing matches, the first item
        ' is selected, as long as the list has items.
        cRecord.FillList(lst, lDefaultNo)
        If lst.SelectedIndex < 0 And lst.Items.Count > 0 Then lst.SelectedIndex = 0
    End Sub

    Private Function Selected() As User.BraviLin.IPSSimpleNote
        ' Returns Nothing when nothing is selected or the item is not a simple note.
        Return TryCast(lst.SelectedItem, User.BraviLin.IPSSimpleNote)
    End Function

    Private Sub frmSimpleList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOK.Visible = Lookup
        btnAdd.Enabled = cRecord.Editable
        btnModify.Enabled = cRecord.Editable
        btnDelete.Enabled = cRecord.Editable
        ' Opens with the record's current number preselected.
        FillList(cRecord.TypeNo)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The new entry is created from cRecord's own type. After a successful add, the list is
        ' refilled with the new entry selected.
        Dim rec As User.BraviLin.IPSSimpleNote = cRecord.NewInstace()
        If rec.DoAction(ComFun.Enum_Action.AddNew) Then FillList(rec.TypeNo)
    End Sub

    Private Sub btnModify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim rec As User.BraviLin.IPSSimpleNote = Selected()
        If rec Is Nothing Then Exit Sub
        If rec.DoAction(ComFun.Enum_Action.Modify) Then FillList(rec.TypeNo)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim rec As User.BraviLin.IPSSimpleNote = Selected()
        If rec Is Nothing Then Exit Sub
        If Not ComFun.Confirm("是否删除指定的记录？", False) Then Exit Sub
        ' -1 matches no entry, so the refilled list falls back to its first item.
        If rec.DoAction(ComFun.Enum_Action.Delete) Then FillList(-1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim rec As User.BraviLin.IPSSimpleNote = Selected()
        If rec Is Nothing Then Exit Sub
        ' The chosen entry is copied into cRecord. Setting DialogResult closes the modal form with
        ' OK.
        cRecord.TypeNo = rec.TypeNo
        cRecord.TypeName = rec.TypeName
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub lst_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst.DoubleClick
        ' In a lookup a double-click picks the entry; otherwise it opens the entry for editing.
        If Lookup Then btnOK_Click(sender, e) Else btnModify_Click(sender, e)
    End Sub
End Class
End Namespace
