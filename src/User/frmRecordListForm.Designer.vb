Option Strict Off
Option Explicit On
Namespace User
Partial Class frmRecordListForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents utvType As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents uMenu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents vslst As C1.Win.C1FlexGrid.C1FlexGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim OptionSet1 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("否")
        Dim OptionSet2 As Infragistics.Win.UltraWinToolbars.OptionSet = New Infragistics.Win.UltraWinToolbars.OptionSet("是")
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("MainMenu")
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        Dim PopupMenuTool3 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainView")
        Dim PopupMenuTool4 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFormat")
        Dim PopupMenuTool5 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        Dim UltraToolbar2 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("Toolbar")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim PopupControlContainerTool1 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim PopupControlContainerTool2 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim PopupControlContainerTool3 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim PopupControlContainerTool4 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Check")
        Dim LabelTool1 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim LabelTool2 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim UltraToolbar3 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("PageToolbar")
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FirstPage")
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PreviousPage")
        Dim MaskedEditTool1 As Infragistics.Win.UltraWinToolbars.MaskedEditTool = New Infragistics.Win.UltraWinToolbars.MaskedEditTool("PageNumber")
        Dim LabelTool3 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("lblPage1")
        Dim LabelTool4 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("AllPages")
        Dim LabelTool5 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("lblPage2")
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NextPage")
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LastPage")
        Dim MaskedEditTool2 As Infragistics.Win.UltraWinToolbars.MaskedEditTool = New Infragistics.Win.UltraWinToolbars.MaskedEditTool("RowsPerPage")
        Dim ComboBoxTool1 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("IsSplitPage")
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecordListForm))
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportData")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyVS")
        Dim ButtonTool27 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FindNext")
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool28 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FindPrevious")
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool29 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool30 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoSizeColWidth")
        Dim ButtonTool31 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetFormat")
        Dim ButtonTool32 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool33 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool34 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim PopupMenuTool6 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFile")
        Dim ButtonTool35 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim ButtonTool36 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Preview")
        Dim ButtonTool37 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PageSetup")
        Dim PopupControlContainerTool5 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim ButtonTool38 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ExportData")
        Dim ButtonTool39 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Close")
        Dim PopupMenuTool7 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainEdit")
        Dim ButtonTool40 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AddNew")
        Dim ButtonTool41 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Modify")
        Dim ButtonTool42 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool43 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Check")
        Dim ButtonTool44 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("View")
        Dim ButtonTool45 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("SelectAll")
        Dim ButtonTool46 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("CopyVS")
        Dim ButtonTool47 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        Dim PopupMenuTool8 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainView")
        Dim PopupControlContainerTool6 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim PopupControlContainerTool7 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim PopupControlContainerTool8 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim ButtonTool48 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Refresh")
        Dim PopupMenuTool9 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainFormat")
        Dim ButtonTool49 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AutoSizeColWidth")
        Dim ButtonTool50 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("ResetFormat")
        Dim PopupMenuTool10 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("MainHelp")
        Dim ButtonTool51 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Content")
        Dim ButtonTool52 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Index")
        Dim ButtonTool53 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("About")
        Dim LabelTool6 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("Spring")
        Dim PopupControlContainerTool9 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("FormatList")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool10 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Find")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool11 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Filter")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupControlContainerTool12 As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool = New Infragistics.Win.UltraWinToolbars.PopupControlContainerTool("Sort")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool54 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("AssignRight")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool55 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Check")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool56 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("FirstPage")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool57 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("PreviousPage")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool58 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("NextPage")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool59 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("LastPage")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim LabelTool7 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("AllPages")
        Dim LabelTool8 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("lblPage1")
        Dim LabelTool9 As Infragistics.Win.UltraWinToolbars.LabelTool = New Infragistics.Win.UltraWinToolbars.LabelTool("lblPage2")
        Dim MaskedEditTool3 As Infragistics.Win.UltraWinToolbars.MaskedEditTool = New Infragistics.Win.UltraWinToolbars.MaskedEditTool("PageNumber")
        Dim MaskedEditTool4 As Infragistics.Win.UltraWinToolbars.MaskedEditTool = New Infragistics.Win.UltraWinToolbars.MaskedEditTool("RowsPerPage")
        Dim ComboBoxTool2 As Infragistics.Win.UltraWinToolbars.ComboBoxTool = New Infragistics.Win.UltraWinToolbars.ComboBoxTool("IsSplitPage")
        Dim ValueList1 As Infragistics.Win.ValueList = New Infragistics.Win.ValueList(0)
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Me.utvType = New Infragistics.Win.UltraWinTree.UltraTree
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.vslst = New C1.Win.C1FlexGrid.C1FlexGrid
        Me._frmRecordListForm_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.uMenu = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        CType(Me.utvType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vslst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'utvType
        '
        Me.uMenu.SetContextMenuUltra(Me.utvType, "MainEdit")
        Me.utvType.Dock = System.Windows.Forms.DockStyle.Left
        Me.utvType.FullRowSelect = True
        Me.utvType.HideSelection = False
        Me.utvType.Location = New System.Drawing.Point(0, 105)
        Me.utvType.Name = "utvType"
        Me.utvType.Size = New System.Drawing.Size(168, 316)
        Me.utvType.TabIndex = 1
        Me.utvType.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(168, 105)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(4, 316)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'vslst
        '
        Me.vslst.AllowEditing = False
        Me.vslst.ColumnInfo = "10,0,0,0,0,75,Columns:"
        Me.uMenu.SetContextMenuUltra(Me.vslst, "MainEdit")
        Me.vslst.Cursor = System.Windows.Forms.Cursors.Default
        Me.vslst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vslst.Location = New System.Drawing.Point(172, 105)
        Me.vslst.Name = "vslst"
        Me.vslst.Rows.Count = 5
        Me.vslst.Rows.DefaultSize = 18
        Me.vslst.Size = New System.Drawing.Size(516, 316)
        Me.vslst.TabIndex = 6
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Left
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 105)
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Name = "_frmRecordListForm_Toolbars_Dock_Area_Left"
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 316)
        Me._frmRecordListForm_Toolbars_Dock_Area_Left.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Right
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(688, 105)
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Name = "_frmRecordListForm_Toolbars_Dock_Area_Right"
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 316)
        Me._frmRecordListForm_Toolbars_Dock_Area_Right.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Top
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Name = "_frmRecordListForm_Toolbars_Dock_Area_Top"
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(688, 105)
        Me._frmRecordListForm_Toolbars_Dock_Area_Top.ToolbarsManager = Me.uMenu
        '
        '_frmRecordListForm_Toolbars_Dock_Area_Bottom
        '
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 421)
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Name = "_frmRecordListForm_Toolbars_Dock_Area_Bottom"
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(688, 0)
        Me._frmRecordListForm_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.uMenu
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
        Me.uMenu.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.uMenu.ImageTransparentColor = System.Drawing.Color.Silver
        OptionSet1.AllowAllUp = False
        OptionSet2.AllowAllUp = False
        Me.uMenu.OptionSets.Add(OptionSet1)
        Me.uMenu.OptionSets.Add(OptionSet2)
        Me.uMenu.ShowFullMenusDelay = 500
        Me.uMenu.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.OfficeXP
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.IsMainMenuBar = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool1, PopupMenuTool2, PopupMenuTool3, PopupMenuTool4, PopupMenuTool5})
        UltraToolbar1.Text = "菜单"
        UltraToolbar2.DockedColumn = 0
        UltraToolbar2.DockedRow = 1
        ButtonTool3.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool7.InstanceProps.IsFirstInGroup = True
        PopupControlContainerTool2.InstanceProps.IsFirstInGroup = True
        PopupControlContainerTool3.InstanceProps.IsFirstInGroup = True
        PopupControlContainerTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool8.InstanceProps.IsFirstInGroup = True
        ButtonTool9.InstanceProps.IsFirstInGroup = True
        LabelTool1.InstanceProps.Width = 25
        LabelTool2.InstanceProps.Width = 25
        UltraToolbar2.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, ButtonTool7, PopupControlContainerTool1, PopupControlContainerTool2, PopupControlContainerTool3, PopupControlContainerTool4, ButtonTool8, ButtonTool9, LabelTool1, ButtonTool10, LabelTool2, ButtonTool11})
        UltraToolbar2.Text = "工具条"
        UltraToolbar3.DockedColumn = 0
        UltraToolbar3.DockedRow = 2
        MaskedEditTool1.InstanceProps.Width = 67
        MaskedEditTool2.InstanceProps.IsFirstInGroup = True
        MaskedEditTool2.InstanceProps.Width = 115
        ComboBoxTool1.InstanceProps.IsFirstInGroup = True
        ComboBoxTool1.InstanceProps.Width = 122
        UltraToolbar3.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool12, ButtonTool13, MaskedEditTool1, LabelTool3, LabelTool4, LabelTool5, ButtonTool14, ButtonTool15, MaskedEditTool2, ComboBoxTool1})
        UltraToolbar3.Text = "页面控制"
        Me.uMenu.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1, UltraToolbar2, UltraToolbar3})
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        ButtonTool16.SharedProps.AppearancesSmall.Appearance = Appearance2
        ButtonTool16.SharedProps.Caption = "打印(&P)"
        ButtonTool16.SharedProps.Category = "mnuFile"
        ButtonTool16.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        ButtonTool17.SharedProps.AppearancesSmall.Appearance = Appearance3
        ButtonTool17.SharedProps.Caption = "打印预览(&V)"
        ButtonTool17.SharedProps.Category = "mnuFile"
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        ButtonTool18.SharedProps.AppearancesSmall.Appearance = Appearance4
        ButtonTool18.SharedProps.Caption = "页面设置"
        ButtonTool18.SharedProps.Category = "mnuFile"
        ButtonTool19.SharedProps.Caption = "导出数据"
        ButtonTool19.SharedProps.Category = "mnuFile"
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        ButtonTool20.SharedProps.AppearancesSmall.Appearance = Appearance5
        ButtonTool20.SharedProps.Caption = "关闭(&C)"
        ButtonTool20.SharedProps.Category = "mnuFile"
        ButtonTool20.SharedProps.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Appearance6.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        ButtonTool21.SharedProps.AppearancesSmall.Appearance = Appearance6
        ButtonTool21.SharedProps.Caption = "新增(&N)"
        ButtonTool21.SharedProps.Category = "mnuEdit"
        ButtonTool21.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Appearance7.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        ButtonTool22.SharedProps.AppearancesSmall.Appearance = Appearance7
        ButtonTool22.SharedProps.Caption = "修改(&M)"
        ButtonTool22.SharedProps.Category = "mnuEdit"
        ButtonTool22.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Appearance8.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        ButtonTool23.SharedProps.AppearancesSmall.Appearance = Appearance8
        ButtonTool23.SharedProps.Caption = "删除(&D)"
        ButtonTool23.SharedProps.Category = "mnuEdit"
        ButtonTool23.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Appearance9.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ButtonTool24.SharedProps.AppearancesSmall.Appearance = Appearance9
        ButtonTool24.SharedProps.Caption = "查看(&V)"
        ButtonTool24.SharedProps.Category = "mnuEdit"
        ButtonTool24.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        ButtonTool25.SharedProps.Caption = "全选(&A)"
        ButtonTool25.SharedProps.Category = "mnuEdit"
        ButtonTool25.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        ButtonTool26.SharedProps.Caption = "复制选择区域(C)"
        ButtonTool26.SharedProps.Category = "mnuEdit"
        ButtonTool26.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        ButtonTool27.SharedProps.AppearancesSmall.Appearance = Appearance10
        ButtonTool27.SharedProps.Caption = "查找下一个(&N)"
        ButtonTool27.SharedProps.Category = "mnuView"
        Appearance11.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        ButtonTool28.SharedProps.AppearancesSmall.Appearance = Appearance11
        ButtonTool28.SharedProps.Caption = "查找上一个(&P)"
        ButtonTool28.SharedProps.Category = "mnuView"
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        ButtonTool29.SharedProps.AppearancesSmall.Appearance = Appearance12
        ButtonTool29.SharedProps.Caption = "刷新(&R)"
        ButtonTool29.SharedProps.Category = "mnuView"
        ButtonTool30.SharedProps.Caption = "自动调整列宽(&W)..."
        ButtonTool30.SharedProps.Category = "mnuFormat"
        ButtonTool31.SharedProps.Caption = "所有格式恢复工厂设置"
        ButtonTool31.SharedProps.Category = "mnuFormat"
        Appearance13.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        ButtonTool32.SharedProps.AppearancesSmall.Appearance = Appearance13
        ButtonTool32.SharedProps.Caption = "目录(&C)"
        ButtonTool32.SharedProps.Category = "mnuHelp"
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        ButtonTool33.SharedProps.AppearancesSmall.Appearance = Appearance14
        ButtonTool33.SharedProps.Caption = "索引(&I)"
        ButtonTool33.SharedProps.Category = "mnuHelp"
        ButtonTool34.SharedProps.Caption = "关于(&A)..."
        ButtonTool34.SharedProps.Category = "mnuHelp"
        PopupMenuTool6.SharedProps.Caption = "文件(&F)"
        PopupMenuTool6.SharedProps.Category = "mnuMain"
        ButtonTool37.InstanceProps.IsFirstInGroup = True
        PopupControlContainerTool5.InstanceProps.IsFirstInGroup = True
        ButtonTool38.InstanceProps.IsFirstInGroup = True
        ButtonTool39.InstanceProps.IsFirstInGroup = True
        PopupMenuTool6.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool35, ButtonTool36, ButtonTool37, PopupControlContainerTool5, ButtonTool38, ButtonTool39})
        PopupMenuTool7.SharedProps.Caption = "编辑(&E)"
        PopupMenuTool7.SharedProps.Category = "mnuMain"
        ButtonTool43.InstanceProps.IsFirstInGroup = True
        ButtonTool44.InstanceProps.IsFirstInGroup = True
        ButtonTool45.InstanceProps.IsFirstInGroup = True
        ButtonTool47.InstanceProps.IsFirstInGroup = True
        PopupMenuTool7.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool40, ButtonTool41, ButtonTool42, ButtonTool43, ButtonTool44, ButtonTool45, ButtonTool46, ButtonTool47})
        PopupMenuTool8.SharedProps.Caption = "视图(&V)"
        PopupMenuTool8.SharedProps.Category = "mnuMain"
        PopupControlContainerTool7.InstanceProps.IsFirstInGroup = True
        PopupControlContainerTool8.InstanceProps.IsFirstInGroup = True
        ButtonTool48.InstanceProps.IsFirstInGroup = True
        PopupMenuTool8.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupControlContainerTool6, PopupControlContainerTool7, PopupControlContainerTool8, ButtonTool48})
        PopupMenuTool9.SharedProps.Caption = "格式(&T)"
        PopupMenuTool9.SharedProps.Category = "mnuMain"
        ButtonTool50.InstanceProps.IsFirstInGroup = True
        PopupMenuTool9.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool49, ButtonTool50})
        PopupMenuTool10.SharedProps.Caption = "帮助(&H)"
        PopupMenuTool10.SharedProps.Category = "mnuMain"
        ButtonTool53.InstanceProps.IsFirstInGroup = True
        PopupMenuTool10.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool51, ButtonTool52, ButtonTool53})
        LabelTool6.SharedProps.Spring = True
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        PopupControlContainerTool9.SharedProps.AppearancesSmall.Appearance = Appearance15
        PopupControlContainerTool9.SharedProps.Caption = "报表格式"
        PopupControlContainerTool9.SharedProps.Category = "mnuFile"
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        PopupControlContainerTool10.SharedProps.AppearancesSmall.Appearance = Appearance16
        PopupControlContainerTool10.SharedProps.Caption = "查找(&F)"
        PopupControlContainerTool10.SharedProps.Category = "mnuView"
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        PopupControlContainerTool11.SharedProps.AppearancesSmall.Appearance = Appearance17
        PopupControlContainerTool11.SharedProps.Caption = "过滤(&L)"
        PopupControlContainerTool11.SharedProps.Category = "mnuView"
        Appearance18.Image = CType(resources.GetObject("Appearance18.Image"), Object)
        PopupControlContainerTool12.SharedProps.AppearancesSmall.Appearance = Appearance18
        PopupControlContainerTool12.SharedProps.Caption = "排序(&S)"
        PopupControlContainerTool12.SharedProps.Category = "mnuView"
        Appearance19.Image = CType(resources.GetObject("Appearance19.Image"), Object)
        ButtonTool54.SharedProps.AppearancesSmall.Appearance = Appearance19
        ButtonTool54.SharedProps.Caption = "授权(&R)"
        ButtonTool54.SharedProps.Category = "mnuEdit"
        ButtonTool54.SharedProps.Enabled = False
        ButtonTool54.SharedProps.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Appearance20.Image = CType(resources.GetObject("Appearance20.Image"), Object)
        ButtonTool55.SharedProps.AppearancesSmall.Appearance = Appearance20
        ButtonTool55.SharedProps.Caption = "审核"
        ButtonTool55.SharedProps.Category = "mnuEdit"
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        ButtonTool56.SharedProps.AppearancesSmall.Appearance = Appearance21
        ButtonTool56.SharedProps.Caption = "首页(&F)"
        ButtonTool56.SharedProps.Category = "mnuView"
        ButtonTool56.SharedProps.ToolTipText = "首页"
        Appearance22.Image = CType(resources.GetObject("Appearance22.Image"), Object)
        ButtonTool57.SharedProps.AppearancesSmall.Appearance = Appearance22
        ButtonTool57.SharedProps.Caption = "前一页(&P)"
        ButtonTool57.SharedProps.Category = "mnuView"
        ButtonTool57.SharedProps.ToolTipText = "前一页"
        Appearance23.Image = CType(resources.GetObject("Appearance23.Image"), Object)
        ButtonTool58.SharedProps.AppearancesSmall.Appearance = Appearance23
        ButtonTool58.SharedProps.Caption = "下一页(&N)"
        ButtonTool58.SharedProps.Category = "mnuView"
        ButtonTool58.SharedProps.ToolTipText = "下一页"
        Appearance24.Image = CType(resources.GetObject("Appearance24.Image"), Object)
        ButtonTool59.SharedProps.AppearancesSmall.Appearance = Appearance24
        ButtonTool59.SharedProps.Caption = "末页(&L)"
        ButtonTool59.SharedProps.Category = "mnuView"
        ButtonTool59.SharedProps.ToolTipText = "末页"
        LabelTool7.SharedProps.Caption = "1"
        LabelTool7.SharedProps.Category = "mnuView"
        LabelTool7.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        LabelTool7.SharedProps.ToolTipText = "总页数"
        LabelTool8.SharedProps.Caption = "页，共"
        LabelTool8.SharedProps.Category = "mnuView"
        LabelTool8.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        LabelTool9.SharedProps.Caption = "页"
        LabelTool9.SharedProps.Category = "mnuView"
        LabelTool9.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        MaskedEditTool3.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiterals
        MaskedEditTool3.MaskInput = "nnnn"
        MaskedEditTool3.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        MaskedEditTool3.SharedProps.Caption = "第"
        MaskedEditTool3.SharedProps.Category = "mnuView"
        MaskedEditTool3.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        MaskedEditTool3.SharedProps.ToolTipText = "当前页"
        MaskedEditTool3.SharedProps.Width = 60
        MaskedEditTool4.MaskDisplayMode = Infragistics.Win.UltraWinMaskedEdit.MaskMode.IncludeLiterals
        MaskedEditTool4.MaskInput = "nnnn"
        MaskedEditTool4.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        MaskedEditTool4.SharedProps.Caption = "每页记录数"
        MaskedEditTool4.SharedProps.Category = "mnuView"
        MaskedEditTool4.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        ComboBoxTool2.SharedProps.Caption = "是否分页"
        ComboBoxTool2.SharedProps.Category = "mnuView"
        ComboBoxTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        ValueList1.DropDownListAlignment = Infragistics.Win.DropDownListAlignment.Left
        ValueListItem1.DataValue = CType(0, Short)
        ValueListItem1.DisplayText = "不分页"
        ValueListItem2.DataValue = CType(1, Short)
        ValueListItem2.DisplayText = "分页"
        ValueList1.ValueListItems.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
        ComboBoxTool2.ValueList = ValueList1
        Me.uMenu.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool16, ButtonTool17, ButtonTool18, ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26, ButtonTool27, ButtonTool28, ButtonTool29, ButtonTool30, ButtonTool31, ButtonTool32, ButtonTool33, ButtonTool34, PopupMenuTool6, PopupMenuTool7, PopupMenuTool8, PopupMenuTool9, PopupMenuTool10, LabelTool6, PopupControlContainerTool9, PopupControlContainerTool10, PopupControlContainerTool11, PopupControlContainerTool12, ButtonTool54, ButtonTool55, ButtonTool56, ButtonTool57, ButtonTool58, ButtonTool59, LabelTool7, LabelTool8, LabelTool9, MaskedEditTool3, MaskedEditTool4, ComboBoxTool2})
        '
        'frmRecordListForm
        '
        Me.ClientSize = New System.Drawing.Size(688, 421)
        Me.Controls.Add(Me.vslst)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.utvType)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmRecordListForm_Toolbars_Dock_Area_Bottom)
        Me.Name = "frmRecordListForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "用户维护"
        CType(Me.utvType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vslst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
End Namespace
