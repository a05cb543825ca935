' Represents one role assignment. It holds a detail number, a user number, the role's number, ID
' and name, an input type's number and name, and the requesting user's number and ID. All of these
' are stored in the inherited property store under keys registered in New. Each setter writes the
' value and raises Modified only when the new value differs from the stored one, so setting an
' unchanged value never marks the item as modified.
Option Strict On
Namespace User
Public Class clsUserRole
    Inherits ComFun.clsPSCollectionItem

#Region "  *** プロパティ ***  "
    ''' 明細番号
    Public Property DetailNo() As Integer
        Get
            ' The key must match the string passed to AddProp in New. The CType cast expects an
            ' Integer there.
            Return CType(PropertyValue("DetailNo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(DetailNo) Then
                Exit Property
            End If
            PropertyValue("DetailNo") = Value
            Modified = True
        End Set
    End Property
    ''' ユーザー番号
    Public Property UserNo() As Integer
        Get
            Return CType(PropertyValue("UserNo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(UserNo) Then
                Exit Property
            End If
            PropertyValue("UserNo") = Value
            Modified = True
        End Set
    End Property
    ''' 権限番号
    Public Property RoleNo() As Integer
        Get
            Return CType(PropertyValue("RoleNo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(RoleNo) Then
                Exit Property
            End If
            PropertyValue("RoleNo") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' 権限ID
    ''' </summary>
    Public Property RoleID() As String
        Get
            Return CType(PropertyValue("RoleID"), String)
        End Get
        Set(ByVal Value As String)
            ' For strings, Equals compares ordinally and is case-sensitive. Changing only the
            ' letter case, for example from "admin" to "Admin", is therefore a real change that
            ' gets stored and sets Modified.
            If Value.Equals(RoleID) Then
                Exit Property
            End If
            PropertyValue("RoleID") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' 権限名称
    ''' </summary>
    Public Property RoleName() As String
        Get
            Return CType(PropertyValue("RoleName"), String)
        End Get
        Set(ByVal Value As String)
            If Value.Equals(RoleName) Then
                Exit Property
            End If
            PropertyValue("RoleName") = Value
            Modified = True
        End Set
    End Property
    ''' 入力種別番号
    Public Property NoteTypeNo() As Integer
        Get
            Return CType(PropertyValue("NoteTypeNo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(NoteTypeNo) Then
                Exit Property
            End If
            PropertyValue("NoteTypeNo") = Value
            Modified = True
        End Set
    End Property
    ''' 入力種別名称
    Public Property NoteTypeName() As String
        Get
            Return CType(PropertyValue("NoteTypeName"), String)
        End Get
        Set(ByVal Value As String)
            If Value.Equals(NoteTypeName) Then
                Exit Property
            End If
            PropertyValue("NoteTypeName") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' 申請ユーザー番号
    ''' </summary>
    Public Property ReqUserNo() As Integer
        Get
            ' Kept separately from UserNo. Setting one never touches the other.
            Return CType(PropertyValue("ReqUserNo"), Integer)
        End Get
        Set(ByVal Value As Integer)
            If Value.Equals(ReqUserNo) Then
                Exit Property
            End If
            PropertyValue("ReqUserNo") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' 申請ユーザーID
    ''' </summary>
    Public Property ReqUserID() As String
        Get
            Return CType(PropertyValue("ReqUserID"), String)
        End Get
        Set(ByVal Value As String)
            If Value.Equals(ReqUserID) Then
                Exit Property
            End If
            PropertyValue("ReqUserID") = Value
            Modified = True
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Numbers start at 0 and strings at empty. A new item reads back these values until it is
    ''' assigned, and assigning a default again leaves Modified unchanged.
    ''' </summary>
    Public Sub New()
        AddProp("DetailNo", 0)

        AddProp("UserNo", 0)

        AddProp("RoleNo", 0)
        AddProp("RoleID", "")
        AddProp("RoleName", "")

        AddProp("NoteTypeNo", 0)
        AddProp("NoteTypeName", "")

        ' This key and the next must match the ones read by ReqUserNo and ReqUserID.
        AddProp("ReqUserNo", 0)      '//申請ユーザー番号
        AddProp("ReqUserID", "")    '//申請ユーザーID
    End Sub

End Class
End Namespace
