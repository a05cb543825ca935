' ComFun: the maker's common library (enums). Names the program writes for one value are aliases.
Namespace ComFun
    Public Module ModuleEnum

        ''' <summary>
        ''' Several names share one number, so comparing with any alias works. Converting a value
        ''' back to text gives only one of its names.
        ''' </summary>
        Public Enum Enum_Action
            Unknow = 0
            AddNew = 1
            Add = 1
            ACT_Add = 1
            Modify = 2
            EditRec = 2
            ACT_Mod = 2
            ACT_Modify = 2
            Delete = 3
            DeleteRec = 3
            Drop = 3
            ACT_Delete = 3
            View = 4
            ViewRec = 4
            ACT_View = 4
            Check = 5
        End Enum

        Public Enum Enum_ExistsRecord
            Exists = 1
            RecordExist = 1
            ER_Yes = 1
            ER_Exists = 1
            SuccessReturn = 1
            NotExists = 0
            NoRecord = 0
            ER_NotExists = 0
            ''' <summary>
            ''' Error is bracketed because it is a Visual Basic keyword.
            ''' </summary>
            [Error] = -1
            Failed = -1
            ER_Error = -1
        End Enum

        Public Enum Enum_RecordIsUsed
            No = 0
            clsRecordIsNotUsed = 0
            Yes = 1
            clsRecordIsUsed = 1
            [Error] = -1
        End Enum

        Public Enum Enum_MoveButton
            First = 0
            MoveFirst = 0
            Previous = 1
            MovePrev = 1
            [Next] = 2
            MoveNext = 2
            Last = 3
            MoveLast = 3
            FindCurrentNo = 4
            MoveByID = 4
        End Enum

        ''' <summary>Rows of pbSystemParam (ParamNo).</summary>
        Public Enum Enum_SystemParam
            ''' <summary>
            ''' CompanyName and SystemName both read ParamNo 1 through ReadSystemParam.
            ''' </summary>
            CompanyName = 1
            SystemName = 1
            EnumAllowAutoCallout = 2
        End Enum

        ''' <summary>Part a user plays in sales (flags).</summary>
        Public Enum Enum_SalesType
            ''' <summary>
            ''' The values are powers of two, so they combine with Or; for example, Sales Or Tel is
            ''' 5. Doc and Documentary name the same bit.
            ''' </summary>
            None = 0
            Sales = 1
            Doc = 2
            Documentary = 2
            Tel = 4
            MarketingPerson = 4
        End Enum
    End Module
End Namespace
