' Holds one function-right entry: a title, a right value and a department number, each kept in the
' inherited property store with change tracking, plus a nested clsFunRightApplys collection.
' WholeModified combines this item's own Modified flag with the collection's, so a change in
' either marks the whole entry as changed. Setting WholeModified pushes the same flag to both.
Option Explicit On 

Namespace User
<Serializable()> _
    Public Class clsFunRight
        Inherits ComFun.clsPSCollectionItem

        Public Property FunTitle() As String
            Get
                FunTitle = PropertyValue("FunTitle")
            End Get
            Set(ByVal Value As String)
                If Value.Equals(FunTitle) Then Exit Property
                PropertyValue("FunTitle") = Value
                Modified = True
            End Set
        End Property

        Public Property RightData() As Integer
            Get
                RightData = PropertyValue("RightData")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(RightData) Then Exit Property
                PropertyValue("RightData") = Value
                Modified = True
            End Set
        End Property

        Public Property DeptNo() As Integer
            Get
                DeptNo = PropertyValue("DeptNo")
            End Get
            Set(ByVal Value As Integer)
                If Value.Equals(DeptNo) Then Exit Property
                PropertyValue("DeptNo") = Value
                Modified = True
            End Set
        End Property

        ''' <summary>
        ''' Replacing the collection does not set Modified; changes inside it show up through
        ''' WholeModified instead.
        ''' </summary>
        Public Property FunRightApplys() As clsFunRightApplys
            Get
                FunRightApplys = PropertyValue("FunRightApplys")
            End Get
            Set(ByVal Value As clsFunRightApplys)
                PropertyValue("FunRightApplys") = Value
            End Set
        End Property

        Public Overrides Property WholeModified() As Boolean
            Get
                WholeModified = Modified Or FunRightApplys.WholeModified
            End Get
            Set(ByVal Value As Boolean)
                Modified = Value
                FunRightApplys.WholeModified = Value
            End Set
        End Property


        ''' <summary>
        ''' Each instance starts with its own new collection, so WholeModified has one to read
        ''' before any other is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddProp("Funtitle", "")
            AddProp("RightData", 0)
            AddProp("DeptNo", 0)
            AddProp("FunRightApplys", New clsFunRightApplys)
        End Sub
    End Class

End Namespace
