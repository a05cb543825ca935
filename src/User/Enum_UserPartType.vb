Namespace User
    ''' <summary>
    ''' The part a user plays in sales, read from pbUserRight.PartType as flags. The values are
    ''' those of ComFun's Enum_SalesType, which writes the same column.
    ''' </summary>
    <System.Flags()> Public Enum Enum_UserPartType
        IsSales = ComFun.ModuleEnum.Enum_SalesType.Sales
        IsDocSales = ComFun.ModuleEnum.Enum_SalesType.Doc
        IsTelSales = ComFun.ModuleEnum.Enum_SalesType.Tel
    End Enum
End Namespace
