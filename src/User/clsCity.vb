Namespace User
''' <summary>
''' The cities of pbCity (CityNo, CityName), offered in the rights form's city and sale-area grids.
''' </summary>
<Serializable()> Public Class clsCity
    Inherits clsPSSimpleNote

    Protected Overrides Function NewInstace() As User.BraviLin.IPSSimpleNote
        Return New clsCity
    End Function

    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbCity"
        PropertyValue("RecNoFieldName") = "CityNo"
        PropertyValue("RecNameFieldName") = "CityName"
        PropertyValue("ListFormCaption") = "城市"
    End Sub

    ''' <summary>
    ''' The city number of a name; 0 when no city has that name.
    ''' </summary>
    Public Function GetRecNoFromRecName(ByVal RecName As String) As Integer
        Return GetRecNoFromName(RecName)
    End Function
End Class
End Namespace
