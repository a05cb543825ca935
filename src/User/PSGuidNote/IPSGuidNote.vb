' Mirrors the integer-keyed record contracts with a System.Guid as the record number, covering the
' record, its edit dialog, editor, list form and report criteria. The record contract is narrower:
' it has no preparer or checker stamps, validation message, print or short-number lookups. The
' editor's GetNew factories supply the matching record, dialog and list form. The list form's
' events carry Guid numbers for records but integers for types.
Imports System.Data.SqlClient
Imports ComFun
Imports ReportSetup


Namespace User.PSGuidNote
    ''' <summary>
    ''' Guid-keyed counterpart of BraviLin.IPSNote. A record is addressed either by its Guid RecNo or
    ''' by the string ID held in RecIDFieldName.
    ''' </summary>
    Public Interface IPSGuidNote
        Property RecNo() As System.Guid
        ReadOnly Property TableName() As String
        ReadOnly Property RecNoFieldName() As String
        ReadOnly Property RecIDFieldName() As String
        ReadOnly Property RecNameFieldName() As String

        ReadOnly Property Properties() As clsProperties

        ''' <summary>
        ''' Overloads are told apart by parameter type, Guid versus String, so a call with a string
        ''' ID always reaches the RecID overload.
        ''' </summary>
        Function FillValue(ByVal RecNo As System.Guid) As Boolean
        Function FillValue(ByVal RecID As String) As Boolean
        Function ValidRecord(ByVal RecNo As System.Guid) As Boolean
        Function ValidRecord(ByVal RecID As String) As Boolean
        Function GetRecIDFromNo(ByVal RecNo As System.Guid) As String
        Function GetRecNoFromID(ByVal RecID As String) As System.Guid
        ''' <summary>
        ''' Despite the name, this overload takes the Guid record number.
        ''' </summary>
        Function GetRecNameFromID(ByVal RecNo As System.Guid) As String
        Function GetRecNameFromID(ByVal RecID As String) As String
        Function Save(ByVal IsAddNew As Boolean) As Boolean
        Function ValidBeforeSave() As Boolean

    End Interface
    Public Interface IPSGuidNoteDlg

        Property Action() As Enum_Action
        Sub Display(ByVal RecNo As System.Guid)
        Function ShowDlg() As System.Windows.Forms.DialogResult
        Sub DisposeDlg()
        Function Save(ByVal bAsk As Boolean) As Boolean

        Event MoveToRecord As MoveToGuidRecordEventHandler
        Event RefreshClass As RefreshClassEventHandler

    End Interface
    Public Interface IPSGuidNoteEdit

        Property SpecialFilterstring() As String
        Property ListFormCaption() As String
        ''' <summary>
        ''' Unlike the integer editor, RecNo has no default here, so even an Add requested through
        ''' DoAction must pass a Guid.
        ''' </summary>
        Function DoAction(ByVal eAction As Enum_Action, ByVal RecNo As System.Guid) As Boolean
        Function Add() As Boolean
        Function Modify(ByVal RecNo As System.Guid) As Boolean
        Function View(ByVal RecNo As System.Guid) As Boolean
        Function Delete(ByVal RecNo As System.Guid) As Boolean
        ''' <summary>
        ''' Check takes no check time and returns no error text, unlike the integer version, so only
        ''' the Boolean result reports failure.
        ''' </summary>
        Function Check(ByVal RecNo As System.Guid, ByVal NewStatus As Integer, Optional ByVal lCheckerNo As Integer = -1) As Boolean
        ''' <summary>
        ''' RecNo is required and ByRef, so the caller supplies a Guid variable that a lookup can
        ''' write back into.
        ''' </summary>
        Sub ShowList(ByRef RecNo As System.Guid, Optional ByRef RecID As String = "", Optional ByVal IsMdiChild As Boolean = True, Optional ByVal Lookup As Boolean = False, Optional ByVal ShowTypeList As Boolean = False)
        Sub InitialColumns()

        Function GetSelectString() As String
        Function GetTypeNoFieldName() As String
        Function GetNewNote() As IPSGuidNote
        ''' <summary>
        ''' Types stay integer-keyed even for Guid records. The type list therefore uses
        ''' BraviLin.IPSSimpleNote, and RecordTypeDoAction keeps the integer NoteActionEventHandler.
        ''' </summary>
        Function GetNewNoteType() As BraviLin.IPSSimpleNote
        Function GetNewNoteEditDlg() As IPSGuidNoteDlg
        Function GetNewRecordListForm() As IPSGuidRecordListForm

    End Interface
    ''' <summary>
    ''' The list form matches IPSRecordListForm except for its Guid lookup number, a PSFlexGrid list
    ''' control and the lack of an IsSplitPage property.
    ''' </summary>
    Public Interface IPSGuidRecordListForm

        Property Columns() As clsColumns
        Property Lookup() As Boolean
        Property LookupNo() As Guid
        Property LookupID() As String
        Property CaptionString() As String

        Property SelectString() As String
        Property SortString() As String
        Property FilterString() As String
        Property TypeSelectString() As String
        Property ShowTypeList() As Boolean

        Property TypeNoFieldName() As String
        Property Disp() As IPSGuidReportCriteria
        Property Title() As String

        Property MdiParentForm() As Form
        ReadOnly Property TypeControl() As Infragistics.Win.UltraWinTree.UltraTree
        ReadOnly Property ListControl() As PSFlexGrid

        Sub ShowDlg()
        Sub ShowAsMDIChild()
        Sub DisposeForm()
        ''' <summary>
        ''' lNo is ByRef so navigation can return the Guid of the record reached.
        ''' </summary>
        Sub GetNoFromMainList(ByVal MoveButton As Enum_MoveButton, ByRef lNo As Guid, ByVal strID As String)
        Sub RefreshList(ByVal c As IPSGuidNote, ByVal Columns As clsColumns)

        Event RecordDoAction As GuidNoteActionEventHandler
        Event RecordTypeDoAction As NoteActionEventHandler
        Event GetTypeFilterString As GetFilterStringEventHandler
        Event GetFindRecNoList As GetGuidFindStringEventHandler

    End Interface
    ''' <summary>
    ''' Criteria stay keyed by integer UserNo and Title; only GetNewNote differs, returning a
    ''' Guid-keyed record.
    ''' </summary>
    Public Interface IPSGuidReportCriteria
        Property FormatNo() As Integer
        Property Title() As String
        Function SaveReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean
        Function GetReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean
        Function GetNewNote() As IPSGuidNote
    End Interface
End Namespace
