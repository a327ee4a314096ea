''' <summary>
''' The database engines a connection can be made for; claDataObjectProvider picks the provider
''' from it.
''' </summary>
Public Enum eDataEngine
    SQLSERVER = 0
    SQLOLEDB = 1
    Oracle = 2
    OracleManagedDataAccess = 3
    Informix = 4
    OpenJET2007 = 5
End Enum
