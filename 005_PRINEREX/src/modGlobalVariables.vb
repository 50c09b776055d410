''' <summary>
''' Values shared by the report screens. conNotUsed/conAccess/conSQL are the values of intDatabase:
''' no database, the account database file (Jet/Access), SQL Server.
''' </summary>
Module modGlobalVariables
    Public Const conNotUsed As Integer = 0
    Public Const conAccess As Integer = 1
    Public Const conSQL As Integer = 2
End Module
