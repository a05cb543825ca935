' Declares user permissions as bit flags, a three-level scope for applying them, and
' receipt-editing rights.
Namespace User
    ''' <summary>
    ''' Each right is a distinct power of two, so rights combine with Or and are tested with And;
    ''' UR_View Or UR_Print gives 136.
    ''' </summary>
    Public Enum Enum_UserRight
        UR_None = 0
        UR_AddNew = 1
        UR_Modify = 2
        UR_Delete = 4
        UR_View = 8
        UR_UpdateStatus = 16
        UR_ViewList = 32
        UR_ViewReport = 64

        UR_Print = 128
        UR_PrintList = 256
        UR_PrintReport = 512

        UR_Copy = 1024

        UR_ViewAmount = 2048
        UR_ModifyAmount = 4096
        UR_ViewPrice = 8192
        UR_ModifyPrice = 16384
    End Enum

    ''' <summary>
    ''' These are sequential values, not flags, so a scope is exactly one of the three.
    ''' </summary>
    Public Enum Enum_UserRightApply
        URA_Self = 0
        URA_SameGroup = 1
        URA_All = 2
    End Enum

    Public Enum Enum_EditReceiptRight
        None = 0
        EditBankReceipt = 1
        EditCashReceipt = 2
        EditBadDebtsReceipt = 4
        ''' <summary>
        ''' The combined members are built from the single bits, so EditAllReceipt is 1 Or 2 Or 4 =
        ''' 7.
        ''' </summary>
        EditBankCashReceipt = EditBankReceipt Or EditCashReceipt
        EditBankBadDebtsReceipt = EditBankReceipt Or EditBadDebtsReceipt
        EditCashBadDebtsReceipt = EditCashReceipt Or EditBadDebtsReceipt
        EditAllReceipt = EditBankReceipt Or EditCashReceipt Or EditBadDebtsReceipt
    End Enum
End Namespace
