''' <summary>
''' Restores an account's SQL Server database from a .bak file with RESTORE DATABASE, replacing it.
''' </summary>
Public Class frmRestore
    Inherits frmDatabaseFile

    Public Sub New()
        MyBase.New("frmRestore", True)
    End Sub
End Class
