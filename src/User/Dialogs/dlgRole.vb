Namespace User
''' <summary>
''' The edit dialog of a role (pbRole) and its details (pbRoleDetail): each detail row names a
''' document type and, optionally, a city.
''' </summary>
Public Class dlgRole
    Inherits dlgNoteBase

    Friend txtRoleID As New TextBox
    Friend txtRoleName As New TextBox
    Friend txtRemark As New TextBox
    Friend chkIsStopped As New CheckBox
    Friend WithEvents vsDetail As New DataGridView
    Friend WithEvents btnAddDetail As New Button
    Friend WithEvents btnRemoveDetail As New Button
    ''' <summary>
    ''' Maps a document type name to its number, so ReadNote can turn the grid combo's text back
    ''' into a number.
    ''' </summary>
    Private mNoteTypes As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps a city name to its number. The "" entry maps a blank city to 0.
    ''' </summary>
    Private mCitys As New Dictionary(Of String, Integer)

    Public Sub New()
        MyBase.New()
        Me.Text = "角色"
        ' 100 px taller than the base dialog to make room for the detail grid.
        Me.ClientSize = New Size(420, 400)
        txtRoleID.Name = "txtRoleID"
        txtRoleName.Name = "txtRoleName"
        txtRemark.Name = "txtRemark"
        chkIsStopped.Name = "chkIsStopped"
        AddField("角色编号：", txtRoleID)
        AddField("角色名称：", txtRoleName)
        AddField("备注：", txtRemark)
        AddField("禁用：", chkIsStopped)
        vsDetail.Name = "vsDetail"
        vsDetail.SetBounds(10, 124, 330, 220)
        ' Rows are only added through the + button.
        vsDetail.AllowUserToAddRows = False
        vsDetail.RowHeadersWidth = 24
        btnAddDetail.Name = "btnAddDetail" : btnAddDetail.Text = "+"
        btnAddDetail.SetBounds(348, 124, 30, 26)
        btnRemoveDetail.Name = "btnRemoveDetail" : btnRemoveDetail.Text = "-"
        btnRemoveDetail.SetBounds(348, 156, 30, 26)
        ' These are added after the AddField calls, so AddField's control count stays right.
        pnlFields.Controls.Add(vsDetail)
        pnlFields.Controls.Add(btnAddDetail)
        pnlFields.Controls.Add(btnRemoveDetail)

        Dim colType As New DataGridViewComboBoxColumn
        colType.Name = "NoteTypeName" : colType.HeaderText = "单据类别" : colType.Width = 150
        Dim colCity As New DataGridViewComboBoxColumn
        colCity.Name = "CityName" : colCity.HeaderText = "城市" : colCity.Width = 130
        FillNames(mNoteTypes, "pbNoteType", "TypeNo", "TypeName", colType)
        ' The blank item comes first so a row can have no city, which ReadNote stores as CityNo 0.
        mCitys.Add("", 0)
        colCity.Items.Add("")
        FillNames(mCitys, "pbCity", "CityNo", "CityName", colCity)
        vsDetail.Columns.Add(colType)
        vsDetail.Columns.Add(colCity)
    End Sub

    Private Sub FillNames(ByVal names As Dictionary(Of String, Integer), ByVal table As String, ByVal noField As String, ByVal nameField As String, ByVal col As DataGridViewComboBoxColumn)
        ' Column 0 is the number and column 1 is the name, in that order. With no result, the
        ' dictionary and the combo stay unfilled.
        Dim ds As DataSet = ComFun.GetDataSet("Select " & noField & ", " & nameField & " From " & table & " Order By " & noField)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Assigning by indexer means a repeated name overwrites the number instead of
            ' throwing, so the later number wins.
            names(CStr(dr(1))) = CInt(dr(0))
            col.Items.Add(CStr(dr(1)))
        Next
    End Sub

    Protected Overrides ReadOnly Property Title() As String
        Get
            Return "M_Role"
        End Get
    End Property

    Protected Overrides Function NewNote() As User.BraviLin.IPSNote
        Return New clsRole
    End Function

    Private ReadOnly Property Role() As clsRole
        Get
            ' Always holds because NewNote returns a clsRole.
            Return DirectCast(mNote, clsRole)
        End Get
    End Property

    Protected Overrides Sub ShowNote()
        txtRoleID.Text = Role.RoleID
        txtRoleName.Text = Role.RoleName
        txtRemark.Text = Role.Remark
        chkIsStopped.Checked = Role.IsStopped
        vsDetail.Rows.Clear()
        ' Entries are numbered from 1. Entries that return Nothing get no grid row.
        For iEntry As Integer = 1 To Role.Details.EntryCount
            Dim d As clsRoleDetail = Role.Details.ItemByEntry(iEntry)
            If d Is Nothing Then Continue For
            Dim i As Integer = vsDetail.Rows.Add(d.NoteTypeName, d.CityName)
            ' The Tag ties the row to its detail object, so ReadNote updates that object and the -
            ' button can find it.
            vsDetail.Rows(i).Tag = d
        Next
    End Sub

    Protected Overrides Sub ReadNote()
        Role.RoleID = txtRoleID.Text
        Role.RoleName = txtRoleName.Text
        Role.Remark = txtRemark.Text
        Role.IsStopped = chkIsStopped.Checked
        ' Commits a cell still being edited, so its value is read below.
        vsDetail.EndEdit()
        For i As Integer = 0 To vsDetail.Rows.Count - 1
            Dim r As DataGridViewRow = vsDetail.Rows(i)
            Dim d As clsRoleDetail = TryCast(r.Tag, clsRoleDetail)
            ' A row added with + has no Tag yet. It gets a new detail in the role's collection,
            ' carrying the current RoleNo, which is 0 for a new role.
            If d Is Nothing Then
                d = New clsRoleDetail
                d.RoleNo = Role.RoleNo
                Role.Details.Add(d)
                r.Tag = d
            End If
            ' Entries are renumbered to grid order 1..n. For example, after the second of three
            ' rows is removed, the old third row becomes entry 2 and is marked modified, so Save
            ' writes it.
            If d.EntryNo <> i + 1 Then
                d.EntryNo = i + 1
                d.Modified = True
            End If
            ' An empty cell reads as "".
            Dim sType As String = CStr(If(r.Cells(0).Value, ""))
            Dim sCity As String = CStr(If(r.Cells(1).Value, ""))
            ' A type not in the map gives 0, which ValidBeforeSave rejects.
            d.NoteTypeNo = If(mNoteTypes.ContainsKey(sType), mNoteTypes(sType), 0)
            d.NoteTypeName = sType
            d.CityNo = If(mCitys.ContainsKey(sCity), mCitys(sCity), 0)
            d.CityName = sCity
        Next
    End Sub

    Private Sub btnAddDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDetail.Click
        vsDetail.Rows.Add()
    End Sub

    Private Sub btnRemoveDetail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveDetail.Click
        ' Nothing happens when no row is current.
        If vsDetail.CurrentRow Is Nothing Then Exit Sub
        Dim d As clsRoleDetail = TryCast(vsDetail.CurrentRow.Tag, clsRoleDetail)
        ' A row with a Tag is passed to Details.DeletedEntry by its entry number. A row without
        ' one was never in Details, so only the grid row goes.
        If d IsNot Nothing Then Role.Details.DeletedEntry(d.EntryNo)
        vsDetail.Rows.Remove(vsDetail.CurrentRow)
    End Sub
End Class
End Namespace
