''' <summary>
''' How CustomCreationFilter treats the quick-customize arrow of the ribbon's quick access toolbar.
''' </summary>
Public Enum ArrowRemoving
    Disable
    Remove
End Enum

''' <summary>
''' Values of intDatabase: 1 the account database file (Jet/Access), 2 SQL Server.
''' </summary>
Public Enum enumDatabase
    Access = 1
    SQLServer = 2
End Enum

Public Enum eDBTypes
    SQLServer = 2
    Oracle = 3
End Enum
