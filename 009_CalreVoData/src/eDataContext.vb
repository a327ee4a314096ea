''' <summary>
''' Where the connection is used; some providers change characters of string values for the
''' Web, Batch, Catalan and FoxProNetwork contexts.
''' </summary>
Public Enum eDataContext
    Standard = 0
    Web = 1
    Batch = 2
    Catalan = 3
    FoxProNetwork = 4
End Enum
