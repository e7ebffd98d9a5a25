' Stand-in for DAO (Jet): the enumerations and constants of DAO 3.6 that the code names, with their
' DAO values.
Namespace DAO

    Public Enum RecordsetTypeEnum
        dbOpenTable = 1
        dbOpenDynaset = 2
        dbOpenSnapshot = 4
        dbOpenForwardOnly = 8
        dbOpenDynamic = 16
    End Enum

    Public Enum DataTypeEnum
        dbBoolean = 1
        dbByte = 2
        dbInteger = 3
        dbLong = 4
        dbCurrency = 5
        dbSingle = 6
        dbDouble = 7
        dbDate = 8
        dbText = 10
        dbLongBinary = 11
        dbMemo = 12
        dbBigInt = 16
        dbDecimal = 20
    End Enum

    Public Enum FieldAttributeEnum
        dbFixedField = 1
        dbVariableField = 2
        dbAutoIncrField = 16
        dbUpdatableField = 32
    End Enum

    Public Enum UpdateTypeEnum
        dbUpdateRegular = 1
        dbUpdateCurrentRecord = 2
        dbUpdateBatch = 4
    End Enum

    ''' <summary>The code passes dbUpdateRegular (UpdateTypeEnum's value) under this name too.</summary>
    Public Enum UpdateCriteriaEnum
        dbUpdateRegular = 1
    End Enum

    Public Enum UpdateCriteria
        dbUpdateRegular = 1
    End Enum

    Public NotInheritable Class LanguageConstants
        Public Const dbLangSpanish As String = ";LANGID=0x040A;CP=1252;COUNTRY=0"
    End Class

End Namespace
