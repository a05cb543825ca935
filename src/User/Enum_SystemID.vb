Namespace User
    Public Enum Enum_SystemID
        ES_Quotation = 1
        ES_Contract = 2
        ES_Stock = 4
        ES_ProdPlan = 8
        ES_Cost = 16
        ES_Purchase = 32
        ES_CRM = 64
        ES_ContactBook = 128
        ES_Finance = 256
        ''' <summary>
        ''' All nine module bits, 1 + 2 + ... + 256. Update it whenever a module flag is added.
        ''' </summary>
        ES_AllSystem = 511
    End Enum
End Namespace
