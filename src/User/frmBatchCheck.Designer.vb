Namespace User
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchCheck
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents vs As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents btnSave As Infragistics.Win.Misc.UltraButton

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.vs = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnSave = New Infragistics.Win.Misc.UltraButton()
        Me.btnClose = New Infragistics.Win.Misc.UltraButton()
        CType(Me.vs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vs
        '
        Me.vs.AllowEditing = False
        Me.vs.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vs.ColumnInfo = "3,1,0,0,0,75,Columns:0{Width:34;Caption:""序号"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{W" & _
            "idth:107;Caption:""记录编号"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width" & _
            ":133;Caption:""审核结果"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.vs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vs.ExtendLastCol = True
        Me.vs.Location = New System.Drawing.Point(4, 4)
        Me.vs.Name = "vs"
        Me.vs.Size = New System.Drawing.Size(352, 297)
        Me.vs.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.btnSave.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnSave.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnSave.Location = New System.Drawing.Point(192, 312)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 27)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "保存(&S)"
        '
        'btnClose
        '
        Me.btnClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton
        Me.btnClose.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClose.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.btnClose.Location = New System.Drawing.Point(280, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(72, 27)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "关闭(&C)"
        '
        'frmBatchCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(360, 341)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.vs)
        Me.DockPadding.Bottom = 40
        Me.DockPadding.Left = 4
        Me.DockPadding.Right = 4
        Me.DockPadding.Top = 4
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "批量审核报告"
        CType(Me.vs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
