Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports ADODB
Imports System.Math
Imports System.Data.SqlClient
Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

#Region "ACH Functionality"

    ''' <summary>
    ''' The body is empty, so each call returns at once without reading or changing any state.
    ''' </summary>
    Public Sub BuildACHTools()


    End Sub






#End Region

End Class
