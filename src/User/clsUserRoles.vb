' Makes each new item this collection creates a fresh clsUserRole.
Namespace User
Public Class clsUserRoles
    Inherits ComFun.clsPSObjectCollection

    Public Overrides Function NewItem() As Object
        Return New clsUserRole
    End Function

End Class
End Namespace
