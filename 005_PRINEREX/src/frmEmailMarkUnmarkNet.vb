' Holds the shared state for an email mark/unmark form. It has a SQL Server command, adapter and
' dataset, OleDb command and adapter counterparts, and a command builder for each provider. Two
' queries on tblmasterboth pick rows by Email_Status. Separate datasets and date ranges support
' further lists.
Imports System.data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.ComponentModel

Partial Public Class frmEmailMarkUnmarkNet
    Dim cmdEmailMarkUnmark As New SqlCommand
    Dim daEmailMarkUnmark As New SqlDataAdapter
    Dim dsEmailMarkUnmark As New DataSet

    ''' <summary>
    ''' OleDb counterparts of the SQL Server command and adapter above.
    ''' </summary>
    Dim cmdEmailMarkUnmarkBRD As New OleDb.OleDbCommand
    Dim daEmailMarkUnmarkBRD As New OleDb.OleDbDataAdapter

    Dim cmdbuilderEmailMarkUnmark As New SqlCommandBuilder
    Dim cmdbuilderEmailMarkUnmarkBRD As New OleDb.OleDbCommandBuilder

    Dim dtResendStart As Date
    Dim dtResendEnd As Date

    ''' <summary>
    ''' Picks rows with Email_Status 1 or 2. It returns the same ten columns as strEmailNeverSQL and
    ''' differs only in the status filter.
    ''' </summary>
    Dim strEmailSQL As String = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log From tblmasterboth WHERE (((tblmasterboth.Email_Status)=1)) OR (((tblmasterboth.Email_Status)=2));"
    ''' <summary>
    ''' Picks only rows with Email_Status 5.
    ''' </summary>
    Dim strEmailNeverSQL As String = "SELECT tblmasterboth.sourceseq, tblmasterboth.Email_Status, tblmasterboth.Date, tblmasterboth.Text3, tblmasterboth.Description, tblmasterboth.Text1, tblmasterboth.Amount, tblmasterboth.Text20, tblmasterboth.ImportNo, tblmasterboth.ACH_Log From tblmasterboth WHERE (tblmasterboth.Email_Status=5);"
    Public Event frmEmailMarkUnmarkNet As frmEmailMarkUnmarkNeteventhandler
    Dim bolCellChanged As Boolean = False

    ''' <summary>
    ''' A separate set, so that filling it leaves dsEmailMarkUnmark untouched.
    ''' </summary>
    Dim dsNeverSend As New DataSet
    ''' <summary>
    ''' The re-send list's own set, so that showing it leaves the Mark/Unmark list and its edits alone.
    ''' </summary>
    Dim dsReSend As New DataSet
    ''' <summary>
    ''' Start and end dates of the never-send range, kept apart from the re-send range.
    ''' </summary>
    Dim dtNeverSendStart As Date
    Dim dtNeverSendEnd As Date

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
