Namespace User
Partial Public Class frmUserRight
	Inherits System.Windows.Forms.Form

	Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
	Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
	Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
	Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
	Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
	Friend WithEvents udtMondayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtMondayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtTuesdayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtTuesdayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtThursdayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtThursdayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtWednesdayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtWednesdayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtFridayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtFridayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtSaturdayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtSaturdayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtSundayBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents udtSundayEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents optRightApplySelf As System.Windows.Forms.RadioButton
	Friend WithEvents optRightApplySameGroup As System.Windows.Forms.RadioButton
	Friend WithEvents uMenu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
	Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents _frmRecordListForm_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
	Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
	Friend WithEvents pnlAssignBottom As System.Windows.Forms.Panel
	Friend WithEvents pnlAssignTop As System.Windows.Forms.Panel
	Friend WithEvents udtDateBegin As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents chkIsDateLimited As System.Windows.Forms.CheckBox
	Friend WithEvents udtDateEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
	Friend WithEvents btnSameTime As System.Windows.Forms.Button
	Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
	Friend WithEvents chkIsTimeLimited As System.Windows.Forms.CheckBox
	Friend WithEvents uTabMain As Infragistics.Win.UltraWinTabControl.UltraTabControl
	Friend WithEvents optRightApplyAll As System.Windows.Forms.RadioButton
	Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
	Friend WithEvents btnAddRow As System.Windows.Forms.Button
	Friend WithEvents btnInsertRow As System.Windows.Forms.Button
	Friend WithEvents vsEmp As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents chkIsDocSales As System.Windows.Forms.CheckBox
	Friend WithEvents chkIsRelativeToEmp As System.Windows.Forms.CheckBox
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents chkIsTelSales As System.Windows.Forms.CheckBox
	Friend WithEvents chkIsSales As System.Windows.Forms.CheckBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents txtEmpID As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents btnLookupEmp As System.Windows.Forms.Button
	Friend WithEvents lblEmpName As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents chkIsLimitLoginHost As System.Windows.Forms.CheckBox
	Friend WithEvents vsHost As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents btnRemoveHostRow As System.Windows.Forms.Button
	Friend WithEvents btnAddHostRow As System.Windows.Forms.Button
	Friend WithEvents btnInsertHostRow As System.Windows.Forms.Button

End Class
End Namespace
