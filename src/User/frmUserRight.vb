' Declares a Windows Forms window holding user-group and user numbers, two rights objects, a
' loading flag, and string names for a grid column and two styles. It also declares the designer
' controls: two combo editors, a tree, a flex grid, panels, tab pages, labels and a Monday check
' box. The only code that runs here is the constructor and Dispose.
Namespace User
Partial Public Class frmUserRight
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Public fields, so callers can set them directly; nothing here assigns them, so both start at
    ''' 0.
    ''' </summary>
    Public UserGroupNo As Integer
    Public UserNo As Integer
    ''' <summary>
    ''' Not assigned here, so both rights objects are Nothing until other code sets them.
    ''' </summary>
    Private UserRight As clsUserRight
    Private CopyUserRight As clsUserRight
    ''' <summary>
    ''' Starts False; nothing shown changes it.
    ''' </summary>
    Private bFormLoading As Boolean
    ''' <summary>
    ''' These are instance fields with initial values, not constants, so they can be reassigned.
    ''' </summary>
    Private Col_AllRight As String = "AllRight"
    Private Style_Enabled As String = "Enabled"
    Private Style_Disabled As String = "Disabled"

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent creates the controls, so code that touches them must run after this
    ''' call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, but the base Dispose below runs in
        ' both cases.
        If disposing Then
            ' components can be Nothing, so it is checked before Dispose is called.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ucmbUserGroup As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents ucmbUser As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents utvDept As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents vsRight As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlUserRight As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label

#End Region

End Class
End Namespace
