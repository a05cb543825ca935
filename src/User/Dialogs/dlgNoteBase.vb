Namespace User
''' <summary>
''' The edit dialog of one integer-keyed record (IPSNoteDlg) shared by dlgUser and dlgRole: the
''' record is loaded by Display, shown in the fields of the derived dialog, saved by Save (a diary
''' row per save) and handed back to the list through RefreshClass; the move buttons ask the list
''' for the first, previous, next or last record through MoveToRecord.
''' </summary>
Public MustInherit Class dlgNoteBase
    Inherits System.Windows.Forms.Form
    Implements User.BraviLin.IPSNoteDlg

    ''' <summary>
    ''' Raised by the move buttons with the current record number. The list's handler puts the
    ''' record to go to in args.RecNo, and only a value above 0 is then displayed.
    ''' </summary>
    Public Event MoveToRecord As ComFun.MoveToRecordEventHandler Implements User.BraviLin.IPSNoteDlg.MoveToRecord
    ''' <summary>
    ''' Raised after each successful Save with the saved record, so the list can show the new or
    ''' changed values.
    ''' </summary>
    Public Event RefreshClass As ComFun.RefreshClassEventHandler Implements User.BraviLin.IPSNoteDlg.RefreshClass

    ''' <summary>
    ''' The record being edited. It is replaced by the constructor, by Display and by ShowDlg for
    ''' AddNew, and the derived dialogs read it through their own cast properties.
    ''' </summary>
    Protected mNote As User.BraviLin.IPSNote
    ''' <summary>
    ''' Set by the caller before ShowDlg. Save and the move buttons change AddNew to Modify.
    ''' </summary>
    Private mAction As ComFun.Enum_Action
    ''' <summary>
    ''' Filled by AddField. It counts its own controls to find the next free line.
    ''' </summary>
    Protected pnlFields As New Panel
    Friend WithEvents btnFirst As New Button
    Friend WithEvents btnPrev As New Button
    Friend WithEvents btnNext As New Button
    Friend WithEvents btnLast As New Button
    Friend WithEvents btnSave As New Button
    Friend WithEvents btnClose As New Button

    ''' <summary>The list title the diary rows are written under ("M_User", "M_Role").</summary>
    Protected MustOverride ReadOnly Property Title() As String
    ''' <summary>
    ''' Returns a new empty record of the derived dialog's type. The base constructor calls it
    ''' before the derived class's field initializers have run, so an override must use none of
    ''' those fields.
    ''' </summary>
    Protected MustOverride Function NewNote() As User.BraviLin.IPSNote
    ''' <summary>Fills the fields from mNote.</summary>
    Protected MustOverride Sub ShowNote()
    ''' <summary>Writes the fields into mNote.</summary>
    Protected MustOverride Sub ReadNote()

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 300)
        pnlFields.Dock = DockStyle.Fill
        Dim pnlButtons As New Panel
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = 40
        Dim i As Integer = 0
        ' Buttons sit 68 px apart: x = 6, 74, 142, 210, 278, 346. Each is 64 px wide, so the last
        ' ends at 410, inside the 420 px client width.
        For Each b As Button In New Button() {btnFirst, btnPrev, btnNext, btnLast, btnSave, btnClose}
            b.SetBounds(6 + i * 68, 8, 64, 26)
            pnlButtons.Controls.Add(b)
            i += 1
        Next
        btnFirst.Text = "首条" : btnFirst.Name = "btnFirst"
        btnPrev.Text = "上条" : btnPrev.Name = "btnPrev"
        btnNext.Text = "下条" : btnNext.Name = "btnNext"
        btnLast.Text = "末条" : btnLast.Name = "btnLast"
        btnSave.Text = "保存(&S)" : btnSave.Name = "btnSave"
        btnClose.Text = "关闭(&C)" : btnClose.Name = "btnClose"
        ' Close returns Cancel from ShowDialog, and Esc presses it through CancelButton.
        btnClose.DialogResult = DialogResult.Cancel
        Me.CancelButton = btnClose
        ' The Fill panel is added first, so the Bottom panel is docked first and the field panel
        ' fills only the space above the buttons.
        Me.Controls.Add(pnlFields)
        Me.Controls.Add(pnlButtons)
        ' mNote holds an empty record from the start, so the derived dialogs' cast properties
        ' never see Nothing.
        mNote = NewNote()
    End Sub

    ''' <summary>Adds a caption and its control as the next line of the field panel.</summary>
    Protected Function AddField(ByVal caption As String, ByVal c As Control) As Control
        ' Each field adds two controls, a label and its control, so half the count is the next
        ' line. For example, after 3 fields the count is 6, n is 3, and the label goes to y = 12 +
        ' 3×28 = 96. Fields must be added before any other control goes into pnlFields, or this
        ' count goes wrong.
        Dim n As Integer = pnlFields.Controls.Count \ 2
        Dim l As New Label
        l.Text = caption
        l.SetBounds(10, 12 + n * 28, 90, 20)
        ' The control starts 2 px higher than its label and is 2 px taller, so the text of the two
        ' lines up.
        c.SetBounds(104, 10 + n * 28, 300, 22)
        pnlFields.Controls.Add(l)
        pnlFields.Controls.Add(c)
        Return c
    End Function

    Public Property Action() As ComFun.Enum_Action Implements User.BraviLin.IPSNoteDlg.Action
        Get
            Return mAction
        End Get
        Set(ByVal Value As ComFun.Enum_Action)
            mAction = Value
        End Set
    End Property

    ''' <summary>
    ''' Each call loads into a fresh record, so nothing carries over from the previous one. When
    ''' FillValue fails, an alert is shown and ShowNote and the diary row are skipped.
    ''' </summary>
    Public Sub Display(ByVal RecNo As Integer) Implements User.BraviLin.IPSNoteDlg.Display
        mNote = NewNote()
        If Not mNote.FillValue(RecNo) Then
            ComFun.Alert("记录不存在。")
            Exit Sub
        End If
        ShowNote()
        User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.System, Title, "查看", User.UserDiary.UserDiary.Remark_DisplaySuccessAndNoteID & mNote.GetRecIDFromNo(RecNo))
    End Sub

    Public Function ShowDlg() As System.Windows.Forms.DialogResult Implements User.BraviLin.IPSNoteDlg.ShowDlg
        ' Only AddNew starts from a blank record here. For View or Modify the record must already
        ' be loaded through Display.
        If mAction = ComFun.Enum_Action.AddNew Then
            mNote = NewNote()
            ShowNote()
        End If
        ' Save stays disabled in View.
        btnSave.Enabled = (mAction <> ComFun.Enum_Action.View)
        Return Me.ShowDialog()
    End Function

    Public Sub DisposeDlg() Implements User.BraviLin.IPSNoteDlg.DisposeDlg
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Returns False when the user declines the prompt, when the record's Save fails, or when
    ''' validation fails. Each True return writes one diary row and raises RefreshClass.
    ''' </summary>
    Public Function Save(ByVal bAsk As Boolean) As Boolean Implements User.BraviLin.IPSNoteDlg.Save
        If bAsk Then
            If Not ComFun.Confirm("是否保存当前记录？", True) Then Return False
        End If
        ReadNote()
        ' This is captured before mAction changes below, so the diary row and the SQL agree on
        ' insert or update.
        Dim bAddNew As Boolean = (mAction = ComFun.Enum_Action.AddNew)
        If Not mNote.Save(bAddNew) Then Return False
        ' mNote.RecNo is read after the save, so a new record's number is the one the save
        ' assigned.
        User.UserDiary.UserDiary.WriteDiary(User.UserDiary.UserDiary.Enum_SystemList.System, Title, IIf(bAddNew, "增加", "修改"), "成功 单据ID：" & mNote.GetRecIDFromNo(mNote.RecNo))
        ' After the first save, a new record becomes Modify, so saving again updates the row
        ' instead of inserting it a second time.
        If bAddNew Then mAction = ComFun.Enum_Action.Modify
        RaiseEvent RefreshClass(Me, New ComFun.RefreshClassEventArgs(mNote))
        Return True
    End Function

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' A failed save shows no message here.
        If Save(False) Then ComFun.Alert("保存成功。")
    End Sub

    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFirst.Click, btnPrev.Click, btnNext.Click, btnLast.Click
        ' btnFirst matches none of the tests below, so it keeps the First default.
        Dim eButton As ComFun.Enum_MoveButton = ComFun.Enum_MoveButton.First
        If sender Is btnPrev Then eButton = ComFun.Enum_MoveButton.Previous
        If sender Is btnNext Then eButton = ComFun.Enum_MoveButton.Next
        If sender Is btnLast Then eButton = ComFun.Enum_MoveButton.Last
        ' The current number is passed so the list can work out the previous or next record
        ' relative to it.
        Dim args As New ComFun.MoveToRecordEventArgs(eButton, mNote.RecNo)
        RaiseEvent MoveToRecord(Me, args)
        If args.RecNo > 0 Then
            ' Moving away from a new record means the dialog now edits an existing one.
            If mAction = ComFun.Enum_Action.AddNew Then mAction = ComFun.Enum_Action.Modify
            ' Save is enabled again for any action but View, since the move may follow an AddNew.
            btnSave.Enabled = (mAction <> ComFun.Enum_Action.View)
            Display(args.RecNo)
        End If
    End Sub
End Class
End Namespace
