' Declares the contracts for integer-keyed record objects and for the forms that edit, list and
' report on them. An IPSNote is a single record addressed by an integer RecNo or a string ID,
' carrying preparer and checker stamps and a validation message. IPSNoteEdit ties the pieces
' together: its GetNew factories return a record, a type note, an edit dialog and a list form.
' DoAction takes an Enum_Action alongside the dedicated Add, Modify, View, Delete and Check
' methods. The list form and dialog declare events that pass record numbers and actions back to
' their owner.
Imports System.Data.SqlClient
Imports ComFun
Imports ReportSetup


Namespace User.BraviLin
    ''' <summary>
    ''' A record exposes two keys, the integer RecNo and the string ID held in RecIDFieldName, so
    ''' many lookups come in pairs overloaded on these two keys.
    ''' </summary>
    Public Interface IPSNote
        Property RecNo() As Integer
        Property PreparerNo() As Integer
        Property PreparerID() As String
        Property PrepareTime() As System.DateTime
        Property CheckerNo() As Integer
        Property CheckerID() As String
        Property CheckTime() As System.DateTime
        ''' <summary>
        ''' ValidInfo is the validation message that the AppendValidInfo, ClearValidInfo and
        ''' HasValidInfo members below are declared around.
        ''' </summary>
        Property ValidInfo() As String

        ''' <summary>
        ''' The table and column names are exposed as strings, so callers such as list forms can
        ''' refer to the RecNo, ID, name and status columns without knowing the concrete record
        ''' type.
        ''' </summary>
        ReadOnly Property TableName() As String
        ReadOnly Property RecNoFieldName() As String
        ReadOnly Property RecIDFieldName() As String
        ReadOnly Property RecNameFieldName() As String
        ReadOnly Property StatusFieldName() As String

        ReadOnly Property Properties() As clsProperties

        ''' <summary>
        ''' Both overloads return a Boolean, so a caller learns of a missing record through the
        ''' result.
        ''' </summary>
        Function FillValue(ByVal RecNo As Integer) As Boolean
        Function FillValue(ByVal RecID As String) As Boolean
        Function ValidRecord(ByVal RecNo As Integer) As Boolean
        Function ValidRecord(ByVal RecID As String) As Boolean
        Function GetRecIDFromNo(ByVal RecNo As Integer) As String
        ''' <summary>
        ''' The ForShortNumber and ForShort variants share their signatures with the plain
        ''' conversions, so a caller picks between them by name, not by argument type.
        ''' </summary>
        Function GetRecIDFromNoForShortNumber(ByVal RecNo As Integer) As String
        Function GetRecNoFromIDForShortNumber(ByVal RecID As String) As Integer
        Function GetRecNoFromID(ByVal RecID As String) As Integer
        ''' <summary>
        ''' Despite the name, this overload takes the integer RecNo, and the next takes the string
        ''' ID.
        ''' </summary>
        Function GetRecNameFromID(ByVal RecNo As Integer) As String
        Function GetRecNameFromID(ByVal RecID As String) As String
        Function GetRecIDFromName(ByVal RecName As String) As String
        Function GetPropertyValueFromRecNo(ByVal RecNo As Integer, ByVal PropertyName As String) As Object
        Function GetPropertyValueFromRecNoForShort(ByVal RecNo As Integer, ByVal PropertyName As String) As Object
        Function GetPropertyValueFromRecNoForShort(ByVal RecID As String, ByVal PropertyName As String) As Object
        Function GetPropertyValueFromRecNo(ByVal RecID As String, ByVal PropertyName As String) As Object

        ''' <summary>
        ''' IsAddNew tells Save whether the record is new or an existing one being updated.
        ''' </summary>
        Function Save(ByVal IsAddNew As Boolean) As Boolean
        Function ValidBeforeSave() As Boolean
        Function Print(ByVal bPreview As Boolean) As Boolean

        ''' <summary>
        ''' The two optional counts default to 0 before and 1 after the appended text.
        ''' </summary>
        Sub AppendValidInfo(ByVal sInfo As String, Optional ByVal BOLCrLfTimes As Integer = 0, Optional ByVal EOLCrLfTimes As Integer = 1)
        Sub ClearValidInfo()
        Function HasValidInfo() As Boolean

    End Interface

    ''' <summary>
    ''' IPSNote2 is an IPSNote with an added string Key, so it can be passed anywhere an IPSNote is
    ''' expected.
    ''' </summary>
    Public Interface IPSNote2
        Inherits IPSNote
        Property Key() As String

    End Interface


    Public Interface IPSNoteDlg

        Property Action() As Enum_Action
        Sub Display(ByVal RecNo As Integer)
        Function ShowDlg() As System.Windows.Forms.DialogResult
        Sub DisposeDlg()
        Function Save(ByVal bAsk As Boolean) As Boolean

        Event MoveToRecord As MoveToRecordEventHandler
        Event RefreshClass As RefreshClassEventHandler

    End Interface
    Public Interface IPSNoteEdit

        Property SpecialFilterstring() As String
        Property ListFormCaption() As String
        Property IsSplitPage() As Boolean
        ''' <summary>
        ''' RecNo defaults to -1, so an action such as Add can be requested without a record number.
        ''' </summary>
        Function DoAction(ByVal eAction As Enum_Action, Optional ByVal RecNo As Integer = -1) As Boolean
        Function Add() As Boolean
        Function Modify(ByVal RecNo As Integer) As Boolean
        Function View(ByVal RecNo As Integer) As Boolean
        Function Delete(ByVal RecNo As Integer) As Boolean
        ''' <summary>
        ''' ErrorInfo is ByRef so a failed Check can hand its message back alongside the False
        ''' result, and lCheckerNo defaults to -1 when no checker is passed.
        ''' </summary>
        Function Check(ByVal RecNo As Integer, ByVal NewStatus As Integer, ByVal CheckTime As System.DateTime, ByRef ErrorInfo As String, Optional ByVal lCheckerNo As Integer = -1) As Boolean
        Sub BatchCheck(ByVal NewStatus As Integer)
        Sub BatchCheck2(ByVal NewStatus As Integer, ByVal NewMehod As Integer)
        ''' <summary>
        ''' RecNo and RecID are ByRef, so in lookup mode the selection can be written back into the
        ''' caller's variables, and RecNo defaults to -1.
        ''' </summary>
        Sub ShowList(Optional ByRef RecNo As Integer = -1, Optional ByRef RecID As String = "", Optional ByVal IsMdiChild As Boolean = True, Optional ByVal Lookup As Boolean = False, Optional ByVal ShowTypeList As Boolean = False)
        Sub InitialColumns()

        Function GetSelectString() As String
        Function GetTypeNoFieldName() As String
        ''' <summary>
        ''' These four factories let generic code obtain the matching record, type note, edit dialog
        ''' and list form for this kind of record without naming concrete classes.
        ''' </summary>
        Function GetNewNote() As IPSNote
        Function GetNewNoteType() As IPSSimpleNote
        Function GetNewNoteEditDlg() As IPSNoteDlg
        Function GetNewRecordListForm() As IPSRecordListForm


    End Interface
    Public Interface IPSRecordListForm

        Property Columns() As clsColumns
        Property Lookup() As Boolean
        Property LookupNo() As Integer
        Property LookupID() As String
        Property CaptionString() As String

        Property SelectString() As String
        Property FilterString() As String
        Property SortString() As String
        Property TypeSelectString() As String
        Property ShowTypeList() As Boolean

        Property TypeNoFieldName() As String
        Property Disp() As IPSReportCriteria
        Property Title() As String
        Property IsSplitPage() As Boolean

        Property MdiParentForm() As Form
        ReadOnly Property TypeControl() As Infragistics.Win.UltraWinTree.UltraTree
        ReadOnly Property ListControl() As C1.Win.C1FlexGrid.C1FlexGrid

        Sub ShowDlg()
        Sub ShowAsMDIChild()
        Sub DisposeForm()
        Sub GetNoFromMainList(ByVal MoveButton As Enum_MoveButton, ByRef lNo As Integer, ByVal strID As String)
        ''' <summary>
        ''' RefreshList takes a record object and the column set, so the list can be redrawn for any
        ''' IPSNote implementation.
        ''' </summary>
        Sub RefreshList(ByVal c As IPSNote, ByVal Columns As clsColumns)

        Event RecordDoAction As NoteActionEventHandler
        Event RecordTypeDoAction As NoteActionEventHandler
        Event GetTypeFilterString As GetFilterStringEventHandler
        Event GetFindRecNoList As GetFindStringEventHandler

    End Interface

    ''' <summary>
    ''' Report criteria are saved and fetched per UserNo and Title pair.
    ''' </summary>
    Public Interface IPSReportCriteria
        Property FormatNo() As Integer
        Property Title() As String
        Function SaveReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean
        Function GetReportCriteria(ByVal UserNo As Integer, ByVal Title As String) As Boolean
        Function GetNewNote() As IPSNote
    End Interface

    ''' <summary>
    ''' IPSSimpleNote models a type or category with an integer TypeNo and a name, shown in a
    ''' ListBox or picked through ShowList.
    ''' </summary>
    Public Interface IPSSimpleNote

        Property TypeNo() As Integer
        Property TypeName() As String
        Property Editable() As Boolean
        Property TableName() As String
        Property RecNoFieldName() As String
        Property RecNameFieldName() As String
        Property ListFormCaption() As String
        Property TM_Title() As String

        Function DoAction(ByVal eAction As Enum_Action) As Boolean
        Function FillList(ByVal lst As ListBox, Optional ByVal DefaultRecNo As Integer = -1) As Boolean
        Function FillValue(ByVal TypeNo As Integer) As Boolean
        ''' <summary>
        ''' RecNo is ByRef, so a lookup can return the picked type number to the caller.
        ''' </summary>
        Sub ShowList(Optional ByVal bLookup As Boolean = False, Optional ByRef RecNo As Integer = -1)
        Function ValidRecord(ByVal TypeNo As Integer) As Boolean
        Function ValidRecord(ByVal TypeName As String) As Boolean
        Function GetRecNameFromNo(ByVal RecNo As Integer) As String
        Function GetRecNoFromName(ByVal RecName As String) As Integer

        ''' <summary>
        ''' NewInstace returns another IPSSimpleNote, letting callers create one without knowing the
        ''' concrete type.
        ''' </summary>
        Function NewInstace() As IPSSimpleNote

    End Interface

End Namespace
