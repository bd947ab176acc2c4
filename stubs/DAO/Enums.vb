' Stands in for DAO (the Access database engine) over SQLite: the enumerations and the
' db… constants the program passes to CreateField, Attributes and Update.

Namespace DAO

    ''' <summary>
    ''' Field data types. Each maps to the Access type name used as the SQLite declared type
    ''' (TEXT(n), MEMO, LONG, DOUBLE, ...), so a table read back gives the same type.
    ''' </summary>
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
        dbMemo = 12
    End Enum

    Public Enum FieldAttributeEnum
        dbAutoIncrField = 16
    End Enum

    Public Enum UpdateTypeEnum
        dbUpdateRegular = 1
    End Enum

    ''' <summary>
    ''' The constants the files use without the enumeration's name (modCreateFile, which imports
    ''' DAO). They are Integers so that Tuple.Create("BID", dbLong, 0, 1) gives the
    ''' Tuple(Of String, Integer, Integer, Integer) its lists hold.
    ''' </summary>
    Public Module DBConstants
        Public Const dbLong As Integer = DataTypeEnum.dbLong
        Public Const dbDouble As Integer = DataTypeEnum.dbDouble
        Public Const dbText As Integer = DataTypeEnum.dbText
        Public Const dbMemo As Integer = DataTypeEnum.dbMemo
        Public Const dbDate As Integer = DataTypeEnum.dbDate
        Public Const dbAutoIncrField As Integer = FieldAttributeEnum.dbAutoIncrField
    End Module

End Namespace
