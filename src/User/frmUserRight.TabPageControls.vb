Namespace User
Partial Class frmUserRight
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"

    ''' <summary>
    ''' Each field is Friend WithEvents, so any method of this class with a Handles clause naming
    ''' the field is attached to the control assigned to it and detached when the field is
    ''' reassigned; Friend lets code elsewhere in the same assembly reach the controls too.
    ''' </summary>
    Friend WithEvents chkIsEditCashReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsEditBankReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsEditBadDebtsReceipt As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Unlike the standard WinForms controls around it, this editor comes from the Infragistics
    ''' UltraWinEditors library.
    ''' </summary>
    Friend WithEvents txtEvaluateEmpID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents btnLookupEvaluateEmp As System.Windows.Forms.Button
    Friend WithEvents lblEvaluateEmpName As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkIsRelativeEvaluateEmp As System.Windows.Forms.CheckBox
    Friend WithEvents btnPaste As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields only hold references; which controls sit on which tab page is decided where
    ''' they are created and added, not by the order of these declarations.
    ''' </summary>
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnCRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnCAddRow As System.Windows.Forms.Button
    Friend WithEvents btnCInsertRow As System.Windows.Forms.Button
    Friend WithEvents vsCity As ReportSetup.PSFlexGrid
    Friend WithEvents chkIsRelativeToCity As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsOrganize As System.Windows.Forms.CheckBox
    Friend WithEvents btnSARemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnSAAddRow As System.Windows.Forms.Button
    Friend WithEvents btnSAInsertRow As System.Windows.Forms.Button
    Friend WithEvents vsSaleArea As ReportSetup.PSFlexGrid
    Friend WithEvents chkIsRelativeToSaleArea As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetAutoCallout As System.Windows.Forms.Button
    Friend WithEvents chkIsAllowAutoCallout As System.Windows.Forms.CheckBox
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
#End Region
End Class
End Namespace
