Namespace User
''' <summary>
''' The sale areas of pbArea (AreaNo, AreaName), each belonging to a city (CityNo).
''' </summary>
<Serializable()> Public Class clsArea
    Inherits clsPSSimpleNote

    Protected Overrides Function NewInstace() As User.BraviLin.IPSSimpleNote
        Return New clsArea
    End Function

    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbArea"
        PropertyValue("RecNoFieldName") = "AreaNo"
        PropertyValue("RecNameFieldName") = "AreaName"
        PropertyValue("ListFormCaption") = "区域"
    End Sub

    ''' <summary>
    ''' The areas of one city as a grid combo list "#AreaNo;AreaName|...", so that the chosen
    ''' item's data is the area number. No area, or a failed read, gives "".
    ''' </summary>
    Public Overloads Function ComboList(ByVal CityNo As Integer) As String
        Dim t As New DataTable
        Try
            Using cn As System.Data.SqlClient.SqlConnection = ComFun.NewConnection()
                Dim cmd As New System.Data.SqlClient.SqlCommand("Select AreaNo, AreaName From pbArea Where CityNo = @CityNo Order By AreaNo", cn)
                cmd.Parameters.AddWithValue("@CityNo", CityNo)
                Call New System.Data.SqlClient.SqlDataAdapter(cmd).Fill(t)
            End Using
        Catch ex As Exception
            ComFun.AlertError(ex)
            Return ""
        End Try
        Dim s As String = ""
        For Each dr As DataRow In t.Rows
            If s <> "" Then s &= "|"
            s &= "#" & CStr(dr("AreaNo")) & ";" & CStr(dr("AreaName"))
        Next
        Return s
    End Function
End Class
End Namespace
