' Abstract base for record-backed document objects that keep their fields in the inherited
' property store through AddProp and PropertyValue, setting Modified when a value changes. The
' constructor registers the preparer, checker and table-mapping properties with defaults, then
' calls SetTableField so a subclass can supply its table and column names. The lookup helpers
' convert between record number, ID and name by passing those names to GetFieldValue or
' GetFieldValueForShortNumberOrder. Validation messages build up in a private string through
' AppendValidInfo and are cleared with ClearValidInfo.
Option Explicit On 

Imports ComFun
Imports ComFun.ModuleCommonFunction

Namespace User.BraviLin
<Serializable()> _
Public MustInherit Class clsBraviLin
    Inherits ComFun.clsPSObject
    Implements User.BraviLin.IPSNote

#Region "订制项目事项属性设置"
#Region "订立编号、时间相应属性"

    Public Property PreparerNo() As Integer Implements User.BraviLin.IPSNote.PreparerNo
        Get
            Return PropertyValue("PreparerNo")
        End Get
        Set(ByVal Value As Integer)
            ' If the new value equals the stored one, the setter exits early, so Modified is set
            ' only by a real change.
            If Value.Equals(Me.PreparerNo) Then Exit Property

            PropertyValue("PreparerNo") = Value
            Modified = True
        End Set
    End Property

    Public Property PreparerID() As String Implements User.BraviLin.IPSNote.PreparerID
        Get
            Return PropertyValue("PreparerID")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(Me.PreparerID) Then Exit Property

            PropertyValue("PreparerID") = Value
            Modified = True
        End Set
    End Property

    Public Property PrepareTime() As Date Implements User.BraviLin.IPSNote.PrepareTime
        Get
            Return PropertyValue("PrepareTime")
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(Me.PrepareTime) Then Exit Property

            PropertyValue("PrepareTime") = Value
            Modified = True
        End Set
    End Property

    Public ReadOnly Property PreparerLabelText() As String
        Get
            ' The time is shown as two-digit year, month and day with 24-hour hours and minutes,
            ' in brackets after the preparer ID.
            Return Me.PreparerID & "(" & Format(PrepareTime, "yy-MM-dd HH:mm") & ")"
        End Get
    End Property

#End Region

#Region "审核编号、时间相应属性"

    Public Property CheckerNo() As Integer Implements User.BraviLin.IPSNote.CheckerNo
        Get
            Return PropertyValue("CheckerNo")
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(Me.CheckerNo) Then Exit Property

            PropertyValue("CheckerNo") = Value
            Modified = True
        End Set
    End Property

    Public Property CheckerID() As String Implements User.BraviLin.IPSNote.CheckerID
        Get
            Return PropertyValue("CheckerID")
        End Get
        Set(ByVal Value As String)
            If Value.Equals(Me.CheckerID) Then Exit Property

            PropertyValue("CheckerID") = Value
            Modified = True
        End Set
    End Property

    Public Property CheckTime() As Date Implements User.BraviLin.IPSNote.CheckTime
        Get
            Return PropertyValue("CheckTime")
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(Me.CheckTime) Then Exit Property

            PropertyValue("CheckTime") = Value
            Modified = True
        End Set
    End Property

    Public ReadOnly Property CheckerLabelText() As String
        Get
            ' A checker number of zero or below means the record has not been checked yet.
            ' CheckTime defaults to Now in the constructor, so without this guard the label would
            ' show the creation time as if it were a check time.
            If Me.CheckerNo <= 0 Then
                Return "未审核"
            End If

            Return Me.CheckerID & "(" & Format(Me.CheckTime, "yy-MM-dd HH:mm") & ")"
        End Get
    End Property
#End Region
#End Region

    Public MustOverride Function Save(ByVal IsAddNew As Boolean) As Boolean Implements User.BraviLin.IPSNote.Save

    ''' <summary>
    ''' Holds the accumulated validation text. It is a plain field rather than a registered
    ''' property, so changing it never sets Modified.
    ''' </summary>
    Dim mValidInfo As String = ""
    Property ValidInfo() As String Implements User.BraviLin.IPSNote.ValidInfo
        Get
            Return mValidInfo
        End Get
        Set(ByVal Value As String)
            mValidInfo = Value
        End Set
    End Property
    Public MustOverride Function ValidBeforeSave() As Boolean Implements User.BraviLin.IPSNote.ValidBeforeSave

    Public ReadOnly Property TableName() As String Implements User.BraviLin.IPSNote.TableName
        Get
            Return PropertyValue("TableName")
        End Get
    End Property
    ''' <summary>
    ''' Runs from the base constructor, before the derived class's field initializers and
    ''' constructor body. The override can therefore rely only on state that already exists, such as
    ''' the properties registered just before the call.
    ''' </summary>
    Protected MustOverride Sub SetTableField()

    Public ReadOnly Property RecNoFieldName() As String Implements User.BraviLin.IPSNote.RecNoFieldName
        Get
            Return PropertyValue("RecNoFieldName")
        End Get
    End Property

    Public ReadOnly Property RecIDFieldName() As String Implements User.BraviLin.IPSNote.RecIDFieldName
        Get
            Return PropertyValue("RecIDFieldName")
        End Get
    End Property

    Public ReadOnly Property RecNameFieldName() As String Implements User.BraviLin.IPSNote.RecNameFieldName
        Get
            Return PropertyValue("RecNameFieldName")
        End Get
    End Property

    Public ReadOnly Property StatusFieldName() As String Implements User.BraviLin.IPSNote.StatusFieldName
        Get
            Return PropertyValue("StatusFieldName")
        End Get
    End Property

    Public ReadOnly Property Properties() As clsProperties Implements User.BraviLin.IPSNote.Properties
        Get
            Return Me.mProperties
        End Get
    End Property

    ''' <summary>
    ''' An empty ID returns False without a lookup. An ID with no match resolves to 0, which is
    ''' still passed to the subclass's numeric FillValue.
    ''' </summary>
    Public Overridable Function FillValue(ByVal RecID As String) As Boolean Implements User.BraviLin.IPSNote.FillValue
        If IsEmptyStr(RecID) Then Return False

        Return FillValue(Me.GetRecNoFromID(RecID))
    End Function

    Public MustOverride Function FillValue(ByVal RecNo As Integer) As Boolean Implements User.BraviLin.IPSNote.FillValue

    Public MustOverride Property RecNo() As Integer Implements User.BraviLin.IPSNote.RecNo

    ''' <summary>
    ''' Finds the value of RecIDFieldName in the row whose RecNoFieldName equals RecNo. Number 0, no
    ''' match and any exception all give "". Exceptions are reported through AlertError and not
    ''' rethrown.
    ''' </summary>
    Public Function GetRecIDFromNo(ByVal RecNo As Integer) As String Implements User.BraviLin.IPSNote.GetRecIDFromNo
        Try
            If RecNo = 0 Then Return ""

            Dim RecID = GetFieldValue(TableName, RecIDFieldName, RecNoFieldName, RecNo)
            If RecID Is Nothing Then Return ""

            Return CStr(RecID)
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Identical to GetRecIDFromNo except that the lookup goes through
    ''' GetFieldValueForShortNumberOrder with the same argument order.
    ''' </summary>
    Public Function GetRecIDFromNoForShortNumber(ByVal RecNo As Integer) As String Implements User.BraviLin.IPSNote.GetRecIDFromNoForShortNumber
        Try
            If RecNo = 0 Then Return ""
            Dim RecID = GetFieldValueForShortNumberOrder(TableName, RecIDFieldName, RecNoFieldName, RecNo)
            If RecID Is Nothing Then Return ""
            Return CStr(RecID)
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function

    Public Function GetRecNoFromIDForShortNumber(ByVal RecID As String) As Integer Implements User.BraviLin.IPSNote.GetRecNoFromIDForShortNumber
        Try
            If IsEmptyStr(RecID) Then Return 0
            Dim Rec As Object = GetFieldValueForShortNumberOrder(TableName, RecNoFieldName, RecIDFieldName, RecID)
            If Rec Is Nothing Then Return 0
            ' The Object result is converted implicitly to Integer. A value that cannot convert
            ' throws, and the handler below turns that into 0.
            Return Rec
        Catch ex As Exception
            AlertError(ex)
            Return 0
        End Try
    End Function

    Public Function GetRecNoFromID(ByVal RecID As String) As Integer Implements User.BraviLin.IPSNote.GetRecNoFromID
        Try
            If IsEmptyStr(RecID) Then Return 0

            Dim RecNo = GetFieldValue(TableName, RecNoFieldName, RecIDFieldName, RecID)
            If RecNo Is Nothing Then Return 0

            Return RecNo
        Catch ex As Exception
            AlertError(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Despite its name, this overload matches on the record number column, not the ID column.
    ''' </summary>
    Public Function GetRecNameFromID(ByVal RecNo As Integer) As String Implements User.BraviLin.IPSNote.GetRecNameFromID
        Try
            If RecNo = 0 Then Return ""

            Dim RecName = GetFieldValue(TableName, RecNameFieldName, RecNoFieldName, RecNo)
            If RecName Is Nothing Then Return ""

            Return CStr(RecName)
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function

    Public Function GetRecNameFromID(ByVal RecID As String) As String Implements User.BraviLin.IPSNote.GetRecNameFromID
        Try
            If IsEmptyStr(RecID) Then Return ""

            Dim RecName = GetFieldValue(TableName, RecNameFieldName, RecIDFieldName, RecID)
            If RecName Is Nothing Then Return ""

            Return CStr(RecName)
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function

    Public Function GetRecIDFromName(ByVal RecName As String) As String Implements User.BraviLin.IPSNote.GetRecIDFromName
        Try
            If IsEmptyStr(RecName) Then Return ""

            Dim RecID = GetFieldValue(TableName, RecIDFieldName, RecNameFieldName, RecName)
            If RecID Is Nothing Then Return ""

            Return CStr(RecID)
        Catch ex As Exception
            AlertError(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' PropertyName is used directly as the column to read. Unlike the ID and number helpers there
    ''' is no Try block, so lookup exceptions reach the caller.
    ''' </summary>
    Public Function GetPropertyValueFromRecNo(ByVal RecNo As Integer, ByVal PropertyName As String) As Object Implements User.BraviLin.IPSNote.GetPropertyValueFromRecNo
        If RecNo = 0 Then Return Nothing

        Return GetFieldValue(TableName, PropertyName, RecNoFieldName, RecNo)
    End Function

    Public Function GetPropertyValueFromRecNoForShort(ByVal RecNo As Integer, ByVal PropertyName As String) As Object Implements User.BraviLin.IPSNote.GetPropertyValueFromRecNoForShort
        If RecNo = 0 Then Return Nothing

        Return GetFieldValueForShortNumberOrder(TableName, PropertyName, RecNoFieldName, RecNo)
    End Function

    ''' <summary>
    ''' This string overload matches RecID against RecIDFieldName, not the number column.
    ''' </summary>
    Public Function GetPropertyValueFromRecNo(ByVal RecID As String, ByVal PropertyName As String) As Object Implements User.BraviLin.IPSNote.GetPropertyValueFromRecNo
        If IsEmptyStr(RecID) Then Return Nothing

        Return GetFieldValue(TableName, PropertyName, RecIDFieldName, RecID)
    End Function
    Public Function GetPropertyValueFromRecNoForShortNumber(ByVal RecID As String, ByVal PropertyName As String) As Object
        If IsEmptyStr(RecID) Then Return Nothing

        Return GetFieldValueForShortNumberOrder(TableName, PropertyName, RecIDFieldName, RecID)
    End Function
    ''' <summary>
    ''' Private implementation of the interface's string overload. Callers using IPSNote get the
    ''' same result as the public GetPropertyValueFromRecNoForShortNumber.
    ''' </summary>
    Private Function GetPropertyValueFromRecNoForShort(ByVal RecID As String, ByVal PropertyName As String) As Object Implements User.BraviLin.IPSNote.GetPropertyValueFromRecNoForShort
        Return Me.GetPropertyValueFromRecNoForShortNumber(RecID, PropertyName)

    End Function

    ''' <summary>
    ''' The 0 converts to False, so a subclass that does not override Print reports failure.
    ''' </summary>
    Public Overridable Function Print(ByVal bPreview As Boolean) As Boolean Implements User.BraviLin.IPSNote.Print
        Return 0
    End Function

    ''' <summary>
    ''' Both overloads test whether a row exists through CheckIDNo, using the number column or the
    ''' ID column.
    ''' </summary>
    Public Function ValidRecord(ByVal RecNo As Integer) As Boolean Implements User.BraviLin.IPSNote.ValidRecord
        Return CheckIDNo(TableName, RecNoFieldName, RecNo)
    End Function

    Public Function ValidRecord(ByVal RecID As String) As Boolean Implements User.BraviLin.IPSNote.ValidRecord
        Return CheckIDNo(TableName, RecIDFieldName, RecID)
    End Function

    ''' <summary>
    ''' Space(n) builds n spaces and Replace turns each one into vbCrLf, giving n line breaks. For
    ''' example, AppendValidInfo("Name missing", 1) adds vbCrLf &amp; "Name missing" &amp; vbCrLf. A
    ''' count of 0 adds no breaks, and a negative count makes Space throw.
    ''' </summary>
    Public Sub AppendValidInfo(ByVal sInfo As String, Optional ByVal BOLCrLfTimes As Integer = 0, Optional ByVal EOLCrLfTimes As Integer = 1) Implements IPSNote.AppendValidInfo
        Dim tmpValidInfo As String = ""
        If BOLCrLfTimes <> 0 Then
            tmpValidInfo = Replace(Space(BOLCrLfTimes), " ", vbCrLf)
        End If
        tmpValidInfo &= sInfo
        If EOLCrLfTimes <> 0 Then
            tmpValidInfo &= Replace(Space(EOLCrLfTimes), " ", vbCrLf)
        End If
        mValidInfo &= tmpValidInfo
    End Sub

    Public Sub ClearValidInfo() Implements IPSNote.ClearValidInfo
        mValidInfo = ""
    End Sub

    ''' <summary>
    ''' Trim strips spaces, so a message made only of spaces counts as no validation info.
    ''' </summary>
    Public Function HasValidInfo() As Boolean Implements IPSNote.HasValidInfo
        Return Not IsEmptyStr(Trim(Me.mValidInfo))
    End Function

    ''' <summary>
    ''' Both times default to the moment of construction. The checker is unset (0), which
    ''' CheckerLabelText treats as unchecked.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        AddProp("PreparerNo", 0)
        AddProp("PreparerID", "")
        AddProp("PrepareTime", Now)

        AddProp("CheckerNo", 0)
        AddProp("CheckerID", "")
        AddProp("CheckTime", Now)


        ' These mapping names start empty and are exposed read-only, so a subclass can only fill
        ' them through PropertyValue, normally inside SetTableField.
        AddProp("TableName", "")
        AddProp("RecNoFieldName", "")
        AddProp("RecIDFieldName", "")
        AddProp("RecNameFieldName", "")

        AddProp("StatusFieldName", "")

        ' Must come after the AddProp calls so the subclass writes into properties that already
        ' exist. Every lookup helper depends on the names it sets.
        SetTableField()

        Return

    End Sub
End Class
End Namespace
