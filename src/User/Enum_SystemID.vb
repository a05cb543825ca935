Namespace User
    Public Enum Enum_SystemID
        ES_Quotation = 1
        ES_Contract = 2
        ES_Stock = 4
        ES_ProdPlan = 8
        ES_Cost = 16
        ES_Purchase = 32
        ES_CRM = 64
        ''' <summary>
        ''' All seven module bits, 1 + 2 + ... + 64. Update it whenever a module flag is added.
        ''' </summary>
        ES_AllSystem = 127
    End Enum
End Namespace
