Namespace User
Partial Class frmGuidRecordListForm
    Inherits System.Windows.Forms.Form

    'Windows Form 重写 dispose 以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form 设计器所必需的
    Private components As System.ComponentModel.IContainer

    Public WithEvents utvType As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents uMenu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Public WithEvents vslst As ReportSetup.PSFlexGrid
    Friend WithEvents _frmGuidRecordListForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGuidRecordListForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGuidRecordListForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGuidRecordListForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea

    'NOTE: 以下过程是 Windows Form 设计器所必需的
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim MainMenuToolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim MainFileB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        Dim MainEditB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        Dim MainViewB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainView")
        Dim MainFormatB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFormat")
        Dim MainHelpB As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        Dim ToolbarsToolbar As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Toolbar")
        Dim PrintToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim PrintPreviewToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim PageSetupToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim AddNewToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim ModifyToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim DeleteToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ViewToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim FindToolB As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim FilterToolB As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim SortToolB As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim FormatListToolB As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim Spring1ToolB As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim RefreshToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim Spring2ToolB As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim CloseToolB As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim PrintToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGuidRecordListForm))
        Dim PrintPreviewToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PageSetupToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ExportDataToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportData")
        Dim CloseToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim AddNewToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ModifyToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim DeleteToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ViewToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim SelectAllToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        Dim CopyVSToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyVS")
        Dim FindNextToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FindNext")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FindPreviousToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FindPrevious")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim RefreshToolM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim AutoSizeColWidthM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoSizeColWidth")
        Dim ResetFormatM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetFormat")
        Dim HelpContentM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim HelpIndexM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim HelpAboutM As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim MainFileT As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        Dim PrintT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim PrintPreviewT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim PageSetupT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim FormatListT As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim ExportDataT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportData")
        Dim CloseT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim MainEdit As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        Dim AddNewT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim ModifyT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim DeleteT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ViewT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim SelectAllT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        Dim CopyVST As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyVS")
        Dim MainView As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainView")
        Dim FindT As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim FilterT As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim SortT As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim RefreshT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim MainFormat As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFormat")
        Dim AutoSizeColWidthT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoSizeColWidth")
        Dim ResetFormatT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetFormat")
        Dim MainHelp As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        Dim HelpContentT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        Dim HelpIndexT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        Dim HelpAboutT As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim Spring3 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim FormatList As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FindS As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim FilterS As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim SortS As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.utvType = New Infragistics.Win.UltraWinTree.UltraTree
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.vslst = New ReportSetup.PSFlexGrid(Me.components)
        Me.uMenu = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        CType(Me.utvType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vslst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'utvType
        '
        Me.uMenu.SetContextMenuUltra(Me.utvType, "MainEdit")
        Me.utvType.Dock = System.Windows.Forms.DockStyle.Left
        Me.utvType.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.utvType.FullRowSelect = True
        Me.utvType.HideSelection = False
        Me.utvType.Location = New System.Drawing.Point(0, 74)
        Me.utvType.Name = "utvType"
        Me.utvType.Size = New System.Drawing.Size(168, 347)
        Me.utvType.TabIndex = 1
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(168, 74)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 347)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'vslst
        '
        Me.vslst.AllowEditing = False
        Me.vslst.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.Both
        Me.vslst.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn
        Me.vslst.ColumnInfo = "3,0,0,0,0,75,Columns:"
        Me.uMenu.SetContextMenuUltra(Me.vslst, "MainEdit")
        Me.vslst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vslst.Location = New System.Drawing.Point(172, 74)
        Me.vslst.Name = "vslst"
        Me.vslst.Rows.Count = 5
        Me.vslst.Size = New System.Drawing.Size(516, 347)
        Me.vslst.TabIndex = 0
        '
        'uMenu
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Appearance1.BackColor2 = System.Drawing.Color.White
        Appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.ForwardDiagonal
        Me.uMenu.Appearance = Appearance1
        Me.uMenu.DesignerFlags = 1
        Me.uMenu.DockWithinContainer = Me
        Me.uMenu.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uMenu.ShowFullMenusDelay = 500
        Me.uMenu.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.OfficeXP
        MainMenuToolbar.DockedColumn = 0
        MainMenuToolbar.DockedRow = 0
        MainMenuToolbar.IsMainMenuBar = True
        MainMenuToolbar.Text = "菜单"
        MainMenuToolbar.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {MainFileB, MainEditB, MainViewB, MainFormatB, MainHelpB})
        ToolbarsToolbar.DockedColumn = 0
        ToolbarsToolbar.DockedRow = 1
        ToolbarsToolbar.Text = "工具条"
        PageSetupToolB.InstanceProps.IsFirstInGroup = True
        AddNewToolB.InstanceProps.IsFirstInGroup = True
        ViewToolB.InstanceProps.IsFirstInGroup = True
        FilterToolB.InstanceProps.IsFirstInGroup = True
        SortToolB.InstanceProps.IsFirstInGroup = True
        FormatListToolB.InstanceProps.IsFirstInGroup = True
        Spring1ToolB.InstanceProps.IsFirstInGroup = True
        Spring1ToolB.InstanceProps.Width = 25
        Spring2ToolB.InstanceProps.Width = 25
        ToolbarsToolbar.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PrintToolB, PrintPreviewToolB, PageSetupToolB, AddNewToolB, ModifyToolB, DeleteToolB, ViewToolB, FindToolB, FilterToolB, SortToolB, FormatListToolB, Spring1ToolB, RefreshToolB, Spring2ToolB, CloseToolB})
        Me.uMenu.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {MainMenuToolbar, ToolbarsToolbar})
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        PrintToolM.SharedProps.AppearancesSmall.Appearance = Appearance2
        PrintToolM.SharedProps.Caption = "打印(&P)"
        PrintToolM.SharedProps.Category = "mnuFile"
        PrintToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        PrintPreviewToolM.SharedProps.AppearancesSmall.Appearance = Appearance3
        PrintPreviewToolM.SharedProps.Caption = "打印预览(&V)"
        PrintPreviewToolM.SharedProps.Category = "mnuFile"
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        PageSetupToolM.SharedProps.AppearancesSmall.Appearance = Appearance4
        PageSetupToolM.SharedProps.Caption = "页面设置"
        PageSetupToolM.SharedProps.Category = "mnuFile"
        ExportDataToolM.SharedProps.Caption = "导出数据"
        ExportDataToolM.SharedProps.Category = "mnuFile"
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        CloseToolM.SharedProps.AppearancesSmall.Appearance = Appearance5
        CloseToolM.SharedProps.Caption = "关闭(&C)"
        CloseToolM.SharedProps.Category = "mnuFile"
        CloseToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        AddNewToolM.SharedProps.AppearancesSmall.Appearance = Appearance6
        AddNewToolM.SharedProps.Caption = "新增(&N)"
        AddNewToolM.SharedProps.Category = "mnuEdit"
        AddNewToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        ModifyToolM.SharedProps.AppearancesSmall.Appearance = Appearance7
        ModifyToolM.SharedProps.Caption = "修改(&M)"
        ModifyToolM.SharedProps.Category = "mnuEdit"
        ModifyToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        DeleteToolM.SharedProps.AppearancesSmall.Appearance = Appearance8
        DeleteToolM.SharedProps.Caption = "删除(&D)"
        DeleteToolM.SharedProps.Category = "mnuEdit"
        DeleteToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ViewToolM.SharedProps.AppearancesSmall.Appearance = Appearance9
        ViewToolM.SharedProps.Caption = "查看(&V)"
        ViewToolM.SharedProps.Category = "mnuEdit"
        ViewToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        SelectAllToolM.SharedProps.Caption = "全选(&A)"
        SelectAllToolM.SharedProps.Category = "mnuEdit"
        SelectAllToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        CopyVSToolM.SharedProps.Caption = "复制选择区域(C)"
        CopyVSToolM.SharedProps.Category = "mnuEdit"
        CopyVSToolM.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        FindNextToolM.SharedProps.AppearancesSmall.Appearance = Appearance10
        FindNextToolM.SharedProps.Caption = "查找下一个(&N)"
        FindNextToolM.SharedProps.Category = "mnuView"
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        FindPreviousToolM.SharedProps.AppearancesSmall.Appearance = Appearance11
        FindPreviousToolM.SharedProps.Caption = "查找上一个(&P)"
        FindPreviousToolM.SharedProps.Category = "mnuView"
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        RefreshToolM.SharedProps.AppearancesSmall.Appearance = Appearance12
        RefreshToolM.SharedProps.Caption = "刷新(&R)"
        RefreshToolM.SharedProps.Category = "mnuView"
        AutoSizeColWidthM.SharedProps.Caption = "自动调整列宽(&W)..."
        AutoSizeColWidthM.SharedProps.Category = "mnuFormat"
        ResetFormatM.SharedProps.Caption = "所有格式恢复工厂设置"
        ResetFormatM.SharedProps.Category = "mnuFormat"
        Appearance13.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        HelpContentM.SharedProps.AppearancesSmall.Appearance = Appearance13
        HelpContentM.SharedProps.Caption = "目录(&C)"
        HelpContentM.SharedProps.Category = "mnuHelp"
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        HelpIndexM.SharedProps.AppearancesSmall.Appearance = Appearance14
        HelpIndexM.SharedProps.Caption = "索引(&I)"
        HelpIndexM.SharedProps.Category = "mnuHelp"
        HelpAboutM.SharedProps.Caption = "关于(&A)..."
        HelpAboutM.SharedProps.Category = "mnuHelp"
        MainFileT.SharedProps.Caption = "文件(&F)"
        MainFileT.SharedProps.Category = "mnuMain"
        PageSetupT.InstanceProps.IsFirstInGroup = True
        FormatListT.InstanceProps.IsFirstInGroup = True
        ExportDataT.InstanceProps.IsFirstInGroup = True
        CloseT.InstanceProps.IsFirstInGroup = True
        MainFileT.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PrintT, PrintPreviewT, PageSetupT, FormatListT, ExportDataT, CloseT})
        MainEdit.SharedProps.Caption = "编辑(&E)"
        MainEdit.SharedProps.Category = "mnuMain"
        ViewT.InstanceProps.IsFirstInGroup = True
        SelectAllT.InstanceProps.IsFirstInGroup = True
        MainEdit.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {AddNewT, ModifyT, DeleteT, ViewT, SelectAllT, CopyVST})
        MainView.SharedProps.Caption = "视图(&V)"
        MainView.SharedProps.Category = "mnuMain"
        FilterT.InstanceProps.IsFirstInGroup = True
        SortT.InstanceProps.IsFirstInGroup = True
        RefreshT.InstanceProps.IsFirstInGroup = True
        MainView.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {FindT, FilterT, SortT, RefreshT})
        MainFormat.SharedProps.Caption = "格式(&T)"
        MainFormat.SharedProps.Category = "mnuMain"
        ResetFormatT.InstanceProps.IsFirstInGroup = True
        MainFormat.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {AutoSizeColWidthT, ResetFormatT})
        MainHelp.SharedProps.Caption = "帮助(&H)"
        MainHelp.SharedProps.Category = "mnuMain"
        HelpAboutT.InstanceProps.IsFirstInGroup = True
        MainHelp.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {HelpContentT, HelpIndexT, HelpAboutT})
        Spring3.SharedProps.Spring = True
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        FormatList.SharedProps.AppearancesSmall.Appearance = Appearance15
        FormatList.SharedProps.Caption = "报表格式"
        FormatList.SharedProps.Category = "mnuFile"
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        FindS.SharedProps.AppearancesSmall.Appearance = Appearance16
        FindS.SharedProps.Caption = "查找(&F)"
        FindS.SharedProps.Category = "mnuView"
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        FilterS.SharedProps.AppearancesSmall.Appearance = Appearance17
        FilterS.SharedProps.Caption = "过滤(&L)"
        FilterS.SharedProps.Category = "mnuView"
        Appearance18.Image = CType(resources.GetObject("Appearance18.Image"), Object)
        SortS.SharedProps.AppearancesSmall.Appearance = Appearance18
        SortS.SharedProps.Caption = "排序(&S)"
        SortS.SharedProps.Category = "mnuView"
        Me.uMenu.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PrintToolM, PrintPreviewToolM, PageSetupToolM, ExportDataToolM, CloseToolM, AddNewToolM, ModifyToolM, DeleteToolM, ViewToolM, SelectAllToolM, CopyVSToolM, FindNextToolM, FindPreviousToolM, RefreshToolM, AutoSizeColWidthM, ResetFormatM, HelpContentM, HelpIndexM, HelpAboutM, MainFileT, MainEdit, MainView, MainFormat, MainHelp, Spring3, FormatList, FindS, FilterS, SortS})
        '
        '_frmGuidRecordListForm_Toolbars_Dock_Area_Left
        '
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 74)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.Name = "_frmGuidRecordListForm_Toolbars_Dock_Area_Left"
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 347)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.uMenu
        '
        '_frmGuidRecordListForm_Toolbars_Dock_Area_Right
        '
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(688, 74)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.Name = "_frmGuidRecordListForm_Toolbars_Dock_Area_Right"
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 347)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.uMenu
        '
        '_frmGuidRecordListForm_Toolbars_Dock_Area_Top
        '
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.Name = "_frmGuidRecordListForm_Toolbars_Dock_Area_Top"
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(688, 74)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.uMenu
        '
        '_frmGuidRecordListForm_Toolbars_Dock_Area_Bottom
        '
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 421)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.Name = "_frmGuidRecordListForm_Toolbars_Dock_Area_Bottom"
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(688, 0)
        Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.uMenu
        '
        'frmGuidRecordListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(688, 421)
        Me.Controls.Add(Me.vslst)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.utvType)
        Me.Controls.Add(Me._frmGuidRecordListForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmGuidRecordListForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmGuidRecordListForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmGuidRecordListForm_Toolbars_Dock_Area_Bottom)
        Me.Name = "frmGuidRecordListForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "用户维护"
        CType(Me.utvType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vslst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
