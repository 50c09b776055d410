''' <summary>
''' Backs up the account's SQL Server database (strSQLInitialCatalog) to a .bak file with BACKUP DATABASE.
''' </summary>
Public Class frmBackupRestore
    Inherits frmDatabaseFile

    Public Sub New()
        MyBase.New("frmBackupRestore", False)
    End Sub
End Class
