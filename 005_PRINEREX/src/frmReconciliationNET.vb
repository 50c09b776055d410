''' <summary>
''' Bank reconciliation page hosted in frmMainNET's right panel: each period of tblPeriods with its statement balances and whether it is reconciled.
''' </summary>
Public Class frmReconciliationNET
    Inherits frmGridList

    Public Sub New()
        MyBase.New("frmReconciliationNET", "Reconciliation", New Size(700, 450), "SELECT Period, [Month], BankStmt, GLStmt, Reconciled FROM tblPeriods ORDER BY Period")
        Me.FormBorderStyle = FormBorderStyle.None
    End Sub
End Class
