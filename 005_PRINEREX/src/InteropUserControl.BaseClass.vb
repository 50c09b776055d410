Imports Microsoft.Win32
Partial Public Class InteropUserControl
#Region "Windows Form Designer generated code "
    Inherits System.Windows.Forms.UserControl
#End Region 
End Class
