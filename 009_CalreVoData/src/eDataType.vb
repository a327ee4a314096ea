''' <summary>
''' Parameter types. The providers index their own type tables (claIfxConnection.IfxDataType,
''' ClaOmdaConnection.OracleDataType, claSQLConnection.SQLDataType) with the integer value, so
''' the order must not change.
''' </summary>
Public Enum eDataType
    VarChar = 0
    DateTime = 1
    Bit = 2
    TinyInt = 3
    SmallInt = 4
    Int = 5
    BigInt = 6
    [Decimal] = 7
    Float = 8
    Text = 9
    Image = 10
    Time = 11
    DateTimeOffset = 12
End Enum
