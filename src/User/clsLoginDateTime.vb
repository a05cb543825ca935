' Holds one login schedule: an on/off date window, and an on/off switch with a Begin/End time pair
' for each of the seven weekdays. Every value lives in the inherited property store under a string
' key. New registers each key with a default through AddProp, and the getters read that key back
' through PropertyValue. Every setter first compares the incoming value with the current one, and
' it writes the value and raises Modified only when the two differ. New must therefore run before
' any property is read.
Option Strict On
Namespace User
''' <summary>
''' Every property here follows the same pattern. Adding one means writing the accessor pair and
''' also adding a matching AddProp line in New with a default of the same type.
''' </summary>
Public Class clsLoginDateTime
    Inherits ComFun.clsPSObject

#Region "  *** 日時制限 ***  "
    ''' <summary>
    ''' 日付制限（True,False）
    ''' </summary>
    Public Property IsDateLimited() As Boolean
        Get
            ' The CType cast expects the stored value to be a Boolean. The key string must match,
            ' character for character, the one passed to AddProp in New.
            Return CType(PropertyValue("IsDateLimited"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ' Comparing first means that assigning the current value is a no-op. For example,
            ' setting False while False is stored exits here and Modified is left as it was.
            ' Setting True instead writes the value and flags the object as changed.
            If Value.Equals(IsDateLimited) Then
                Exit Property
            End If
            PropertyValue("IsDateLimited") = Value
            ' Nothing in this class ever sets Modified back to False. Once any setter raises it,
            ' it stays raised.
            Modified = True
        End Set
    End Property
    ''' 開始年月日
    Public Property DateBegin() As Date
        Get
            Return CType(PropertyValue("DateBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            ' DateTime.Equals compares ticks only. A value with the same ticks but a different
            ' Kind therefore counts as unchanged and is not stored.
            If Value.Equals(DateBegin) Then
                Exit Property
            End If
            PropertyValue("DateBegin") = Value
            Modified = True
        End Set
    End Property
    ''' 終了年月日
    Public Property DateEnd() As Date
        Get
            Return CType(PropertyValue("DateEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(DateEnd) Then
                Exit Property
            End If
            PropertyValue("DateEnd") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Stored independently of IsDateLimited. No setter here changes another flag or any window.
    ''' </summary>
    Public Property IsTimeLimited() As Boolean
        Get
            Return CType(PropertyValue("IsTimeLimited"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(IsTimeLimited) Then
                Exit Property
            End If
            PropertyValue("IsTimeLimited") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Each weekday gets the same trio: a Boolean switch and a Begin/End pair. Nothing in this
    ''' class checks that Begin comes before End, or links the switch to its pair.
    ''' </summary>
    Public Property Monday() As Boolean
        Get
            Return CType(PropertyValue("Monday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Monday) Then
                Exit Property
            End If
            PropertyValue("Monday") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Held as a full Date, so the value carries a calendar day along with the time of day.
    ''' </summary>
    Public Property MondayBegin() As Date
        Get
            Return CType(PropertyValue("MondayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(MondayBegin) Then
                Exit Property
            End If
            PropertyValue("MondayBegin") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 19:00 against MondayBegin's 8:00 on the same day, so the default window is
    ''' eleven hours long.
    ''' </summary>
    Public Property MondayEnd() As Date
        Get
            Return CType(PropertyValue("MondayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(MondayEnd) Then
                Exit Property
            End If
            PropertyValue("MondayEnd") = Value
            Modified = True
        End Set
    End Property

    Public Property Tuesday() As Boolean
        Get
            Return CType(PropertyValue("Tuesday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Tuesday) Then
                Exit Property
            End If
            PropertyValue("Tuesday") = Value
            Modified = True
        End Set
    End Property
    Public Property TuesdayBegin() As Date
        Get
            Return CType(PropertyValue("TuesdayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(TuesdayBegin) Then
                Exit Property
            End If
            PropertyValue("TuesdayBegin") = Value
            Modified = True
        End Set
    End Property
    Public Property TuesdayEnd() As Date
        Get
            Return CType(PropertyValue("TuesdayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(TuesdayEnd) Then
                Exit Property
            End If
            PropertyValue("TuesdayEnd") = Value
            Modified = True
        End Set
    End Property

    Public Property Wednesday() As Boolean
        Get
            Return CType(PropertyValue("Wednesday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Wednesday) Then
                Exit Property
            End If
            PropertyValue("Wednesday") = Value
            Modified = True
        End Set
    End Property
    Public Property WednesdayBegin() As Date
        Get
            Return CType(PropertyValue("WednesdayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(WednesdayBegin) Then
                Exit Property
            End If
            PropertyValue("WednesdayBegin") = Value
            Modified = True
        End Set
    End Property
    Public Property WednesdayEnd() As Date
        Get
            Return CType(PropertyValue("WednesdayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(WednesdayEnd) Then
                Exit Property
            End If
            PropertyValue("WednesdayEnd") = Value
            Modified = True
        End Set
    End Property

    Public Property Thursday() As Boolean
        Get
            Return CType(PropertyValue("Thursday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Thursday) Then
                Exit Property
            End If
            PropertyValue("Thursday") = Value
            Modified = True
        End Set
    End Property
    Public Property ThursdayBegin() As Date
        Get
            Return CType(PropertyValue("ThursdayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(ThursdayBegin) Then
                Exit Property
            End If
            PropertyValue("ThursdayBegin") = Value
            Modified = True
        End Set
    End Property
    Public Property ThursdayEnd() As Date
        Get
            Return CType(PropertyValue("ThursdayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(ThursdayEnd) Then
                Exit Property
            End If
            PropertyValue("ThursdayEnd") = Value
            Modified = True
        End Set
    End Property

    Public Property Friday() As Boolean
        Get
            Return CType(PropertyValue("Friday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Friday) Then
                Exit Property
            End If
            PropertyValue("Friday") = Value
            Modified = True
        End Set
    End Property
    Public Property FridayBegin() As Date
        Get
            Return CType(PropertyValue("FridayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(FridayBegin) Then
                Exit Property
            End If
            PropertyValue("FridayBegin") = Value
            Modified = True
        End Set
    End Property
    Public Property FridayEnd() As Date
        Get
            Return CType(PropertyValue("FridayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(FridayEnd) Then
                Exit Property
            End If
            PropertyValue("FridayEnd") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Weekend days get exactly the same off-by-default switch and 8:00 to 19:00 defaults as the
    ''' weekdays.
    ''' </summary>
    Public Property Saturday() As Boolean
        Get
            Return CType(PropertyValue("Saturday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Saturday) Then
                Exit Property
            End If
            PropertyValue("Saturday") = Value
            Modified = True
        End Set
    End Property
    Public Property SaturdayBegin() As Date
        Get
            Return CType(PropertyValue("SaturdayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(SaturdayBegin) Then
                Exit Property
            End If
            PropertyValue("SaturdayBegin") = Value
            Modified = True
        End Set
    End Property
    Public Property SaturdayEnd() As Date
        Get
            Return CType(PropertyValue("SaturdayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(SaturdayEnd) Then
                Exit Property
            End If
            PropertyValue("SaturdayEnd") = Value
            Modified = True
        End Set
    End Property

    Public Property Sunday() As Boolean
        Get
            Return CType(PropertyValue("Sunday"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            If Value.Equals(Sunday) Then
                Exit Property
            End If
            PropertyValue("Sunday") = Value
            Modified = True
        End Set
    End Property
    Public Property SundayBegin() As Date
        Get
            Return CType(PropertyValue("SundayBegin"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(SundayBegin) Then
                Exit Property
            End If
            PropertyValue("SundayBegin") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' The last key read here, SundayEnd, is also the last one registered in New. Every getter key
    ''' in this class has a matching AddProp line.
    ''' </summary>
    Public Property SundayEnd() As Date
        Get
            Return CType(PropertyValue("SundayEnd"), Date)
        End Get
        Set(ByVal Value As Date)
            If Value.Equals(SundayEnd) Then
                Exit Property
            End If
            PropertyValue("SundayEnd") = Value
            Modified = True
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Registers every key with its starting value. Each getter above depends on its key having
    ''' been added here, so this list and the accessors must be kept in step.
    ''' </summary>
    Public Sub New()
        AddProp("IsDateLimited", False)
        ' Reads the clock when the object is built, so two objects created at different moments
        ' start with different date windows.
        AddProp("DateBegin", Now)
        AddProp("DateEnd", Now)

        AddProp("IsTimeLimited", False)

        AddProp("Monday", False)
        ' The string is converted to a Date with CType at construction time. Every weekday Begin
        ' and End uses the same day, so with the defaults, ordering a pair depends on the time of
        ' day alone.
        AddProp("MondayBegin", CType("2004-05-30 8:00", Date))
        AddProp("MondayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Tuesday", False)
        AddProp("TuesdayBegin", CType("2004-05-30 8:00", Date))
        AddProp("TuesdayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Wednesday", False)
        AddProp("WednesdayBegin", CType("2004-05-30 8:00", Date))
        AddProp("WednesdayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Thursday", False)
        AddProp("ThursdayBegin", CType("2004-05-30 8:00", Date))
        AddProp("ThursdayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Friday", False)
        AddProp("FridayBegin", CType("2004-05-30 8:00", Date))
        AddProp("FridayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Saturday", False)
        AddProp("SaturdayBegin", CType("2004-05-30 8:00", Date))
        AddProp("SaturdayEnd", CType("2004-05-30 19:00", Date))

        AddProp("Sunday", False)
        AddProp("SundayBegin", CType("2004-05-30 8:00", Date))
        AddProp("SundayEnd", CType("2004-05-30 19:00", Date))
    End Sub

End Class
End Namespace
