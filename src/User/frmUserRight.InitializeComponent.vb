Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form

    'The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserRight))
        Dim Tab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Appearance1 = New Infragistics.Win.Appearance
        Dim Tab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Appearance2 = New Infragistics.Win.Appearance
        Dim Tab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Tab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Appearance3 = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        PopupMenuTool1 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        PopupMenuTool2 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        PopupMenuTool3 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Toolbar")
        ButtonTool1 = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        ButtonTool2 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        ButtonTool3 = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnSelectAll")
        ButtonTool4 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Copy")
        ButtonTool5 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Paste")
        LabelTool1 = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        ButtonTool6 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        ButtonTool7 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Appearance4 = New Infragistics.Win.Appearance
        ButtonTool8 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        ButtonTool9 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Appearance5 = New Infragistics.Win.Appearance
        ButtonTool10 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        ButtonTool11 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        ButtonTool12 = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        PopupMenuTool4 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        ButtonTool13 = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        ButtonTool14 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        PopupMenuTool5 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        ButtonTool15 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Copy")
        ButtonTool16 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Paste")
        ButtonTool17 = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        ButtonTool18 = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnSelectAll")
        ButtonTool19 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        PopupMenuTool6 = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        ButtonTool20 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        ButtonTool21 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        ButtonTool22 = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        LabelTool2 = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        ButtonTool23 = New Infragistics.Win.UltraWinToolbars.ButtonTool("UnSelectAll")
        ButtonTool24 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Copy")
        Appearance6 = New Infragistics.Win.Appearance
        ButtonTool25 = New Infragistics.Win.UltraWinToolbars.ButtonTool("Paste")
        Appearance7 = New Infragistics.Win.Appearance
        ButtonTool26 = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        Appearance8 = New Infragistics.Win.Appearance
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.pnlAssignTop = New System.Windows.Forms.Panel
        Me.vsRight = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.pnlAssignBottom = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.optRightApplyAll = New System.Windows.Forms.RadioButton
        Me.optRightApplySameGroup = New System.Windows.Forms.RadioButton
        Me.optRightApplySelf = New System.Windows.Forms.RadioButton
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.btnSetAutoCallout = New System.Windows.Forms.Button
        Me.chkIsAllowAutoCallout = New System.Windows.Forms.CheckBox
        Me.btnRemoveHostRow = New System.Windows.Forms.Button
        Me.btnAddHostRow = New System.Windows.Forms.Button
        Me.btnInsertHostRow = New System.Windows.Forms.Button
        Me.vsHost = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chkIsLimitLoginHost = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnSameTime = New System.Windows.Forms.Button
        Me.udtDateBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.chkIsDateLimited = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.udtDateEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.udtMondayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label6 = New System.Windows.Forms.Label
        Me.udtMondayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.chkMonday = New System.Windows.Forms.CheckBox
        Me.chkTuesday = New System.Windows.Forms.CheckBox
        Me.chkWednesday = New System.Windows.Forms.CheckBox
        Me.chkThursday = New System.Windows.Forms.CheckBox
        Me.chkFriday = New System.Windows.Forms.CheckBox
        Me.chkSaturday = New System.Windows.Forms.CheckBox
        Me.chkSunday = New System.Windows.Forms.CheckBox
        Me.chkIsTimeLimited = New System.Windows.Forms.CheckBox
        Me.udtTuesdayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label7 = New System.Windows.Forms.Label
        Me.udtTuesdayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label8 = New System.Windows.Forms.Label
        Me.udtThursdayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtThursdayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtWednesdayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label9 = New System.Windows.Forms.Label
        Me.udtWednesdayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtFridayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.udtFridayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtSaturdayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtSaturdayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label11 = New System.Windows.Forms.Label
        Me.udtSundayBegin = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.udtSundayEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.Label12 = New System.Windows.Forms.Label
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.chkIsOrganize = New System.Windows.Forms.CheckBox
        Me.btnPaste = New System.Windows.Forms.Button
        Me.txtEvaluateEmpID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.btnLookupEvaluateEmp = New System.Windows.Forms.Button
        Me.lblEvaluateEmpName = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.chkIsRelativeEvaluateEmp = New System.Windows.Forms.CheckBox
        Me.chkIsEditBadDebtsReceipt = New System.Windows.Forms.CheckBox
        Me.chkIsEditBankReceipt = New System.Windows.Forms.CheckBox
        Me.chkIsEditCashReceipt = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtEmpID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.btnLookupEmp = New System.Windows.Forms.Button
        Me.lblEmpName = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnRemoveRow = New System.Windows.Forms.Button
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.btnInsertRow = New System.Windows.Forms.Button
        Me.vsEmp = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chkIsDocSales = New System.Windows.Forms.CheckBox
        Me.chkIsRelativeToEmp = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkIsTelSales = New System.Windows.Forms.CheckBox
        Me.chkIsSales = New System.Windows.Forms.CheckBox
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.btnSARemoveRow = New System.Windows.Forms.Button
        Me.btnSAAddRow = New System.Windows.Forms.Button
        Me.btnSAInsertRow = New System.Windows.Forms.Button
        Me.vsSaleArea = New ReportSetup.PSFlexGrid(Me.components)
        Me.chkIsRelativeToSaleArea = New System.Windows.Forms.CheckBox
        Me.btnCRemoveRow = New System.Windows.Forms.Button
        Me.btnCAddRow = New System.Windows.Forms.Button
        Me.btnCInsertRow = New System.Windows.Forms.Button
        Me.vsCity = New ReportSetup.PSFlexGrid(Me.components)
        Me.chkIsRelativeToCity = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ucmbUserGroup = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ucmbUser = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.utvDept = New Infragistics.Win.UltraWinTree.UltraTree
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlUserRight = New System.Windows.Forms.Panel
        Me.uTabMain = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uMenu = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmRecordListForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.UltraTabPageControl1.SuspendLayout()
        Me.pnlAssignTop.SuspendLayout()
        CType(Me.vsRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAssignBottom.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.vsHost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtDateBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtMondayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtMondayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtTuesdayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtTuesdayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtThursdayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtThursdayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtWednesdayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtWednesdayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtFridayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtFridayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtSaturdayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtSaturdayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtSundayBegin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udtSundayEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl3.SuspendLayout()
        CType(Me.txtEvaluateEmpID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmpID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.vsSaleArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsCity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucmbUserGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ucmbUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.utvDept, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlUserRight.SuspendLayout()
        CType(Me.uTabMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uTabMain.SuspendLayout()
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.pnlAssignTop)
        Me.UltraTabPageControl1.Controls.Add(Me.Splitter2)
        Me.UltraTabPageControl1.Controls.Add(Me.pnlAssignBottom)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(5, 24)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(525, 390)
        '
        'pnlAssignTop
        '
        Me.pnlAssignTop.Controls.Add(Me.vsRight)
        Me.pnlAssignTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAssignTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlAssignTop.Name = "pnlAssignTop"
        Me.pnlAssignTop.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlAssignTop.Size = New System.Drawing.Size(525, 335)
        Me.pnlAssignTop.TabIndex = 17
        '
        'vsRight
        '
        Me.vsRight.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.vsRight.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsRight.ColumnInfo = resources.GetString("vsRight.ColumnInfo")
        Me.vsRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.vsRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vsRight.Location = New System.Drawing.Point(4, 4)
        Me.vsRight.Name = "vsRight"
        Me.vsRight.Rows.Count = 5
        Me.vsRight.Rows.DefaultSize = 18
        Me.vsRight.Size = New System.Drawing.Size(517, 327)
        Me.vsRight.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 335)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(525, 7)
        Me.Splitter2.TabIndex = 16
        Me.Splitter2.TabStop = False
        '
        'pnlAssignBottom
        '
        Me.pnlAssignBottom.Controls.Add(Me.Label15)
        Me.pnlAssignBottom.Controls.Add(Me.optRightApplyAll)
        Me.pnlAssignBottom.Controls.Add(Me.optRightApplySameGroup)
        Me.pnlAssignBottom.Controls.Add(Me.optRightApplySelf)
        Me.pnlAssignBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAssignBottom.Location = New System.Drawing.Point(0, 342)
        Me.pnlAssignBottom.Name = "pnlAssignBottom"
        Me.pnlAssignBottom.Size = New System.Drawing.Size(525, 48)
        Me.pnlAssignBottom.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(3, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "权限使用范围(&R)："
        '
        'optRightApplyAll
        '
        Me.optRightApplyAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optRightApplyAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optRightApplyAll.Location = New System.Drawing.Point(291, 3)
        Me.optRightApplyAll.Name = "optRightApplyAll"
        Me.optRightApplyAll.Size = New System.Drawing.Size(64, 20)
        Me.optRightApplyAll.TabIndex = 13
        Me.optRightApplyAll.Text = "所有"
        Me.optRightApplyAll.UseVisualStyleBackColor = False
        '
        'optRightApplySameGroup
        '
        Me.optRightApplySameGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optRightApplySameGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optRightApplySameGroup.Location = New System.Drawing.Point(211, 3)
        Me.optRightApplySameGroup.Name = "optRightApplySameGroup"
        Me.optRightApplySameGroup.Size = New System.Drawing.Size(64, 20)
        Me.optRightApplySameGroup.TabIndex = 13
        Me.optRightApplySameGroup.Text = "本组"
        Me.optRightApplySameGroup.UseVisualStyleBackColor = False
        '
        'optRightApplySelf
        '
        Me.optRightApplySelf.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.optRightApplySelf.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optRightApplySelf.Location = New System.Drawing.Point(131, 3)
        Me.optRightApplySelf.Name = "optRightApplySelf"
        Me.optRightApplySelf.Size = New System.Drawing.Size(64, 20)
        Me.optRightApplySelf.TabIndex = 13
        Me.optRightApplySelf.Text = "自己"
        Me.optRightApplySelf.UseVisualStyleBackColor = False
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.btnSetAutoCallout)
        Me.UltraTabPageControl2.Controls.Add(Me.chkIsAllowAutoCallout)
        Me.UltraTabPageControl2.Controls.Add(Me.btnRemoveHostRow)
        Me.UltraTabPageControl2.Controls.Add(Me.btnAddHostRow)
        Me.UltraTabPageControl2.Controls.Add(Me.btnInsertHostRow)
        Me.UltraTabPageControl2.Controls.Add(Me.vsHost)
        Me.UltraTabPageControl2.Controls.Add(Me.chkIsLimitLoginHost)
        Me.UltraTabPageControl2.Controls.Add(Me.Label17)
        Me.UltraTabPageControl2.Controls.Add(Me.btnSameTime)
        Me.UltraTabPageControl2.Controls.Add(Me.udtDateBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.chkIsDateLimited)
        Me.UltraTabPageControl2.Controls.Add(Me.Label3)
        Me.UltraTabPageControl2.Controls.Add(Me.udtDateEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.Label4)
        Me.UltraTabPageControl2.Controls.Add(Me.Label5)
        Me.UltraTabPageControl2.Controls.Add(Me.udtMondayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.Label6)
        Me.UltraTabPageControl2.Controls.Add(Me.udtMondayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.chkMonday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkTuesday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkWednesday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkThursday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkFriday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkSaturday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkSunday)
        Me.UltraTabPageControl2.Controls.Add(Me.chkIsTimeLimited)
        Me.UltraTabPageControl2.Controls.Add(Me.udtTuesdayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.Label7)
        Me.UltraTabPageControl2.Controls.Add(Me.udtTuesdayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.Label8)
        Me.UltraTabPageControl2.Controls.Add(Me.udtThursdayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.udtThursdayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.udtWednesdayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.Label9)
        Me.UltraTabPageControl2.Controls.Add(Me.udtWednesdayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.udtFridayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.Label10)
        Me.UltraTabPageControl2.Controls.Add(Me.udtFridayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.udtSaturdayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.udtSaturdayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.Label11)
        Me.UltraTabPageControl2.Controls.Add(Me.udtSundayBegin)
        Me.UltraTabPageControl2.Controls.Add(Me.udtSundayEnd)
        Me.UltraTabPageControl2.Controls.Add(Me.Label12)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(525, 390)
        '
        'btnSetAutoCallout
        '
        Me.btnSetAutoCallout.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSetAutoCallout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetAutoCallout.Font = New System.Drawing.Font("SimSun", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnSetAutoCallout.Location = New System.Drawing.Point(415, 249)
        Me.btnSetAutoCallout.Name = "btnSetAutoCallout"
        Me.btnSetAutoCallout.Size = New System.Drawing.Size(64, 23)
        Me.btnSetAutoCallout.TabIndex = 70
        Me.btnSetAutoCallout.Text = "设置"
        Me.btnSetAutoCallout.UseVisualStyleBackColor = False
        '
        'chkIsAllowAutoCallout
        '
        Me.chkIsAllowAutoCallout.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsAllowAutoCallout.Location = New System.Drawing.Point(323, 248)
        Me.chkIsAllowAutoCallout.Name = "chkIsAllowAutoCallout"
        Me.chkIsAllowAutoCallout.Size = New System.Drawing.Size(104, 21)
        Me.chkIsAllowAutoCallout.TabIndex = 69
        Me.chkIsAllowAutoCallout.Text = "允许自动外呼"
        '
        'btnRemoveHostRow
        '
        Me.btnRemoveHostRow.BackColor = System.Drawing.Color.Silver
        Me.btnRemoveHostRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveHostRow.Image = CType(resources.GetObject("btnRemoveHostRow.Image"), System.Drawing.Image)
        Me.btnRemoveHostRow.Location = New System.Drawing.Point(464, 319)
        Me.btnRemoveHostRow.Name = "btnRemoveHostRow"
        Me.btnRemoveHostRow.Size = New System.Drawing.Size(24, 24)
        Me.btnRemoveHostRow.TabIndex = 31
        Me.btnRemoveHostRow.UseVisualStyleBackColor = False
        '
        'btnAddHostRow
        '
        Me.btnAddHostRow.BackColor = System.Drawing.Color.Silver
        Me.btnAddHostRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddHostRow.Image = CType(resources.GetObject("btnAddHostRow.Image"), System.Drawing.Image)
        Me.btnAddHostRow.Location = New System.Drawing.Point(464, 274)
        Me.btnAddHostRow.Name = "btnAddHostRow"
        Me.btnAddHostRow.Size = New System.Drawing.Size(24, 24)
        Me.btnAddHostRow.TabIndex = 29
        Me.btnAddHostRow.UseVisualStyleBackColor = False
        '
        'btnInsertHostRow
        '
        Me.btnInsertHostRow.BackColor = System.Drawing.Color.Silver
        Me.btnInsertHostRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInsertHostRow.Image = CType(resources.GetObject("btnInsertHostRow.Image"), System.Drawing.Image)
        Me.btnInsertHostRow.Location = New System.Drawing.Point(464, 297)
        Me.btnInsertHostRow.Name = "btnInsertHostRow"
        Me.btnInsertHostRow.Size = New System.Drawing.Size(24, 24)
        Me.btnInsertHostRow.TabIndex = 30
        Me.btnInsertHostRow.UseVisualStyleBackColor = False
        '
        'vsHost
        '
        Me.vsHost.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsHost.ColumnInfo = resources.GetString("vsHost.ColumnInfo")
        Me.vsHost.ExtendLastCol = True
        Me.vsHost.Location = New System.Drawing.Point(128, 274)
        Me.vsHost.Name = "vsHost"
        Me.vsHost.Rows.Count = 2
        Me.vsHost.Rows.DefaultSize = 18
        Me.vsHost.Rows.MinSize = 20
        Me.vsHost.Size = New System.Drawing.Size(330, 109)
        Me.vsHost.TabIndex = 26
        Me.vsHost.Text = "C1FlexGrid1"
        '
        'chkIsLimitLoginHost
        '
        Me.chkIsLimitLoginHost.Checked = True
        Me.chkIsLimitLoginHost.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIsLimitLoginHost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsLimitLoginHost.Location = New System.Drawing.Point(128, 248)
        Me.chkIsLimitLoginHost.Name = "chkIsLimitLoginHost"
        Me.chkIsLimitLoginHost.Size = New System.Drawing.Size(72, 24)
        Me.chkIsLimitLoginHost.TabIndex = 10
        Me.chkIsLimitLoginHost.Text = "无限制"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 254)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(128, 16)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "登录工作站控制(H)："
        '
        'btnSameTime
        '
        Me.btnSameTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSameTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSameTime.Location = New System.Drawing.Point(216, 40)
        Me.btnSameTime.Name = "btnSameTime"
        Me.btnSameTime.Size = New System.Drawing.Size(120, 24)
        Me.btnSameTime.TabIndex = 8
        Me.btnSameTime.Text = "每天相同时间"
        Me.ToolTip1.SetToolTip(Me.btnSameTime, "单击此按钮可以设置每个工作日在相同时间内登录")
        Me.btnSameTime.UseVisualStyleBackColor = False
        '
        'udtDateBegin
        '
        Me.udtDateBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtDateBegin.FormatString = "yyyy-MM-dd"
        Me.udtDateBegin.Location = New System.Drawing.Point(216, 8)
        Me.udtDateBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtDateBegin.Name = "udtDateBegin"
        Me.udtDateBegin.Nullable = False
        Me.udtDateBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtDateBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtDateBegin.TabIndex = 3
        Me.udtDateBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'chkIsDateLimited
        '
        Me.chkIsDateLimited.Checked = True
        Me.chkIsDateLimited.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIsDateLimited.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsDateLimited.Location = New System.Drawing.Point(128, 8)
        Me.chkIsDateLimited.Name = "chkIsDateLimited"
        Me.chkIsDateLimited.Size = New System.Drawing.Size(72, 24)
        Me.chkIsDateLimited.TabIndex = 1
        Me.chkIsDateLimited.Text = "无限制"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "登录日期范围(&D)："
        '
        'udtDateEnd
        '
        Me.udtDateEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtDateEnd.FormatString = "yyyy-MM-dd"
        Me.udtDateEnd.Location = New System.Drawing.Point(368, 8)
        Me.udtDateEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtDateEnd.Name = "udtDateEnd"
        Me.udtDateEnd.Nullable = False
        Me.udtDateEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtDateEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtDateEnd.TabIndex = 3
        Me.udtDateEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(344, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 24)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "至"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "登录时间范围(T)："
        '
        'udtMondayBegin
        '
        Me.udtMondayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtMondayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtMondayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtMondayBegin.FormatString = "HH:mm:ss"
        Me.udtMondayBegin.Location = New System.Drawing.Point(216, 72)
        Me.udtMondayBegin.MaskInput = "hh:mm:ss"
        Me.udtMondayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtMondayBegin.Name = "udtMondayBegin"
        Me.udtMondayBegin.Nullable = False
        Me.udtMondayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtMondayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtMondayBegin.TabIndex = 3
        Me.udtMondayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtMondayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(344, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 24)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "至"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtMondayEnd
        '
        Me.udtMondayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtMondayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtMondayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtMondayEnd.FormatString = "HH:mm:ss"
        Me.udtMondayEnd.Location = New System.Drawing.Point(368, 72)
        Me.udtMondayEnd.MaskInput = "hh:mm:ss"
        Me.udtMondayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtMondayEnd.Name = "udtMondayEnd"
        Me.udtMondayEnd.Nullable = False
        Me.udtMondayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtMondayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtMondayEnd.TabIndex = 3
        Me.udtMondayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtMondayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'chkMonday
        '
        Me.chkMonday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMonday.Location = New System.Drawing.Point(128, 72)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(72, 19)
        Me.chkMonday.TabIndex = 1
        Me.chkMonday.Text = "星期一"
        '
        'chkTuesday
        '
        Me.chkTuesday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkTuesday.Location = New System.Drawing.Point(128, 96)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(72, 19)
        Me.chkTuesday.TabIndex = 1
        Me.chkTuesday.Text = "星期二"
        '
        'chkWednesday
        '
        Me.chkWednesday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkWednesday.Location = New System.Drawing.Point(128, 120)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(72, 18)
        Me.chkWednesday.TabIndex = 1
        Me.chkWednesday.Text = "星期三"
        '
        'chkThursday
        '
        Me.chkThursday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkThursday.Location = New System.Drawing.Point(128, 144)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(72, 19)
        Me.chkThursday.TabIndex = 1
        Me.chkThursday.Text = "星期四"
        '
        'chkFriday
        '
        Me.chkFriday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFriday.Location = New System.Drawing.Point(128, 168)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(64, 19)
        Me.chkFriday.TabIndex = 1
        Me.chkFriday.Text = "星期五"
        '
        'chkSaturday
        '
        Me.chkSaturday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSaturday.Location = New System.Drawing.Point(128, 192)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(64, 19)
        Me.chkSaturday.TabIndex = 1
        Me.chkSaturday.Text = "星期六"
        '
        'chkSunday
        '
        Me.chkSunday.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSunday.Location = New System.Drawing.Point(128, 216)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(64, 19)
        Me.chkSunday.TabIndex = 1
        Me.chkSunday.Text = "星期日"
        '
        'chkIsTimeLimited
        '
        Me.chkIsTimeLimited.Checked = True
        Me.chkIsTimeLimited.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIsTimeLimited.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsTimeLimited.Location = New System.Drawing.Point(128, 40)
        Me.chkIsTimeLimited.Name = "chkIsTimeLimited"
        Me.chkIsTimeLimited.Size = New System.Drawing.Size(72, 24)
        Me.chkIsTimeLimited.TabIndex = 1
        Me.chkIsTimeLimited.Text = "无限制"
        '
        'udtTuesdayEnd
        '
        Me.udtTuesdayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtTuesdayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtTuesdayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtTuesdayEnd.FormatString = "HH:mm:ss"
        Me.udtTuesdayEnd.Location = New System.Drawing.Point(368, 96)
        Me.udtTuesdayEnd.MaskInput = "hh:mm:ss"
        Me.udtTuesdayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtTuesdayEnd.Name = "udtTuesdayEnd"
        Me.udtTuesdayEnd.Nullable = False
        Me.udtTuesdayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtTuesdayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtTuesdayEnd.TabIndex = 3
        Me.udtTuesdayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtTuesdayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(344, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 24)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "至"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtTuesdayBegin
        '
        Me.udtTuesdayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtTuesdayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtTuesdayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtTuesdayBegin.FormatString = "HH:mm:ss"
        Me.udtTuesdayBegin.Location = New System.Drawing.Point(216, 96)
        Me.udtTuesdayBegin.MaskInput = "hh:mm:ss"
        Me.udtTuesdayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtTuesdayBegin.Name = "udtTuesdayBegin"
        Me.udtTuesdayBegin.Nullable = False
        Me.udtTuesdayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtTuesdayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtTuesdayBegin.TabIndex = 3
        Me.udtTuesdayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtTuesdayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(344, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 24)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "至"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtThursdayEnd
        '
        Me.udtThursdayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtThursdayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtThursdayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtThursdayEnd.FormatString = "HH:mm:ss"
        Me.udtThursdayEnd.Location = New System.Drawing.Point(368, 144)
        Me.udtThursdayEnd.MaskInput = "hh:mm:ss"
        Me.udtThursdayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtThursdayEnd.Name = "udtThursdayEnd"
        Me.udtThursdayEnd.Nullable = False
        Me.udtThursdayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtThursdayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtThursdayEnd.TabIndex = 3
        Me.udtThursdayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtThursdayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'udtThursdayBegin
        '
        Me.udtThursdayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtThursdayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtThursdayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtThursdayBegin.FormatString = "HH:mm:ss"
        Me.udtThursdayBegin.Location = New System.Drawing.Point(216, 144)
        Me.udtThursdayBegin.MaskInput = "hh:mm:ss"
        Me.udtThursdayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtThursdayBegin.Name = "udtThursdayBegin"
        Me.udtThursdayBegin.Nullable = False
        Me.udtThursdayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtThursdayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtThursdayBegin.TabIndex = 3
        Me.udtThursdayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtThursdayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'udtWednesdayEnd
        '
        Me.udtWednesdayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtWednesdayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtWednesdayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtWednesdayEnd.FormatString = "HH:mm:ss"
        Me.udtWednesdayEnd.Location = New System.Drawing.Point(368, 120)
        Me.udtWednesdayEnd.MaskInput = "hh:mm:ss"
        Me.udtWednesdayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtWednesdayEnd.Name = "udtWednesdayEnd"
        Me.udtWednesdayEnd.Nullable = False
        Me.udtWednesdayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtWednesdayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtWednesdayEnd.TabIndex = 3
        Me.udtWednesdayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtWednesdayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(344, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(16, 24)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "至"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtWednesdayBegin
        '
        Me.udtWednesdayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtWednesdayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtWednesdayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtWednesdayBegin.FormatString = "HH:mm:ss"
        Me.udtWednesdayBegin.Location = New System.Drawing.Point(216, 120)
        Me.udtWednesdayBegin.MaskInput = "hh:mm:ss"
        Me.udtWednesdayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtWednesdayBegin.Name = "udtWednesdayBegin"
        Me.udtWednesdayBegin.Nullable = False
        Me.udtWednesdayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtWednesdayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtWednesdayBegin.TabIndex = 3
        Me.udtWednesdayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtWednesdayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'udtFridayBegin
        '
        Me.udtFridayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtFridayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtFridayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtFridayBegin.FormatString = "HH:mm:ss"
        Me.udtFridayBegin.Location = New System.Drawing.Point(216, 168)
        Me.udtFridayBegin.MaskInput = "hh:mm:ss"
        Me.udtFridayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtFridayBegin.Name = "udtFridayBegin"
        Me.udtFridayBegin.Nullable = False
        Me.udtFridayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtFridayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtFridayBegin.TabIndex = 3
        Me.udtFridayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtFridayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(344, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 24)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "至"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtFridayEnd
        '
        Me.udtFridayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtFridayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtFridayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtFridayEnd.FormatString = "HH:mm:ss"
        Me.udtFridayEnd.Location = New System.Drawing.Point(368, 168)
        Me.udtFridayEnd.MaskInput = "hh:mm:ss"
        Me.udtFridayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtFridayEnd.Name = "udtFridayEnd"
        Me.udtFridayEnd.Nullable = False
        Me.udtFridayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtFridayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtFridayEnd.TabIndex = 3
        Me.udtFridayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtFridayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'udtSaturdayBegin
        '
        Me.udtSaturdayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtSaturdayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtSaturdayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtSaturdayBegin.FormatString = "HH:mm:ss"
        Me.udtSaturdayBegin.Location = New System.Drawing.Point(216, 192)
        Me.udtSaturdayBegin.MaskInput = "hh:mm:ss"
        Me.udtSaturdayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtSaturdayBegin.Name = "udtSaturdayBegin"
        Me.udtSaturdayBegin.Nullable = False
        Me.udtSaturdayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtSaturdayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtSaturdayBegin.TabIndex = 3
        Me.udtSaturdayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtSaturdayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'udtSaturdayEnd
        '
        Me.udtSaturdayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtSaturdayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtSaturdayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtSaturdayEnd.FormatString = "HH:mm:ss"
        Me.udtSaturdayEnd.Location = New System.Drawing.Point(368, 192)
        Me.udtSaturdayEnd.MaskInput = "hh:mm:ss"
        Me.udtSaturdayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtSaturdayEnd.Name = "udtSaturdayEnd"
        Me.udtSaturdayEnd.Nullable = False
        Me.udtSaturdayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtSaturdayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtSaturdayEnd.TabIndex = 3
        Me.udtSaturdayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtSaturdayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(344, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 24)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "至"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'udtSundayBegin
        '
        Me.udtSundayBegin.DateTime = New Date(2004, 5, 26, 12, 30, 0, 0)
        Me.udtSundayBegin.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtSundayBegin.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtSundayBegin.FormatString = "HH:mm:ss"
        Me.udtSundayBegin.Location = New System.Drawing.Point(216, 216)
        Me.udtSundayBegin.MaskInput = "hh:mm:ss"
        Me.udtSundayBegin.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtSundayBegin.Name = "udtSundayBegin"
        Me.udtSundayBegin.Nullable = False
        Me.udtSundayBegin.Size = New System.Drawing.Size(120, 19)
        Me.udtSundayBegin.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtSundayBegin.TabIndex = 3
        Me.udtSundayBegin.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtSundayBegin.Value = New Date(2004, 5, 26, 12, 30, 0, 0)
        '
        'udtSundayEnd
        '
        Me.udtSundayEnd.DateTime = New Date(2004, 5, 26, 13, 0, 0, 0)
        Me.udtSundayEnd.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.udtSundayEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.udtSundayEnd.FormatString = "HH:mm:ss"
        Me.udtSundayEnd.Location = New System.Drawing.Point(368, 216)
        Me.udtSundayEnd.MaskInput = "hh:mm:ss"
        Me.udtSundayEnd.MinDate = New Date(1950, 1, 1, 0, 0, 0, 0)
        Me.udtSundayEnd.Name = "udtSundayEnd"
        Me.udtSundayEnd.Nullable = False
        Me.udtSundayEnd.Size = New System.Drawing.Size(120, 19)
        Me.udtSundayEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.udtSundayEnd.TabIndex = 3
        Me.udtSundayEnd.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.udtSundayEnd.Value = New Date(2004, 5, 26, 13, 0, 0, 0)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(344, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 24)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "至"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsOrganize)
        Me.UltraTabPageControl3.Controls.Add(Me.btnPaste)
        Me.UltraTabPageControl3.Controls.Add(Me.txtEvaluateEmpID)
        Me.UltraTabPageControl3.Controls.Add(Me.btnLookupEvaluateEmp)
        Me.UltraTabPageControl3.Controls.Add(Me.lblEvaluateEmpName)
        Me.UltraTabPageControl3.Controls.Add(Me.Label19)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsRelativeEvaluateEmp)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsEditBadDebtsReceipt)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsEditBankReceipt)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsEditCashReceipt)
        Me.UltraTabPageControl3.Controls.Add(Me.Label14)
        Me.UltraTabPageControl3.Controls.Add(Me.txtEmpID)
        Me.UltraTabPageControl3.Controls.Add(Me.btnLookupEmp)
        Me.UltraTabPageControl3.Controls.Add(Me.lblEmpName)
        Me.UltraTabPageControl3.Controls.Add(Me.Label13)
        Me.UltraTabPageControl3.Controls.Add(Me.btnRemoveRow)
        Me.UltraTabPageControl3.Controls.Add(Me.btnAddRow)
        Me.UltraTabPageControl3.Controls.Add(Me.btnInsertRow)
        Me.UltraTabPageControl3.Controls.Add(Me.vsEmp)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsDocSales)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsRelativeToEmp)
        Me.UltraTabPageControl3.Controls.Add(Me.Label16)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsTelSales)
        Me.UltraTabPageControl3.Controls.Add(Me.chkIsSales)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(525, 390)
        '
        'chkIsOrganize
        '
        Me.chkIsOrganize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsOrganize.Location = New System.Drawing.Point(377, 237)
        Me.chkIsOrganize.Name = "chkIsOrganize"
        Me.chkIsOrganize.Size = New System.Drawing.Size(72, 21)
        Me.chkIsOrganize.TabIndex = 61
        Me.chkIsOrganize.Text = "架构图"
        '
        'btnPaste
        '
        Me.btnPaste.BackColor = System.Drawing.Color.Silver
        Me.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.Location = New System.Drawing.Point(454, 201)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(24, 24)
        Me.btnPaste.TabIndex = 60
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'txtEvaluateEmpID
        '
        Me.txtEvaluateEmpID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtEvaluateEmpID.Location = New System.Drawing.Point(233, 351)
        Me.txtEvaluateEmpID.Name = "txtEvaluateEmpID"
        Me.txtEvaluateEmpID.Size = New System.Drawing.Size(72, 21)
        Me.txtEvaluateEmpID.TabIndex = 57
        '
        'btnLookupEvaluateEmp
        '
        Me.btnLookupEvaluateEmp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLookupEvaluateEmp.Image = CType(resources.GetObject("btnLookupEvaluateEmp.Image"), System.Drawing.Image)
        Me.btnLookupEvaluateEmp.Location = New System.Drawing.Point(305, 351)
        Me.btnLookupEvaluateEmp.Name = "btnLookupEvaluateEmp"
        Me.btnLookupEvaluateEmp.Size = New System.Drawing.Size(21, 21)
        Me.btnLookupEvaluateEmp.TabIndex = 58
        Me.btnLookupEvaluateEmp.TabStop = False
        '
        'lblEvaluateEmpName
        '
        Me.lblEvaluateEmpName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEvaluateEmpName.Location = New System.Drawing.Point(329, 351)
        Me.lblEvaluateEmpName.Name = "lblEvaluateEmpName"
        Me.lblEvaluateEmpName.Size = New System.Drawing.Size(56, 21)
        Me.lblEvaluateEmpName.TabIndex = 59
        Me.lblEvaluateEmpName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(114, 350)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(113, 21)
        Me.Label19.TabIndex = 56
        Me.Label19.Text = "参评职员："
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkIsRelativeEvaluateEmp
        '
        Me.chkIsRelativeEvaluateEmp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsRelativeEvaluateEmp.Location = New System.Drawing.Point(3, 351)
        Me.chkIsRelativeEvaluateEmp.Name = "chkIsRelativeEvaluateEmp"
        Me.chkIsRelativeEvaluateEmp.Size = New System.Drawing.Size(104, 21)
        Me.chkIsRelativeEvaluateEmp.TabIndex = 55
        Me.chkIsRelativeEvaluateEmp.Text = "参与职员评估"
        '
        'chkIsEditBadDebtsReceipt
        '
        Me.chkIsEditBadDebtsReceipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsEditBadDebtsReceipt.Location = New System.Drawing.Point(116, 318)
        Me.chkIsEditBadDebtsReceipt.Name = "chkIsEditBadDebtsReceipt"
        Me.chkIsEditBadDebtsReceipt.Size = New System.Drawing.Size(167, 21)
        Me.chkIsEditBadDebtsReceipt.TabIndex = 54
        Me.chkIsEditBadDebtsReceipt.Text = "允许录入坏帐收款单"
        '
        'chkIsEditBankReceipt
        '
        Me.chkIsEditBankReceipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsEditBankReceipt.Location = New System.Drawing.Point(116, 291)
        Me.chkIsEditBankReceipt.Name = "chkIsEditBankReceipt"
        Me.chkIsEditBankReceipt.Size = New System.Drawing.Size(167, 21)
        Me.chkIsEditBankReceipt.TabIndex = 54
        Me.chkIsEditBankReceipt.Text = "允许录入银行托收收款单"
        '
        'chkIsEditCashReceipt
        '
        Me.chkIsEditCashReceipt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsEditCashReceipt.Location = New System.Drawing.Point(116, 264)
        Me.chkIsEditCashReceipt.Name = "chkIsEditCashReceipt"
        Me.chkIsEditCashReceipt.Size = New System.Drawing.Size(167, 21)
        Me.chkIsEditCashReceipt.TabIndex = 54
        Me.chkIsEditCashReceipt.Text = "允许录入现金收款单"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(114, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(138, 21)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "其他关联职员："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmpID
        '
        Me.txtEmpID.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtEmpID.Location = New System.Drawing.Point(233, 8)
        Me.txtEmpID.Name = "txtEmpID"
        Me.txtEmpID.Size = New System.Drawing.Size(72, 21)
        Me.txtEmpID.TabIndex = 50
        '
        'btnLookupEmp
        '
        Me.btnLookupEmp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLookupEmp.Image = CType(resources.GetObject("btnLookupEmp.Image"), System.Drawing.Image)
        Me.btnLookupEmp.Location = New System.Drawing.Point(305, 8)
        Me.btnLookupEmp.Name = "btnLookupEmp"
        Me.btnLookupEmp.Size = New System.Drawing.Size(21, 21)
        Me.btnLookupEmp.TabIndex = 51
        Me.btnLookupEmp.TabStop = False
        '
        'lblEmpName
        '
        Me.lblEmpName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEmpName.Location = New System.Drawing.Point(329, 8)
        Me.lblEmpName.Name = "lblEmpName"
        Me.lblEmpName.Size = New System.Drawing.Size(56, 21)
        Me.lblEmpName.TabIndex = 52
        Me.lblEmpName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(114, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(113, 21)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "默认职员："
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.BackColor = System.Drawing.Color.Silver
        Me.btnRemoveRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveRow.Image = CType(resources.GetObject("btnRemoveRow.Image"), System.Drawing.Image)
        Me.btnRemoveRow.Location = New System.Drawing.Point(454, 112)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(24, 24)
        Me.btnRemoveRow.TabIndex = 28
        Me.btnRemoveRow.UseVisualStyleBackColor = False
        '
        'btnAddRow
        '
        Me.btnAddRow.BackColor = System.Drawing.Color.Silver
        Me.btnAddRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddRow.Image = CType(resources.GetObject("btnAddRow.Image"), System.Drawing.Image)
        Me.btnAddRow.Location = New System.Drawing.Point(454, 67)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(24, 24)
        Me.btnAddRow.TabIndex = 26
        Me.btnAddRow.UseVisualStyleBackColor = False
        '
        'btnInsertRow
        '
        Me.btnInsertRow.BackColor = System.Drawing.Color.Silver
        Me.btnInsertRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInsertRow.Image = CType(resources.GetObject("btnInsertRow.Image"), System.Drawing.Image)
        Me.btnInsertRow.Location = New System.Drawing.Point(454, 90)
        Me.btnInsertRow.Name = "btnInsertRow"
        Me.btnInsertRow.Size = New System.Drawing.Size(24, 24)
        Me.btnInsertRow.TabIndex = 27
        Me.btnInsertRow.UseVisualStyleBackColor = False
        '
        'vsEmp
        '
        Me.vsEmp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsEmp.ColumnInfo = resources.GetString("vsEmp.ColumnInfo")
        Me.vsEmp.Location = New System.Drawing.Point(116, 67)
        Me.vsEmp.Name = "vsEmp"
        Me.vsEmp.Rows.Count = 2
        Me.vsEmp.Rows.DefaultSize = 18
        Me.vsEmp.Rows.MinSize = 20
        Me.vsEmp.Size = New System.Drawing.Size(332, 158)
        Me.vsEmp.TabIndex = 25
        Me.vsEmp.Text = "C1FlexGrid1"
        '
        'chkIsDocSales
        '
        Me.chkIsDocSales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsDocSales.Location = New System.Drawing.Point(207, 237)
        Me.chkIsDocSales.Name = "chkIsDocSales"
        Me.chkIsDocSales.Size = New System.Drawing.Size(72, 21)
        Me.chkIsDocSales.TabIndex = 24
        Me.chkIsDocSales.Text = "跟单员"
        '
        'chkIsRelativeToEmp
        '
        Me.chkIsRelativeToEmp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsRelativeToEmp.Location = New System.Drawing.Point(3, 8)
        Me.chkIsRelativeToEmp.Name = "chkIsRelativeToEmp"
        Me.chkIsRelativeToEmp.Size = New System.Drawing.Size(104, 21)
        Me.chkIsRelativeToEmp.TabIndex = 16
        Me.chkIsRelativeToEmp.Text = "关联职员资料"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(1, 237)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 21)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "用户分类(&A)："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkIsTelSales
        '
        Me.chkIsTelSales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsTelSales.Location = New System.Drawing.Point(116, 237)
        Me.chkIsTelSales.Name = "chkIsTelSales"
        Me.chkIsTelSales.Size = New System.Drawing.Size(72, 21)
        Me.chkIsTelSales.TabIndex = 23
        Me.chkIsTelSales.Text = "约恰员"
        '
        'chkIsSales
        '
        Me.chkIsSales.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsSales.Location = New System.Drawing.Point(299, 237)
        Me.chkIsSales.Name = "chkIsSales"
        Me.chkIsSales.Size = New System.Drawing.Size(72, 21)
        Me.chkIsSales.TabIndex = 22
        Me.chkIsSales.Text = "业务员"
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.btnSARemoveRow)
        Me.UltraTabPageControl4.Controls.Add(Me.btnSAAddRow)
        Me.UltraTabPageControl4.Controls.Add(Me.btnSAInsertRow)
        Me.UltraTabPageControl4.Controls.Add(Me.vsSaleArea)
        Me.UltraTabPageControl4.Controls.Add(Me.chkIsRelativeToSaleArea)
        Me.UltraTabPageControl4.Controls.Add(Me.btnCRemoveRow)
        Me.UltraTabPageControl4.Controls.Add(Me.btnCAddRow)
        Me.UltraTabPageControl4.Controls.Add(Me.btnCInsertRow)
        Me.UltraTabPageControl4.Controls.Add(Me.vsCity)
        Me.UltraTabPageControl4.Controls.Add(Me.chkIsRelativeToCity)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(525, 390)
        '
        'btnSARemoveRow
        '
        Me.btnSARemoveRow.BackColor = System.Drawing.Color.Silver
        Me.btnSARemoveRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSARemoveRow.Image = CType(resources.GetObject("btnSARemoveRow.Image"), System.Drawing.Image)
        Me.btnSARemoveRow.Location = New System.Drawing.Point(482, 77)
        Me.btnSARemoveRow.Name = "btnSARemoveRow"
        Me.btnSARemoveRow.Size = New System.Drawing.Size(24, 24)
        Me.btnSARemoveRow.TabIndex = 70
        Me.btnSARemoveRow.UseVisualStyleBackColor = False
        '
        'btnSAAddRow
        '
        Me.btnSAAddRow.BackColor = System.Drawing.Color.Silver
        Me.btnSAAddRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSAAddRow.Image = CType(resources.GetObject("btnSAAddRow.Image"), System.Drawing.Image)
        Me.btnSAAddRow.Location = New System.Drawing.Point(482, 32)
        Me.btnSAAddRow.Name = "btnSAAddRow"
        Me.btnSAAddRow.Size = New System.Drawing.Size(24, 24)
        Me.btnSAAddRow.TabIndex = 68
        Me.btnSAAddRow.UseVisualStyleBackColor = False
        '
        'btnSAInsertRow
        '
        Me.btnSAInsertRow.BackColor = System.Drawing.Color.Silver
        Me.btnSAInsertRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSAInsertRow.Image = CType(resources.GetObject("btnSAInsertRow.Image"), System.Drawing.Image)
        Me.btnSAInsertRow.Location = New System.Drawing.Point(482, 55)
        Me.btnSAInsertRow.Name = "btnSAInsertRow"
        Me.btnSAInsertRow.Size = New System.Drawing.Size(24, 24)
        Me.btnSAInsertRow.TabIndex = 69
        Me.btnSAInsertRow.UseVisualStyleBackColor = False
        '
        'vsSaleArea
        '
        Me.vsSaleArea.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsSaleArea.CellButtonImage = CType(resources.GetObject("vsSaleArea.CellButtonImage"), System.Drawing.Image)
        Me.vsSaleArea.ColumnInfo = resources.GetString("vsSaleArea.ColumnInfo")
        Me.vsSaleArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.vsSaleArea.Location = New System.Drawing.Point(243, 32)
        Me.vsSaleArea.Name = "vsSaleArea"
        Me.vsSaleArea.Rows.Count = 2
        Me.vsSaleArea.Rows.DefaultSize = 18
        Me.vsSaleArea.Rows.MinSize = 20
        Me.vsSaleArea.Size = New System.Drawing.Size(233, 158)
        Me.vsSaleArea.TabIndex = 67
        Me.vsSaleArea.Text = "C1FlexGrid1"
        '
        'chkIsRelativeToSaleArea
        '
        Me.chkIsRelativeToSaleArea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsRelativeToSaleArea.Location = New System.Drawing.Point(243, 5)
        Me.chkIsRelativeToSaleArea.Name = "chkIsRelativeToSaleArea"
        Me.chkIsRelativeToSaleArea.Size = New System.Drawing.Size(104, 21)
        Me.chkIsRelativeToSaleArea.TabIndex = 66
        Me.chkIsRelativeToSaleArea.Text = "关联区域"
        '
        'btnCRemoveRow
        '
        Me.btnCRemoveRow.BackColor = System.Drawing.Color.Silver
        Me.btnCRemoveRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCRemoveRow.Image = CType(resources.GetObject("btnCRemoveRow.Image"), System.Drawing.Image)
        Me.btnCRemoveRow.Location = New System.Drawing.Point(172, 77)
        Me.btnCRemoveRow.Name = "btnCRemoveRow"
        Me.btnCRemoveRow.Size = New System.Drawing.Size(24, 24)
        Me.btnCRemoveRow.TabIndex = 65
        Me.btnCRemoveRow.UseVisualStyleBackColor = False
        '
        'btnCAddRow
        '
        Me.btnCAddRow.BackColor = System.Drawing.Color.Silver
        Me.btnCAddRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCAddRow.Image = CType(resources.GetObject("btnCAddRow.Image"), System.Drawing.Image)
        Me.btnCAddRow.Location = New System.Drawing.Point(172, 32)
        Me.btnCAddRow.Name = "btnCAddRow"
        Me.btnCAddRow.Size = New System.Drawing.Size(24, 24)
        Me.btnCAddRow.TabIndex = 63
        Me.btnCAddRow.UseVisualStyleBackColor = False
        '
        'btnCInsertRow
        '
        Me.btnCInsertRow.BackColor = System.Drawing.Color.Silver
        Me.btnCInsertRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCInsertRow.Image = CType(resources.GetObject("btnCInsertRow.Image"), System.Drawing.Image)
        Me.btnCInsertRow.Location = New System.Drawing.Point(172, 55)
        Me.btnCInsertRow.Name = "btnCInsertRow"
        Me.btnCInsertRow.Size = New System.Drawing.Size(24, 24)
        Me.btnCInsertRow.TabIndex = 64
        Me.btnCInsertRow.UseVisualStyleBackColor = False
        '
        'vsCity
        '
        Me.vsCity.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsCity.CellButtonImage = CType(resources.GetObject("vsCity.CellButtonImage"), System.Drawing.Image)
        Me.vsCity.ColumnInfo = resources.GetString("vsCity.ColumnInfo")
        Me.vsCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.vsCity.Location = New System.Drawing.Point(3, 31)
        Me.vsCity.Name = "vsCity"
        Me.vsCity.Rows.Count = 2
        Me.vsCity.Rows.DefaultSize = 18
        Me.vsCity.Rows.MinSize = 20
        Me.vsCity.Size = New System.Drawing.Size(163, 158)
        Me.vsCity.TabIndex = 62
        Me.vsCity.Text = "C1FlexGrid1"
        '
        'chkIsRelativeToCity
        '
        Me.chkIsRelativeToCity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsRelativeToCity.Location = New System.Drawing.Point(3, 4)
        Me.chkIsRelativeToCity.Name = "chkIsRelativeToCity"
        Me.chkIsRelativeToCity.Size = New System.Drawing.Size(104, 21)
        Me.chkIsRelativeToCity.TabIndex = 61
        Me.chkIsRelativeToCity.Text = "关联城市"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "用户组(&G)："
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "用户(&U)："
        '
        'ucmbUserGroup
        '
        Me.ucmbUserGroup.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.ucmbUserGroup.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbUserGroup.Location = New System.Drawing.Point(72, 8)
        Me.ucmbUserGroup.Name = "ucmbUserGroup"
        Me.ucmbUserGroup.Size = New System.Drawing.Size(88, 21)
        Me.ucmbUserGroup.TabIndex = 1
        '
        'ucmbUser
        '
        Me.ucmbUser.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.ucmbUser.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbUser.Location = New System.Drawing.Point(72, 40)
        Me.ucmbUser.Name = "ucmbUser"
        Me.ucmbUser.Size = New System.Drawing.Size(88, 21)
        Me.ucmbUser.TabIndex = 3
        '
        'utvDept
        '
        Me.utvDept.Location = New System.Drawing.Point(8, 72)
        Me.utvDept.Name = "utvDept"
        Me.utvDept.Size = New System.Drawing.Size(152, 296)
        Me.utvDept.TabIndex = 4
        Me.utvDept.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.ucmbUserGroup)
        Me.pnlLeft.Controls.Add(Me.utvDept)
        Me.pnlLeft.Controls.Add(Me.Label1)
        Me.pnlLeft.Controls.Add(Me.ucmbUser)
        Me.pnlLeft.Controls.Add(Me.Label2)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 46)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(168, 427)
        Me.pnlLeft.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(168, 46)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 427)
        Me.Splitter1.TabIndex = 4
        Me.Splitter1.TabStop = False
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlUserRight)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(172, 46)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(543, 427)
        Me.pnlRight.TabIndex = 1
        '
        'pnlUserRight
        '
        Me.pnlUserRight.Controls.Add(Me.uTabMain)
        Me.pnlUserRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUserRight.Location = New System.Drawing.Point(0, 0)
        Me.pnlUserRight.Name = "pnlUserRight"
        Me.pnlUserRight.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlUserRight.Size = New System.Drawing.Size(543, 427)
        Me.pnlUserRight.TabIndex = 14
        '
        'uTabMain
        '
        Me.uTabMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.uTabMain.Controls.Add(Me.UltraTabPageControl1)
        Me.uTabMain.Controls.Add(Me.UltraTabPageControl2)
        Me.uTabMain.Controls.Add(Me.UltraTabPageControl3)
        Me.uTabMain.Controls.Add(Me.UltraTabPageControl4)
        Me.uTabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uTabMain.Location = New System.Drawing.Point(4, 4)
        Me.uTabMain.Name = "uTabMain"
        Me.uTabMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.uTabMain.Size = New System.Drawing.Size(535, 419)
        Me.uTabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2003
        Me.uTabMain.TabIndex = 12
        Me.uTabMain.TabPageMargins.Bottom = 4
        Me.uTabMain.TabPageMargins.Left = 4
        Me.uTabMain.TabPageMargins.Right = 4
        Me.uTabMain.TabPageMargins.Top = 4
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Tab1.HotTrackAppearance = Appearance1
        Tab1.Key = "UserRight"
        Tab1.TabPage = Me.UltraTabPageControl1
        Tab1.Text = "权限设置"
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Tab2.HotTrackAppearance = Appearance2
        Tab2.Key = "UserLogin"
        Tab2.TabPage = Me.UltraTabPageControl2
        Tab2.Text = "用户登录控制"
        Tab3.TabPage = Me.UltraTabPageControl3
        Tab3.Text = "关联职员设置"
        Tab4.TabPage = Me.UltraTabPageControl4
        Tab4.Text = "城市及区域权限"
        Me.uTabMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {Tab1, Tab2, Tab3, Tab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(525, 390)
        '
        'uMenu
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance3.BackColor2 = System.Drawing.Color.White
        Appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal
        Me.uMenu.Appearance = Appearance3
        Me.uMenu.DesignerFlags = 1
        Me.uMenu.DockWithinContainer = Me
        Me.uMenu.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.uMenu.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uMenu.ShowFullMenusDelay = 500
        Me.uMenu.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.WindowsXP
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3})
        UltraToolbar1.Text = "菜单"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        LabelTool1.InstanceProps.Width = 132
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, LabelTool1, ButtonTool6})
        UltraToolbar2.Text = "工具条"
        Me.uMenu.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2})
        Appearance4.Image = resources.GetObject("Appearance4.Image")
        ButtonTool7.SharedProps.AppearancesSmall.Appearance = Appearance4
        ButtonTool7.SharedProps.Caption = "关闭(&C)"
        ButtonTool7.SharedProps.Category = "mnuFile"
        ButtonTool7.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool7.SharedProps.Shortcut = System.Windows.Forms.Shortcut.AltF4
        ButtonTool7.SharedProps.ToolTipText = "关闭"
        ButtonTool8.SharedProps.Caption = "全选(&A)"
        ButtonTool8.SharedProps.Category = "mnuEdit"
        ButtonTool8.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool8.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        ButtonTool8.SharedProps.ToolTipText = "全选(Ctrl+A)"
        Appearance5.Image = resources.GetObject("Appearance5.Image")
        ButtonTool9.SharedProps.AppearancesSmall.Appearance = Appearance5
        ButtonTool9.SharedProps.Caption = "刷新(&R)"
        ButtonTool9.SharedProps.Category = "mnuView"
        ButtonTool9.SharedProps.ToolTipText = "刷新"
        ButtonTool10.SharedProps.Caption = "目录(&C)"
        ButtonTool10.SharedProps.Category = "mnuHelp"
        ButtonTool10.SharedProps.ToolTipText = "目录"
        ButtonTool11.SharedProps.Caption = "索引(&I)"
        ButtonTool11.SharedProps.Category = "mnuHelp"
        ButtonTool11.SharedProps.ToolTipText = "索引"
        ButtonTool12.SharedProps.Caption = "关于(&A)..."
        ButtonTool12.SharedProps.Category = "mnuHelp"
        ButtonTool12.SharedProps.ToolTipText = "关于"
        PopupMenuTool4.SharedProps.Caption = "文件(&F)"
        PopupMenuTool4.SharedProps.Category = "mnuMain"
        ButtonTool13.InstanceProps.IsFirstInGroup = True
        ButtonTool14.InstanceProps.IsFirstInGroup = True
        PopupMenuTool4.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool13, ButtonTool14})
        PopupMenuTool5.SharedProps.Caption = "编辑(&E)"
        PopupMenuTool5.SharedProps.Category = "mnuMain"
        ButtonTool15.InstanceProps.IsFirstInGroup = True
        ButtonTool17.InstanceProps.IsFirstInGroup = True
        ButtonTool19.InstanceProps.IsFirstInGroup = True
        PopupMenuTool5.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19})
        PopupMenuTool6.SharedProps.Caption = "帮助(&H)"
        PopupMenuTool6.SharedProps.Category = "mnuMain"
        ButtonTool22.InstanceProps.IsFirstInGroup = True
        PopupMenuTool6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool20, ButtonTool21, ButtonTool22})
        LabelTool2.SharedProps.Spring = True
        ButtonTool23.SharedProps.Caption = "全不选(&U)"
        ButtonTool23.SharedProps.Category = "mnuEdit"
        ButtonTool23.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool23.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        ButtonTool23.SharedProps.ToolTipText = "全不选(Ctrl+U)"
        Appearance6.Image = resources.GetObject("Appearance6.Image")
        ButtonTool24.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool24.SharedProps.Caption = "复制权限(&C)"
        ButtonTool24.SharedProps.Category = "mnuEdit"
        ButtonTool24.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool24.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        ButtonTool24.SharedProps.ToolTipText = "复制权限(Ctrl + C)"
        Appearance7.Image = resources.GetObject("Appearance7.Image")
        ButtonTool25.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool25.SharedProps.Caption = "粘贴权限(&P)"
        ButtonTool25.SharedProps.Category = "mnuEdit"
        ButtonTool25.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool25.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        ButtonTool25.SharedProps.ToolTipText = "粘贴权限(Ctrl + P)"
        Appearance8.Image = resources.GetObject("Appearance8.Image")
        ButtonTool26.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool26.SharedProps.Caption = "授权(&R)"
        ButtonTool26.SharedProps.Category = "mnuEdit"
        ButtonTool26.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ButtonTool26.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        ButtonTool26.SharedProps.ToolTipText = "授权(Ctrl + S)"
        Me.uMenu.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool7, ButtonTool8, ButtonTool9, ButtonTool10, ButtonTool11, ButtonTool12, PopupMenuTool4, PopupMenuTool5, PopupMenuTool6, LabelTool2, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26})
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Top
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Name = "_frmRecordListForm_Toolbars_Dock_Area_Top"
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(715, 46)
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Bottom
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 473)
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Name = "_frmRecordListForm_Toolbars_Dock_Area_Bottom"
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(715, 0)
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Left
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 46)
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Name = "_frmRecordListForm_Toolbars_Dock_Area_Left"
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 427)
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Right
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(715, 46)
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Name = "_frmRecordListForm_Toolbars_Dock_Area_Right"
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 427)
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.uMenu
        '
        'frmUserRight
        '
        Me.ClientSize = New System.Drawing.Size(715, 473)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Bottom)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserRight"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "用户权限"
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.pnlAssignTop.ResumeLayout(False)
        CType(Me.vsRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAssignBottom.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.vsHost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtDateBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtMondayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtMondayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtTuesdayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtTuesdayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtThursdayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtThursdayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtWednesdayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtWednesdayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtFridayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtFridayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtSaturdayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtSaturdayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtSundayBegin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udtSundayEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        CType(Me.txtEvaluateEmpID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmpID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vsEmp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl4.ResumeLayout(False)
        CType(Me.vsSaleArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vsCity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucmbUserGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ucmbUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.utvDept, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeft.PerformLayout()
        Me.pnlRight.ResumeLayout(False)
        Me.pnlUserRight.ResumeLayout(False)
        CType(Me.uTabMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uTabMain.ResumeLayout(False)
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
