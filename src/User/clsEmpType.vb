Namespace User
''' <summary>
''' The type list of the employee list: employees are grouped by DepartmentNo, so the types are the
''' departments of pbDepartment.
''' </summary>
<Serializable()> Public Class clsEmpType
    Inherits clsPSSimpleNote

    Protected Overrides Function NewInstace() As User.BraviLin.IPSSimpleNote
        Return New clsEmpType
    End Function

    Protected Overrides Sub SetTableField()
        PropertyValue("TableName") = "pbDepartment"
        PropertyValue("RecNoFieldName") = "DepartmentNo"
        PropertyValue("RecNameFieldName") = "DepartmentName"
        PropertyValue("ListFormCaption") = "部门"
    End Sub
End Class
End Namespace
