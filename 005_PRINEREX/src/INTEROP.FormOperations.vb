Imports Infragistics.Win.UltraWinGrid

Partial Public Class InteropUserControl
    Inherits System.Windows.Forms.UserControl

#Region "Add/Remove Rows"
#End Region

#Region "PrintDocs"

#End Region

End Class
