' Supplies the database name, server, login user and password, either from local connection
' parameters or from the file-transfer web service. Each of the four functions checks
' CurDataParam.DirectAccess first. When it is set, the matching CurDataParam field is returned
' unchanged. Otherwise a new service client is created, passed to ConfigProxy, queried, and its
' reply is run through clsUser.ConvertSepcialString. Nothing is cached, so every call on the
' service path builds a new client and makes a new request.
Imports ComFun
Imports ComFun.ServiceFileTransfer30
Imports ComFun.WebModule

Namespace User
Public Module ModulePublic
    
    ''' <summary>
    ''' Kept in a public module, so one instance is shared by all code that imports it.
    ''' </summary>
    Public CurUser As New clsUser  '当前登陆员工
    
    Function WebDatabaseName() As String
        If ModuleCommonFunction.CurDataParam.DirectAccess Then
            WebDatabaseName = CurDataParam.Database
            Exit Function
        End If
        Dim x As New ComFun.ServiceFileTransfer30.ServiceFileTransfer30Wse
        ConfigProxy(x)
        WebDatabaseName = clsUser.ConvertSepcialString(x.DatabaseName())
    End Function

    Function WebDatabaseServerName() As String
        If ModuleCommonFunction.CurDataParam.DirectAccess Then
            WebDatabaseServerName = CurDataParam.Server
            Exit Function
        End If
        Dim x As New ComFun.ServiceFileTransfer30.ServiceFileTransfer30Wse
        ConfigProxy(x)
        WebDatabaseServerName = clsUser.ConvertSepcialString(x.DatabaseServerName())
    End Function

    Function WebDatabaseLoginUserName() As String
        If ModuleCommonFunction.CurDataParam.DirectAccess Then
            WebDatabaseLoginUserName = CurDataParam.User
            Exit Function
        End If
        Dim x As New ComFun.ServiceFileTransfer30.ServiceFileTransfer30Wse
        ConfigProxy(x)
        WebDatabaseLoginUserName = clsUser.ConvertSepcialString(x.DatabaseLoginUserName())
    End Function

    Function WebDatabaseLoginPassword() As String
        If ModuleCommonFunction.CurDataParam.DirectAccess Then
            WebDatabaseLoginPassword = CurDataParam.Password
            Exit Function
        End If
        Dim x As New ComFun.ServiceFileTransfer30.ServiceFileTransfer30Wse
        ConfigProxy(x)
        WebDatabaseLoginPassword = clsUser.ConvertSepcialString(x.DatabaseLoginPassword())
    End Function

End Module
End Namespace
