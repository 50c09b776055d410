' Writes an HTML summary of matching QuickBooks Online transaction lines into the Memo_Field of
' each pending row in tblHoldingGLIntegration. One form method does this in a fixed order. It
' builds a CData QuickBooks Online connection string from decrypted stored OAuth tokens, then
' probes the local holding table once for each transaction code (P, B, S and A) to learn whether
' rows exist and what date span they cover. It then loads the holding rows into a DataSet with a
' command builder attached and makes one QuickBooks fetch per code over that span. Each matching
' holding row gets its memo table and is saved back through the adapter. The local store is Jet
' through OleDb when intDatabase is 1 and SQL Server otherwise, and the commands, connections,
' adapters and DataSets come from shared class state.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmQuickBooksOnline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in this order: connection builder, four existence and date-range probes, loading of the
    ''' holding rows, layout settings from rsttblPersistent2, rsttblPersistent3 and rsttblACH, then
    ''' four passes that fill memos. On the Jet path it finally closes cnnhomebrd and reopens it
    ''' against strdeskaccountpath. Any exception goes to the Catch, which shows a message box
    ''' naming this procedure with the error text and number. Nothing is rethrown, and each row is
    ''' saved as soon as its memo is built, so a failure partway leaves the earlier memos stored.
    ''' </summary>
    Private Sub cmdPopulateEmailDetails()

        ' First and last holding-table dates for code 'P'. They are read from min and max only
        ' when that code has at least one counted row. Otherwise they keep the Date default, but
        ' the matching fetch is then skipped, so the default never reaches a query.
        Dim dtABGLBank1First As Date
        ' Upper bound for the 'P' fetch. It is compared with <= in the QuickBooks query, so the
        ' last day is included.
        Dim dtABGLBank1Last As Date
        ' Date span of the 'B' holding rows. It is the only filter the bill-payment query applies,
        ' because that query takes no account parameter.
        Dim dtABGLBank2First As Date
        ' Upper bound for the 'B' fetch, taken from max over the same filter as the 'B' count
        ' probe.
        Dim dtABGLBank2Last As Date
        ' Date span of the 'S' holding rows. It bounds the SalesReceiptLineItems fetch together
        ' with the bank account filter.
        Dim dtABGLBank3First As Date
        ' Upper bound for the 'S' fetch. It is inclusive, like the other three.
        Dim dtABGLBank3Last As Date
        ' Date span of the 'A' holding rows. It bounds the PaymentLineItems fetch together with
        ' the bank account filter.
        Dim dtABGLBank4First As Date
        ' Upper bound for the 'A' fetch, read only after the 'A' count is found to be non-zero.
        Dim dtABGLBank4Last As Date
        ' A single HTML buffer shared by all four passes. Each memo restarts it with the header
        ' row before any data rows are appended, and that restart happens only after at least one
        ' line item matched. Text from an earlier holding row therefore never leaks into the next
        ' memo.
        Dim strMemoHTML As String
        ' Covers the whole procedure, including the QuickBooks connections. Because of that, a
        ' provider or network error during any fetch ends every remaining pass.
        Try
            ' The access token is decrypted from strSamplePers3Memo01 when both
            ' bolSingle_Multiple_CompanyIDs and bolUsecnnSample are true, and from
            ' strPers3Pers3Memo01 otherwise. The refresh token follows the same choice, but it is
            ' set only when bolSuppressTokenRefresh is False and the stored text is non-empty.
            ' Client ID and secret are always set. CallbackURL is set only when
            ' boloAuth_Old_Curent is False. CompanyId uses the same sample-or-Pers3 choice. The
            ' class fields strEncryption3Text44 and strEncryption3Memo02 are overwritten as a side
            ' effect. DBRP.ToString opens every QuickBooks connection below.
            Dim DBRP As System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder
8770:       DBRP = New System.Data.CData.QuickBooksOnline.QuickBooksOnlineConnectionStringBuilder
8772:       DBRP.Offline = False
8774:       Dim MyCryptKeeper As New CryptKeeper
8776:       If bolSingle_Multiple_CompanyIDs Then
8778:           If bolUsecnnSample Then
8780:               strEncryption3Text44 = strSamplePers3Memo01
8782:               DBRP.OAuthAccessToken = MyCryptKeeper.Decrypt(strEncryption3Text44)
8784:               If bolSuppressTokenRefresh = False Then
8786:                   strEncryption3Memo02 = strSamplePers3Memo02
8788:                   If Len(strEncryption3Memo02) < 1 Then
                        Else
8792:                       DBRP.OAuthRefreshToken = MyCryptKeeper.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                Else
8800:               strEncryption3Text44 = strPers3Pers3Memo01
8802:               DBRP.OAuthAccessToken = MyCryptKeeper.Decrypt(strEncryption3Text44)
8804:               If bolSuppressTokenRefresh = False Then
8806:                   strEncryption3Memo02 = strPers3Pers3Memo02
8808:                   If Len(strEncryption3Memo02) < 1 Then
                        Else
8812:                       DBRP.OAuthRefreshToken = MyCryptKeeper.Decrypt(strEncryption3Memo02)
                        End If
                    End If
                End If
            Else
8822:           strEncryption3Text44 = strPers3Pers3Memo01
8824:           DBRP.OAuthAccessToken = MyCryptKeeper.Decrypt(strEncryption3Text44)
8826:           If bolSuppressTokenRefresh = False Then
8828:               strEncryption3Memo02 = strPers3Pers3Memo02
8830:               If Len(strEncryption3Memo02) < 1 Then
                    Else
8834:                   DBRP.OAuthRefreshToken = MyCryptKeeper.Decrypt(strEncryption3Memo02)
                    End If
                End If
            End If
8842:       DBRP.OAuthClientId = OAuthClientId
8844:       DBRP.OAuthClientSecret = OAuthClientSecret
8846:       If boloAuth_Old_Curent Then
                'Do Not Set Call Back
            Else
8850:           DBRP.CallbackURL = OAuthCallBackRedirect
            End If

8854:       If bolSingle_Multiple_CompanyIDs Then
8856:           If bolUsecnnSample Then
8858:               DBRP.CompanyId = strSamplePers3Text42
                Else
8862:               DBRP.CompanyId = strPers3Pers3Text42
                End If
            Else
8868:           DBRP.CompanyId = strPers3Pers3Text42
            End If

            ' True only when the 'P' count probe returns a non-null value above zero. When False,
            ' the whole 'P' fetch and memo pass is skipped and no QuickBooks connection is opened
            ' for it.
            Dim bolAllBankGLBank1Exists As Boolean
            ' Gate for the bill-payment pass. It is set from the 'B' probe using the same null and
            ' zero rules.
            Dim bolAllBankGLBank2Exists As Boolean
            ' Gate for the sales-receipt pass, set from the 'S' probe.
            Dim bolAllBankGLBank3Exists As Boolean
            ' Gate for the payment pass, set from the 'A' probe.
            Dim bolAllBankGLBank4Exists As Boolean
            ' The probe counts the date column, so only rows whose date is non-null are counted.
            ' The filter is Text14 equal to the code, DoNotImport false, and Text3 longer than two
            ' characters. For example, three 'P' rows of which one has a null date give a count of
            ' 2, and the flag is set to True. ExecuteScalar runs twice, once for the DBNull test
            ' and once for the value.
            Dim intAllBankGLBank1Count As Integer
            ' Count for 'B'. The Jet probe counts DateUse and compares DoNotImport with False; the
            ' SQL Server probe counts Date and compares DoNotImport with 0.
            Dim intAllBankGLBank2Count As Integer
            ' Count for 'S'. It is read only to decide the flag; the value itself is not used
            ' after that.
            Dim intAllBankGLBank3Count As Integer
            ' Count for 'A'. Zero and DBNull are treated the same way: the flag stays False.
            Dim intAllBankGLBank4Count As Integer

8904:       If intDatabase = 1 Then
8906:           commandbrd.CommandType = CommandType.Text
8908:           commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False AND LEN(Text3) > 2"
8910:           commandbrd.Connection = cnnhomebrd
8912:           If commandbrd.ExecuteScalar Is DBNull.Value Then
8914:               bolAllBankGLBank1Exists = False
                Else
8918:               intAllBankGLBank1Count = CInt(commandbrd.ExecuteScalar)
8920:               If intAllBankGLBank1Count = 0 Then
8922:                   bolAllBankGLBank1Exists = False
                    Else
8926:                   bolAllBankGLBank1Exists = True
8928:                   commandbrd.Connection = cnnhomebrd
8930:                   commandbrd.CommandText = "Select min(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False AND LEN(Text3) > 2"
8932:                   dtABGLBank1First = commandbrd.ExecuteScalar
8934:                   commandbrd.Connection = cnnhomebrd
8936:                   commandbrd.CommandText = "Select max(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = False AND LEN(Text3) > 2"
8938:                   dtABGLBank1Last = commandbrd.ExecuteScalar
                    End If
                End If

8944:           commandbrd.CommandType = CommandType.Text
8946:           commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = False AND LEN(Text3) > 2"
8948:           commandbrd.Connection = cnnhomebrd
8950:           If commandbrd.ExecuteScalar Is DBNull.Value Then
8952:               bolAllBankGLBank2Exists = False
                Else
8956:               intAllBankGLBank2Count = CInt(commandbrd.ExecuteScalar)
8958:               If intAllBankGLBank2Count = 0 Then
8960:                   bolAllBankGLBank2Exists = False
                    Else
8964:                   bolAllBankGLBank2Exists = True
8966:                   commandbrd.Connection = cnnhomebrd
8968:                   commandbrd.CommandText = "Select min(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = False AND LEN(Text3) > 2"
8970:                   dtABGLBank2First = commandbrd.ExecuteScalar
8972:                   commandbrd.Connection = cnnhomebrd
8974:                   commandbrd.CommandText = "Select max(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = False AND LEN(Text3) > 2"
8976:                   dtABGLBank2Last = commandbrd.ExecuteScalar
                    End If
                End If

8982:           commandbrd.CommandType = CommandType.Text
8984:           commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = False AND LEN(Text3) > 2"
8986:           commandbrd.Connection = cnnhomebrd
8988:           If commandbrd.ExecuteScalar Is DBNull.Value Then
8990:               bolAllBankGLBank3Exists = False
                Else
8994:               intAllBankGLBank3Count = CInt(commandbrd.ExecuteScalar)
8996:               If intAllBankGLBank3Count = 0 Then
8998:                   bolAllBankGLBank3Exists = False
                    Else
9002:                   bolAllBankGLBank3Exists = True
9004:                   commandbrd.Connection = cnnhomebrd
9006:                   commandbrd.CommandText = "Select min(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = False AND LEN(Text3) > 2"
9008:                   dtABGLBank3First = commandbrd.ExecuteScalar
9010:                   commandbrd.Connection = cnnhomebrd
9012:                   commandbrd.CommandText = "Select max(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = False AND LEN(Text3) > 2"
9014:                   dtABGLBank3Last = commandbrd.ExecuteScalar
                    End If
                End If

9020:           commandbrd.CommandType = CommandType.Text
9022:           commandbrd.CommandText = "Select count(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = False AND LEN(Text3) > 2"
9024:           commandbrd.Connection = cnnhomebrd
9026:           If commandbrd.ExecuteScalar Is DBNull.Value Then
9028:               bolAllBankGLBank4Exists = False
                Else
9032:               intAllBankGLBank4Count = CInt(commandbrd.ExecuteScalar)
9034:               If intAllBankGLBank4Count = 0 Then
9036:                   bolAllBankGLBank4Exists = False
                    Else
9040:                   bolAllBankGLBank4Exists = True
9042:                   commandbrd.Connection = cnnhomebrd
9044:                   commandbrd.CommandText = "Select min(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = False AND LEN(Text3) > 2"
9046:                   dtABGLBank4First = commandbrd.ExecuteScalar
9048:                   commandbrd.Connection = cnnhomebrd
9050:                   commandbrd.CommandText = "Select max(DateUse) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = False AND LEN(Text3) > 2"
9052:                   dtABGLBank4Last = commandbrd.ExecuteScalar
                    End If
                End If
            Else
9060:           commandbrd.CommandType = CommandType.Text
9062:           command2.CommandText = "Select count(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = 0 AND LEN(Text3) > 2"
9064:           command2.Connection = cnnhome
9066:           If command2.ExecuteScalar Is DBNull.Value Then
9068:               bolAllBankGLBank1Exists = False
                Else
9072:               intAllBankGLBank1Count = CInt(command2.ExecuteScalar)
9074:               If intAllBankGLBank1Count = 0 Then
9076:                   bolAllBankGLBank1Exists = False
                    Else
9080:                   bolAllBankGLBank1Exists = True
9082:                   command2.Connection = cnnhome
9084:                   command2.CommandText = "Select min(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = 0 AND LEN(Text3) > 2"
9086:                   dtABGLBank1First = command2.ExecuteScalar
9088:                   command2.Connection = cnnhome
9090:                   command2.CommandText = "Select max(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'P' AND DoNotImport = 0 AND LEN(Text3) > 2"
9092:                   dtABGLBank1Last = command2.ExecuteScalar
                    End If
                End If

9098:           command2.CommandType = CommandType.Text
9100:           command2.CommandText = "Select count(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = 0 AND LEN(Text3) > 2"
9102:           command2.Connection = cnnhome
9104:           If command2.ExecuteScalar Is DBNull.Value Then
9106:               bolAllBankGLBank2Exists = False
                Else
9110:               intAllBankGLBank2Count = CInt(command2.ExecuteScalar)
9112:               If intAllBankGLBank2Count = 0 Then
9114:                   bolAllBankGLBank2Exists = False
                    Else
9118:                   bolAllBankGLBank2Exists = True
9120:                   command2.Connection = cnnhome
9122:                   command2.CommandText = "Select min(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = 0 AND LEN(Text3) > 2"
9124:                   dtABGLBank2First = command2.ExecuteScalar
9126:                   command2.Connection = cnnhome
9128:                   command2.CommandText = "Select max(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'B' AND DoNotImport = 0 AND LEN(Text3) > 2"
9130:                   dtABGLBank2Last = command2.ExecuteScalar
                    End If
                End If

9136:           command2.CommandType = CommandType.Text
9138:           command2.CommandText = "Select count(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = 0 AND LEN(Text3) > 2"
9140:           command2.Connection = cnnhome
9142:           If command2.ExecuteScalar Is DBNull.Value Then
9144:               bolAllBankGLBank3Exists = False
                Else
9148:               intAllBankGLBank3Count = CInt(command2.ExecuteScalar)
9150:               If intAllBankGLBank3Count = 0 Then
9152:                   bolAllBankGLBank3Exists = False
                    Else
9156:                   bolAllBankGLBank3Exists = True
9158:                   command2.Connection = cnnhome
9160:                   command2.CommandText = "Select min(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = 0 AND LEN(Text3) > 2"
9162:                   dtABGLBank3First = command2.ExecuteScalar
9164:                   command2.Connection = cnnhome
9166:                   command2.CommandText = "Select max(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'S' AND DoNotImport = 0 AND LEN(Text3) > 2"
9168:                   dtABGLBank3Last = command2.ExecuteScalar
                    End If
                End If

9174:           command2.CommandType = CommandType.Text
9176:           command2.CommandText = "Select count(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = 0 AND LEN(Text3) > 2"
9178:           command2.Connection = cnnhome
9180:           If command2.ExecuteScalar Is DBNull.Value Then
9182:               bolAllBankGLBank4Exists = False
                Else
9186:               intAllBankGLBank4Count = CInt(command2.ExecuteScalar)
9188:               If intAllBankGLBank4Count = 0 Then
9190:                   bolAllBankGLBank4Exists = False
                    Else
9194:                   bolAllBankGLBank4Exists = True
9196:                   command2.Connection = cnnhome
9198:                   command2.CommandText = "Select min(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = 0 AND LEN(Text3) > 2"
9200:                   dtABGLBank4First = command2.ExecuteScalar
9202:                   command2.Connection = cnnhome
9204:                   command2.CommandText = "Select max(Date) FROM tblHoldingGLIntegration WHERE Text14 = 'A' AND DoNotImport = 0 AND LEN(Text3) > 2"
9206:                   dtABGLBank4Last = command2.ExecuteScalar
                    End If
                End If
            End If
            'FINISH 4 Sets Of

9214:       strSQL = "SELECT SourceSeq, DoNotImport, Amount, Description, Date, DateUse, NotOnFile_Invalid, Memo_Field, Text7, Text12, Text14, Text3 FROM tblHoldingGLIntegration WHERE DoNotImport=False"

9216:       Select Case intDatabase
                ' Jet accepts the False literal as written, so the SELECT text is left unchanged.
                Case 1

                ' SQL Server gets the whole statement lowercased, and then "false" is replaced
                ' with the number 0, which Replace turns into the text "0". The ending "WHERE
                ' DoNotImport=False" therefore becomes "where donotimport=0". The base text
                ' contains no True, so the second replacement changes nothing. Any intDatabase
                ' value other than 1 or 2 leaves the text untouched.
                Case 2
9220:               strSQL = Replace(LCase(strSQL), "false", 0)
9222:               strSQL = Replace(LCase(strSQL), "true", 1)
            End Select

9246:       If intDatabase = 1 Then
9248:           commandbrd.Connection = cnnhomebrd
9250:           commandbrd.CommandType = CommandType.Text
9252:           commandbrd.CommandText = strSQL
9254:           dsrecordsbrd = New DataSet
9256:           daRecordsbrd.SelectCommand = commandbrd
9258:           daRecordsbrd.Fill(dsrecordsbrd)
                ' Building this builder over daRecordsbrd after Fill is what gives
                ' daRecordsbrd.Update an UPDATE command for the Memo_Field writes in the Jet
                ' passes. The builder derives that command from the SELECT, so the selected
                ' columns must include a primary key or unique column. Fill names the single
                ' result table Table, which the loops fetch as Tables("table"); DataSet table
                ' lookup ignores case.
                Dim cbbrd As OleDbCommandBuilder
9260:           cbbrd = New OleDbCommandBuilder(daRecordsbrd)
            Else
9264:           command2.Connection = cnnhome
9266:           command2.CommandType = CommandType.Text
9268:           command2.CommandText = strSQL
9270:           dsRecords = New DataSet
9272:           daRecords.SelectCommand = command2
9274:           daRecords.FillSchema(dsRecords, SchemaType.Source)
9276:           daRecords.Fill(dsRecords)
                ' FillSchema runs before Fill so that dsRecords carries the source table's key and
                ' column metadata. The SqlCommandBuilder then supplies the UPDATE that
                ' daRecords.Update uses in the SQL Server passes.
                Dim cb As SqlCommandBuilder
9278:           cb = New SqlCommandBuilder(daRecords)
            End If

            ' Start of the range picked on the form, converted with CDate. The QuickBooks fetches
            ' below take their ranges from the per-code first and last dates, not from this value.
            Dim dtFrom As Date
            ' End of the range picked on the form, read in the same way from dtQBOEEnd.
            Dim dtThru As Date
9286:       dtFrom = CDate(dtQBOEStart.Value)
9288:       dtThru = CDate(dtQBOEEnd.Value)

            ' Width attribute of every memo table. A null or empty fldReportAllBankGL gives 80;
            ' otherwise CInt converts it, and a non-numeric value raises into the Catch before any
            ' memo is written. For example, "100" gives 100.
            Dim intTableWidth As Integer
            ' An empty unit is used when fldPers3bool04 is True, so the width is a bare number;
            ' otherwise the unit is "%". With a width of 80 and the flag False, the attribute
            ' reads width='80%'.
            Dim strTableWidthUnit As String
9302:       If rsttblPersistent2.Fields("fldReportAllBankGL").Value Is DBNull.Value Or Len(rsttblPersistent2.Fields("fldReportAllBankGL").Value) < 1 Then
9304:           intTableWidth = 80
            Else
9308:           intTableWidth = CInt(rsttblPersistent2.Fields("fldReportAllBankGL").Value)
            End If

9314:       If rsttblPersistent3.Fields("fldPers3bool04").Value = True Then
9316:           strTableWidthUnit = ""
            Else
9320:           strTableWidthUnit = "%"
            End If

            ' Every table has seven cells per row. In the header they are sized by fldPers3Long05,
            ' 11, 10, 12, 13, 14 and 15, in that order. Cell one is the amount and cell three is
            ' the description. &nbsp; fills the cells that have no content so they still take up
            ' their width.
            Dim strBlankCell As String
            ' Used only by the bill-payment rows. Line_Amount goes through CStr and
            ' Double.TryParse, and a parse failure becomes 0. A VendorCredit line is then negated,
            ' so "40" turns into -40. FormatCurrency with 2 decimals prints that as a negative
            ' amount in the current culture's currency format.
            Dim dblLineAmount As Double
9340:       Dim intColumnWidth05 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long05").Value)
9342:       Dim intColumnWidth06 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long06").Value)
9344:       Dim intColumnWidth07 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long07").Value)
9346:       Dim intColumnWidth08 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long08").Value)
9360:       Dim intColumnWidth10 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long10").Value)
9362:       Dim intColumnWidth11 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long11").Value)
9364:       Dim intColumnWidth12 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long12").Value)
9366:       Dim intColumnWidth13 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long13").Value)
9368:       Dim intColumnWidth14 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long14").Value)
9370:       Dim intColumnWidth15 As Integer = CInt(rsttblPersistent3.Fields("fldPers3Long15").Value)

            '4-311-00 AMOUNT PAID
            '4-312-00 TRANSACTION DESCRIPTION
            '4-313-00 DISCOUNT AMOUNT TAKEN
            '4-314-00 INVOICE NUMBER
            '4-315-00 INVOICE DATE FIELD
9384:       Dim strAmountPaidHeader As String = rsttblPersistent3.Fields("fldPers3Text29").Value & ""
9386:       Dim strDescriptionHeader As String = rsttblPersistent3.Fields("fldPers3Text30").Value & ""
9388:       Dim strDiscountHeader As String = rsttblPersistent3.Fields("fldPers3Text31").Value & ""
9390:       Dim strInvoiceHeader As String = rsttblPersistent3.Fields("fldPers3Text32").Value & ""
9392:       Dim strDateHeader As String = rsttblPersistent3.Fields("fldPers3Text33").Value & ""
9394:       strAmountPaidHeader = strAmountPaidHeader.Trim
9396:       strDescriptionHeader = strDescriptionHeader.Trim
9398:       strDiscountHeader = strDiscountHeader.Trim
9400:       strInvoiceHeader = strInvoiceHeader.Trim
9402:       strDateHeader = strDateHeader.Trim
9404:       Dim bolPers3Bool13 As Boolean = CBool(rsttblPersistent3.Fields("fldPers3bool13").Value)

            ' Content of the fifth cell. Purchase rows take the expense line's account name and
            ' sales-receipt rows take the item name, but only when fldtblACHBoolean24 is true.
            ' Otherwise the cell gets an empty string. Bill-payment rows set it empty under both
            ' settings, and payment rows write a non-breaking space there instead.
            Dim strAccountName As String
9410:       Dim strNbsp As String = "&nbsp;"
9412:       strBlankCell = strNbsp

9416:       Dim bolShowAccountName As Boolean = CBool(rsttblACH.Fields("fldtblACHBoolean24").Value)

9420:       If Len(strAmountPaidHeader) = 0 AndAlso Len(strDescriptionHeader) = 0 AndAlso Len(strDiscountHeader) = 0 AndAlso Len(strInvoiceHeader) = 0 AndAlso Len(strDateHeader) = 0 Then
9422:           strAmountPaidHeader = "Amount Paid"
9424:           strDescriptionHeader = "Description"
9426:           strDiscountHeader = "Discount Taken"
9428:           strInvoiceHeader = "Invoice (Reference)#"
9430:           strDateHeader = "Date"
            End If

            ' Third-cell text for a bill-payment row. It is "Vendor Credit" when the linked
            ' transaction type is VendorCredit, and the joined bill's DocNumber otherwise.
            ' Appending an empty string turns a DBNull DocNumber, as a LEFT JOIN gives when no
            ' bill matches, into an empty cell.
            Dim strReference As String
            Dim intLineCounter As Integer
            ' The holding row's Text12, used as the QuickBooks transaction ID that ties the row to
            ' its line items. CStr raises on DBNull, so a matching row with a null Text12 ends the
            ' procedure through the Catch.
            Dim strTxnID As String
            ' The ID is wrapped in single quotes so that DataTable.Select compares it as a string
            ' literal. For example, Text12 "145" gives '145'. An ID containing an apostrophe would
            ' not form a valid expression, so IDs must not contain one.
            Dim strQuotedTxnID As String
            ' The DataTable.Select expression. Its column differs per pass: PurchaseId,
            ' BillPaymentId, SalesReceiptId or PaymentId, each matched against the ID column
            ' returned by that pass's QuickBooks query.
            Dim strFilter As String
            ' Line items for the current holding row. Select returns an empty array when nothing
            ' matches, and GetUpperBound(0) is then -1. Three matches give an upper bound of 2, so
            ' the inner loop runs for indexes 0, 1 and 2 and writes three data rows.
            Dim drLineItems() As DataRow
            Dim strNotes As String
            ' Index into drLineItems. In the sales-receipt passes, Continue For inside the inner
            ' loop skips only the current line, not the whole holding row.
            Dim intLineItem As Integer

9434:       If intDatabase = 1 Then
                'Purchase Line Items
9442:           If bolAllBankGLBank1Exists Then
9450:               Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
9452:                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
9454:                   strSQL = "SELECT Purchaseid, TxnDate, Line_Description, AccountRef, Line_Amount, Line_AccountBasedExpenseLineDetail_AccountRef_Name FROM PurchaseLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (AccountRef = @AccountRef)"
9456:                   Dim tblLineItems As New DataTable
9458:                   Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' CStr turns the Date into the current culture's short date text, and
                            ' that string is passed to the provider as the lower bound on TxnDate.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank1First)))
                            ' Inclusive upper bound. The span from min to max over all 'P' holding
                            ' rows lets one fetch serve every 'P' row in the pass.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank1Last)))
                            ' Only purchase lines whose AccountRef equals strBankAccountID are
                            ' fetched. A 'P' row whose transaction lines use another account finds
                            ' no match, and its memo is left as loaded.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
9460:                       daQBO.Fill(tblLineItems)
                        End Using

                        ' Walks every loaded holding row. It skips rows with a null Text14, a
                        ' Text14 other than 'P', or a null or empty Text3; each of the other three
                        ' passes walks the full table again. For each row that passes and has
                        ' matches, the memo is written to Memo_Field and daRecordsbrd.Update saves
                        ' it immediately.
                        Dim drGL As DataRow
9466:                   For Each drGL In dsrecordsbrd.Tables("table").Rows
9468:                       intLineCounter = 0
9470:                       strTxnID = ""
9472:                       strQuotedTxnID = ""
9474:                       If drGL("Text14") Is DBNull.Value Then
9476:                           Continue For
                            End If
9480:                       If drGL("Text14") = "P" Then
9482:                           strTxnID = CStr(drGL("Text12"))
                            Else
9486:                           Continue For
                            End If
9490:                       If drGL("Text3") Is DBNull.Value Then
9492:                           Continue For
                            End If
9496:                       If Len(drGL("Text3")) < 1 Then
9498:                           Continue For
                            End If
9502:                       strQuotedTxnID = "'" & strTxnID & "'"
9504:                       strFilter = "PurchaseId = " & strQuotedTxnID
9506:                       drLineItems = tblLineItems.Select(strFilter)
9508:                       strNotes = ""
9510:                       If drLineItems.GetUpperBound(0) = -1 Then
                                ' With no matching purchase lines, the row keeps its existing
                                ' Memo_Field and no Update is issued for it.
                                Continue For
                            Else
9514:                           strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
9516:                           For intLineItem = 0 To drLineItems.GetUpperBound(0)
9518:                               If bolShowAccountName Then
9520:                                   strAccountName = drLineItems(intLineItem)("Line_AccountBasedExpenseLineDetail_AccountRef_Name") & ""
                                    Else
9524:                                   strAccountName = ""
                                    End If
9528:                               strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_Description") & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
9534:                       strMemoHTML = strMemoHTML & "</table><br>"
9536:                       drGL("Memo_Field") = strMemoHTML
9538:                       If intDatabase = 1 Then
9540:                           daRecordsbrd.Update(dsrecordsbrd)
                            Else
                            End If
                        Next
                    End Using
                End If

                'Bill Payment Line Items
9550:           If bolAllBankGLBank2Exists Then
9558:               Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
9560:                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
9562:                   strSQL = "SELECT BillPaymentLineItems.BillPaymentID, BillPaymentLineItems.TxnDate, BillPaymentLineItems.Line_Amount, BillPaymentLineItems.Line_LinkedTxn_TxnType, Bills.DocNumber, Bills.PrivateNote FROM BillPaymentLineItems LEFT Join Bills On BillPaymentLineItems.LineID = Bills.Id WHERE (BillPaymentLineItems.TxnDate >= @DateFrom and BillPaymentLineItems.TxnDate <= @DateThru)"
9564:                   Dim tblLineItems As New DataTable
9566:                   Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' The bill-payment query joins Bills through a LEFT JOIN, so lines
                            ' without a matching bill still come back, with a null DocNumber and
                            ' PrivateNote.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank2First)))
                            ' No account parameter is added for this pass. Every bill-payment line
                            ' dated within the 'B' span is fetched and then matched to holding
                            ' rows by BillPaymentId alone.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank2Last)))
9568:                       daQBO.Fill(tblLineItems)
                        End Using

                        ' Same skip rules as the 'P' pass, with code 'B'. Each data row carries
                        ' either a positive amount with the bill's DocNumber or a negated amount
                        ' labelled Vendor Credit.
                        Dim drGL As DataRow
9574:                   For Each drGL In dsrecordsbrd.Tables("table").Rows
9576:                       intLineCounter = 0
9578:                       strTxnID = ""
9580:                       strQuotedTxnID = ""
9582:                       If drGL("Text14") Is DBNull.Value Then
9584:                           Continue For
                            End If
9588:                       If drGL("Text14") = "B" Then
9590:                           strTxnID = CStr(drGL("Text12"))
                            Else
9594:                           Continue For
                            End If
9598:                       If drGL("Text3") Is DBNull.Value Then
9600:                           Continue For
                            End If
9604:                       If Len(drGL("Text3")) < 1 Then
9606:                           Continue For
                            End If
9610:                       strQuotedTxnID = "'" & strTxnID & "'"
9612:                       strFilter = "BillPaymentId = " & strQuotedTxnID
9614:                       drLineItems = tblLineItems.Select(strFilter)
9616:                       strNotes = ""
9618:                       If drLineItems.GetUpperBound(0) = -1 Then
                                ' A 'B' row with no bill-payment lines in the fetched set is left
                                ' unchanged and not saved.
                                Continue For
                            Else
9622:                           strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
9624:                           For intLineItem = 0 To drLineItems.GetUpperBound(0)
9626:                               If bolShowAccountName Then
9628:                                   strAccountName = ""
                                    Else
9632:                                   strAccountName = ""
                                    End If
9636:                               If Double.TryParse(CStr(drLineItems(intLineItem)("Line_Amount")), dblLineAmount) Then
9638:                                   dblLineAmount = dblLineAmount
                                    Else
9642:                                   dblLineAmount = 0
                                    End If
9646:                               If drLineItems(intLineItem)("Line_LinkedTxn_TxnType") = "VendorCredit" Then
9648:                                   dblLineAmount = -1 * dblLineAmount
9650:                                   strReference = "Vendor Credit"
                                    Else
9654:                                   dblLineAmount = dblLineAmount
9656:                                   strReference = drLineItems(intLineItem)("DocNumber") & ""
                                    End If
9660:                               strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(dblLineAmount, 2) & "</div></td><td>" & strNbsp & "</td><td>" & strReference & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div></td><td><div align='right'>" & strNbsp & "</div></td></tr>"
                                Next
                            End If
9666:                       strMemoHTML = strMemoHTML & "</table><br>"
9668:                       drGL("Memo_Field") = strMemoHTML
9670:                       If intDatabase = 1 Then
9672:                           daRecordsbrd.Update(dsrecordsbrd)
                            Else
                            End If
                        Next
                    End Using
                End If

9682:           If bolAllBankGLBank3Exists Then
9690:               Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
9692:                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
9694:                   strSQL = "SELECT SalesReceiptID, TxnDate, Line_Description, DepositToAccountRef, Line_Amount, Line_LineNum, Line_SalesItemLineDetail_ItemRef_Name FROM SalesReceiptLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (DepositToAccountRef = @AccountRef)"
9696:                   Dim tblLineItems As New DataTable
9698:                   Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' Lower bound for the sales-receipt fetch, formatted by CStr in the
                            ' same way as the other passes.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank3First)))
                            ' Upper bound for the sales-receipt fetch. Receipts dated outside the
                            ' 'S' span are never fetched, so their holding rows find no match.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank3Last)))
                            ' Receipt lines are filtered on DepositToAccountRef, not AccountRef,
                            ' against the same strBankAccountID.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
9700:                       daQBO.Fill(tblLineItems)
                        End Using

                        ' Besides the usual skip rules with code 'S', each matched line whose
                        ' Line_LineNum is null or empty produces no data row. A receipt whose
                        ' lines all lack it still gets a memo that holds only the header row.
                        Dim drGL As DataRow
9706:                   For Each drGL In dsrecordsbrd.Tables("table").Rows
9708:                       intLineCounter = 0
9710:                       strTxnID = ""
9712:                       strQuotedTxnID = ""
9714:                       If drGL("Text14") Is DBNull.Value Then
9716:                           Continue For
                            End If
9720:                       If drGL("Text14") = "S" Then
9722:                           strTxnID = CStr(drGL("Text12"))
                            Else
9726:                           Continue For
                            End If
9730:                       If drGL("Text3") Is DBNull.Value Then
9732:                           Continue For
                            End If
9736:                       If Len(drGL("Text3")) < 1 Then
9738:                           Continue For
                            End If
9742:                       strQuotedTxnID = "'" & strTxnID & "'"
9744:                       strFilter = "SalesReceiptId = " & strQuotedTxnID
9746:                       drLineItems = tblLineItems.Select(strFilter)
9748:                       strNotes = ""
9750:                       If drLineItems.GetUpperBound(0) = -1 Then
                                ' A row with no receipt lines keeps its existing memo; the
                                ' header-only case above still counts as a match and is saved.
                                Continue For
                            Else
9754:                           strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
9756:                           For intLineItem = 0 To drLineItems.GetUpperBound(0)
9758:                               If drLineItems(intLineItem)("Line_LineNum") Is DBNull.Value Then
9760:                                   Continue For
                                    End If
9764:                               If Len(drLineItems(intLineItem)("Line_LineNum")) < 1 Then
9766:                                   Continue For
                                    End If
9770:                               If bolShowAccountName Then
9772:                                   strAccountName = drLineItems(intLineItem)("Line_SalesItemLineDetail_ItemRef_Name") & ""
                                    Else
9776:                                   strAccountName = ""
                                    End If
9780:                               strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_Description") & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
9786:                       strMemoHTML = strMemoHTML & "</table><br>"
9788:                       drGL("Memo_Field") = strMemoHTML
9790:                       If intDatabase = 1 Then
9792:                           daRecordsbrd.Update(dsrecordsbrd)
                            Else
                            End If
                        Next
                    End Using
                End If

9802:           If bolAllBankGLBank4Exists Then
9810:               Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
9812:                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
9814:                   strSQL = "SELECT Paymentid, TxnDate, DepositToAccountRef, Line_Amount, Line_LinkedTxn_TxnType FROM PaymentLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (DepositToAccountRef = @AccountRef)"
9816:                   Dim tblLineItems As New DataTable
9818:                   Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' Lower bound for the payment fetch, the earliest date among the 'A'
                            ' holding rows.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank4First)))
                            ' Upper bound for the payment fetch. Payments dated on that last day
                            ' are included because the comparison is <=.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank4Last)))
                            ' Payment lines are filtered on DepositToAccountRef against
                            ' strBankAccountID, the same way as sales receipts.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
9820:                       daQBO.Fill(tblLineItems)
                        End Using

                        ' Same skip rules with code 'A'. Each data row shows the amount in cell
                        ' one and Line_LinkedTxn_TxnType in cell three. The remaining cells hold
                        ' non-breaking spaces whatever fldtblACHBoolean24 is set to.
                        Dim drGL As DataRow
9826:                   For Each drGL In dsrecordsbrd.Tables("table").Rows
9828:                       intLineCounter = 0
9830:                       strTxnID = ""
9832:                       strQuotedTxnID = ""
9834:                       If drGL("Text14") Is DBNull.Value Then
9836:                           Continue For
                            End If
9840:                       If drGL("Text14") = "A" Then
9842:                           strTxnID = CStr(drGL("Text12"))
                            Else
9846:                           Continue For
                            End If
9850:                       If drGL("Text3") Is DBNull.Value Then
9852:                           Continue For
                            End If
9856:                       If Len(drGL("Text3")) < 1 Then
9858:                           Continue For
                            End If
9862:                       strQuotedTxnID = "'" & strTxnID & "'"
9864:                       strFilter = "PaymentId = " & strQuotedTxnID
9866:                       drLineItems = tblLineItems.Select(strFilter)
9868:                       strNotes = ""
9870:                       If drLineItems.GetUpperBound(0) = -1 Then
                                ' A row with no payment lines is left unchanged and not saved.
                                Continue For
                            Else
9874:                           strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
9876:                           For intLineItem = 0 To drLineItems.GetUpperBound(0)
9878:                               strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_LinkedTxn_TxnType") & "</td><td>" & strNbsp & "</td><td>" & strNbsp & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
9884:                       strMemoHTML = strMemoHTML & "</table><br>"
9886:                       drGL("Memo_Field") = strMemoHTML
9888:                       If intDatabase = 1 Then
9890:                           daRecordsbrd.Update(dsrecordsbrd)
                            Else
                            End If
                        Next
                    End Using
                End If
            Else
                'Purchase Line Items
9906:           If bolAllBankGLBank1Exists Then
9914:               Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
9916:                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
9918:                   strSQL = "SELECT Purchaseid, TxnDate, Line_Description, AccountRef, Line_Amount, Line_AccountBasedExpenseLineDetail_AccountRef_Name FROM PurchaseLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (AccountRef = @AccountRef)"
9920:                   Dim tblLineItems As New DataTable
9922:                   Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' The SQL Server counterpart of the 'P' fetch. The QuickBooks query
                            ' and parameters are the same; only the holding DataSet and adapter
                            ' differ.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank1First)))
                            ' Upper bound taken from the SQL Server probe, which reads max over
                            ' the Date column instead of DateUse.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank1Last)))
                            ' Purchase lines filtered to strBankAccountID as on the Jet path.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
9924:                       daQBO.Fill(tblLineItems)
                        End Using

                        ' Walks dsRecords, which was filled through daRecords with schema. The
                        ' branch inside the loop picks daRecords.Update here, because intDatabase
                        ' is not 1 on this path.
                        Dim drGL As DataRow
9930:                   For Each drGL In dsRecords.Tables("table").Rows
9932:                       intLineCounter = 0
9934:                       strTxnID = ""
9936:                       strQuotedTxnID = ""
9938:                       If drGL("Text14") Is DBNull.Value Then
9940:                           Continue For
                            End If
9944:                       If drGL("Text14") = "P" Then
9946:                           strTxnID = CStr(drGL("Text12"))
                            Else
9950:                           Continue For
                            End If
9954:                       If drGL("Text3") Is DBNull.Value Then
9956:                           Continue For
                            End If
9960:                       If Len(drGL("Text3")) < 1 Then
9962:                           Continue For
                            End If
9966:                       strQuotedTxnID = "'" & strTxnID & "'"
9968:                       strFilter = "PurchaseId = " & strQuotedTxnID
9970:                       drLineItems = tblLineItems.Select(strFilter)
9972:                       strNotes = ""
9974:                       If drLineItems.GetUpperBound(0) = -1 Then
                                ' Rows without matching purchase lines are skipped without an
                                ' Update.
                                Continue For
                            Else
9978:                           strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
9980:                           For intLineItem = 0 To drLineItems.GetUpperBound(0)
9982:                               If bolShowAccountName Then
9984:                                   strAccountName = drLineItems(intLineItem)("Line_AccountBasedExpenseLineDetail_AccountRef_Name") & ""
                                    Else
9988:                                   strAccountName = ""
                                    End If
9992:                               strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_Description") & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
9998:                       strMemoHTML = strMemoHTML & "</table><br>"
10000:                      drGL("Memo_Field") = strMemoHTML
10002:                      If intDatabase = 1 Then
10004:                          daRecordsbrd.Update(dsrecordsbrd)
                            Else
10008:                          daRecords.Update(dsRecords)
                            End If
                        Next
                    End Using
                End If

                'Bill Payment Line Items
10016:          If bolAllBankGLBank2Exists Then
10024:              Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
10026:                  System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
10028:                  strSQL = "SELECT BillPaymentLineItems.BillPaymentID, BillPaymentLineItems.TxnDate, BillPaymentLineItems.Line_Amount, BillPaymentLineItems.Line_LinkedTxn_TxnType, Bills.DocNumber, Bills.PrivateNote FROM BillPaymentLineItems LEFT Join Bills On BillPaymentLineItems.LineID = Bills.Id WHERE (BillPaymentLineItems.TxnDate >= @DateFrom and BillPaymentLineItems.TxnDate <= @DateThru)"
10030:                  Dim tblLineItems As New DataTable
10032:                  Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' Lower bound for bill payments on the SQL Server path, from min(Date)
                            ' over the 'B' rows.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank2First)))
                            ' Upper bound for bill payments on this path. As on the Jet path, the
                            ' date span is the only filter and no account parameter is added.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank2Last)))
10034:                      daQBO.Fill(tblLineItems)
                        End Using

                        ' Same 'B' handling as on the Jet path, including the VendorCredit
                        ' negation and the DocNumber reference. The finished memo is saved through
                        ' daRecords.
                        Dim drGL As DataRow
10040:                  For Each drGL In dsRecords.Tables("table").Rows
10042:                      intLineCounter = 0
10044:                      strTxnID = ""
10046:                      strQuotedTxnID = ""
10048:                      If drGL("Text14") Is DBNull.Value Then
10050:                          Continue For
                            End If
10054:                      If drGL("Text14") = "B" Then
10056:                          strTxnID = CStr(drGL("Text12"))
                            Else
10060:                          Continue For
                            End If
10064:                      If drGL("Text3") Is DBNull.Value Then
10066:                          Continue For
                            End If
10070:                      If Len(drGL("Text3")) < 1 Then
10072:                          Continue For
                            End If
10076:                      strQuotedTxnID = "'" & strTxnID & "'"
10078:                      strFilter = "BillPaymentId = " & strQuotedTxnID
10080:                      drLineItems = tblLineItems.Select(strFilter)
10082:                      strNotes = ""
10084:                      If drLineItems.GetUpperBound(0) = -1 Then
                                ' A 'B' row with no bill-payment lines keeps its memo and is not
                                ' saved.
                                Continue For
                            Else
10088:                          strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
10090:                          For intLineItem = 0 To drLineItems.GetUpperBound(0)
10092:                              If bolShowAccountName Then
10094:                                  strAccountName = ""
                                    Else
10098:                                  strAccountName = ""
                                    End If
10102:                              If Double.TryParse(CStr(drLineItems(intLineItem)("Line_Amount")), dblLineAmount) Then
10104:                                  dblLineAmount = dblLineAmount
                                    Else
10108:                                  dblLineAmount = 0
                                    End If
10112:                              If drLineItems(intLineItem)("Line_LinkedTxn_TxnType") = "VendorCredit" Then
10114:                                  dblLineAmount = -1 * dblLineAmount
10116:                                  strReference = "Vendor Credit"
                                    Else
10120:                                  dblLineAmount = dblLineAmount
10122:                                  strReference = drLineItems(intLineItem)("DocNumber") & ""
                                    End If
10126:                              strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(dblLineAmount, 2) & "</div></td><td>" & strNbsp & "</td><td>" & strReference & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div></td><td><div align='right'>" & strNbsp & "</div></td></tr>"
                                Next
                            End If
10132:                      strMemoHTML = strMemoHTML & "</table><br>"
10134:                      drGL("Memo_Field") = strMemoHTML
10136:                      If intDatabase = 1 Then
10138:                          daRecordsbrd.Update(dsrecordsbrd)
                            Else
10142:                          daRecords.Update(dsRecords)
                            End If
                        Next
                    End Using
                End If

10150:          If bolAllBankGLBank3Exists Then
10158:              Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
10160:                  System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
10162:                  strSQL = "SELECT SalesReceiptID, TxnDate, Line_Description, DepositToAccountRef, Line_Amount, Line_LineNum, Line_SalesItemLineDetail_ItemRef_Name FROM SalesReceiptLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (DepositToAccountRef = @AccountRef)"
10164:                  Dim tblLineItems As New DataTable
10166:                  Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' Lower bound for sales receipts on the SQL Server path.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank3First)))
                            ' Upper bound for sales receipts on the SQL Server path, from
                            ' max(Date).
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank3Last)))
                            ' Receipt lines filtered on DepositToAccountRef against
                            ' strBankAccountID.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
10168:                      daQBO.Fill(tblLineItems)
                        End Using

                        ' Same 'S' handling as on the Jet path, where lines lacking Line_LineNum
                        ' are dropped, with the memo saved through daRecords.
                        Dim drGL As DataRow
10174:                  For Each drGL In dsRecords.Tables("table").Rows
10176:                      intLineCounter = 0
10178:                      strTxnID = ""
10180:                      strQuotedTxnID = ""
10182:                      If drGL("Text14") Is DBNull.Value Then
10184:                          Continue For
                            End If
10188:                      If drGL("Text14") = "S" Then
10190:                          strTxnID = CStr(drGL("Text12"))
                            Else
10194:                          Continue For
                            End If
10198:                      If drGL("Text3") Is DBNull.Value Then
10200:                          Continue For
                            End If
10204:                      If Len(drGL("Text3")) < 1 Then
10206:                          Continue For
                            End If
10210:                      strQuotedTxnID = "'" & strTxnID & "'"
10212:                      strFilter = "SalesReceiptId = " & strQuotedTxnID
10214:                      drLineItems = tblLineItems.Select(strFilter)
10216:                      strNotes = ""
10218:                      If drLineItems.GetUpperBound(0) = -1 Then
                                ' A row with no receipt lines is left as loaded.
                                Continue For
                            Else
10222:                          strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
10224:                          For intLineItem = 0 To drLineItems.GetUpperBound(0)
10226:                              If drLineItems(intLineItem)("Line_LineNum") Is DBNull.Value Then
10228:                                  Continue For
                                    End If
10232:                              If Len(drLineItems(intLineItem)("Line_LineNum")) < 1 Then
10234:                                  Continue For
                                    End If
10238:                              If bolShowAccountName Then
10240:                                  strAccountName = drLineItems(intLineItem)("Line_SalesItemLineDetail_ItemRef_Name") & ""
                                    Else
10244:                                  strAccountName = ""
                                    End If
10248:                              strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_Description") & "</td><td>" & strBlankCell & "</td><td>" & strAccountName & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
10254:                      strMemoHTML = strMemoHTML & "</table><br>"
10256:                      drGL("Memo_Field") = strMemoHTML
10258:                      If intDatabase = 1 Then
10260:                          daRecordsbrd.Update(dsrecordsbrd)
                            Else
10264:                          daRecords.Update(dsRecords)
                            End If
                        Next
                    End Using
                End If

10272:          If bolAllBankGLBank4Exists Then
10280:              Using cnnQBO As New QuickBooksOnlineConnection(DBRP.ToString)
10282:                  System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
10284:                  strSQL = "SELECT Paymentid, TxnDate, DepositToAccountRef, Line_Amount, Line_LinkedTxn_TxnType FROM PaymentLineItems WHERE (TxnDate >= @DateFrom and TxnDate <= @DateThru) AND (DepositToAccountRef = @AccountRef)"
10286:                  Dim tblLineItems As New DataTable
10288:                  Using daQBO As New QuickBooksOnlineDataAdapter(strSQL, cnnQBO)
                            ' Lower bound for payments on the SQL Server path.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateFrom", CStr(dtABGLBank4First)))
                            ' Upper bound for payments on the SQL Server path.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@DateThru", CStr(dtABGLBank4Last)))
                            ' Payment lines filtered on DepositToAccountRef against
                            ' strBankAccountID.
                            daQBO.SelectCommand.Parameters.Add(New QuickBooksOnlineParameter("@AccountRef", strBankAccountID))
10290:                      daQBO.Fill(tblLineItems)
                        End Using

                        ' Same 'A' handling as on the Jet path, where the third cell shows the
                        ' linked transaction type, saved through daRecords. This is the last pass;
                        ' on the SQL Server path the procedure then ends, because the connection
                        ' reopen after it runs only when intDatabase is 1.
                        Dim drGL As DataRow
10296:                  For Each drGL In dsRecords.Tables("table").Rows
10298:                      intLineCounter = 0
10300:                      strTxnID = ""
10302:                      strQuotedTxnID = ""
10304:                      If drGL("Text14") Is DBNull.Value Then
10306:                          Continue For
                            End If
10310:                      If drGL("Text14") = "A" Then
10312:                          strTxnID = CStr(drGL("Text12"))
                            Else
10316:                          Continue For
                            End If
10320:                      If drGL("Text3") Is DBNull.Value Then
10322:                          Continue For
                            End If
10326:                      If Len(drGL("Text3")) < 1 Then
10328:                          Continue For
                            End If
10332:                      strQuotedTxnID = "'" & strTxnID & "'"
10334:                      strFilter = "PaymentId = " & strQuotedTxnID
10336:                      drLineItems = tblLineItems.Select(strFilter)
10338:                      strNotes = ""
10340:                      If drLineItems.GetUpperBound(0) = -1 Then
                                ' A row with no payment lines keeps its memo and is not saved.
                                Continue For
                            Else
10344:                          strMemoHTML = "<br><table width='" & intTableWidth & strTableWidthUnit & "' border='0'><tr><td width='" & intColumnWidth05 & "'><div align='right'>" & strAmountPaidHeader & "</div></td><td width='" & intColumnWidth11 & "'>&nbsp;</td><td width='" & intColumnWidth10 & "'>" & strDescriptionHeader & "</td><td width='" & intColumnWidth12 & "'>&nbsp;</td><td width='" & intColumnWidth13 & "'>&nbsp;</td><td width='" & intColumnWidth14 & "'>&nbsp;</td><td width='" & intColumnWidth15 & "'>&nbsp;</td></tr>"
10346:                          For intLineItem = 0 To drLineItems.GetUpperBound(0)
10348:                              strMemoHTML = strMemoHTML & "<tr><td><div align='right'>" & FormatCurrency(drLineItems(intLineItem)("Line_Amount"), 2) & "</div></td><td>" & strNbsp & "</td><td>" & drLineItems(intLineItem)("Line_LinkedTxn_TxnType") & "</td><td>" & strNbsp & "</td><td>" & strNbsp & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td><td><div align='right'>" & strNbsp & "</div>" & "</td></tr>"
                                Next
                            End If
10354:                      strMemoHTML = strMemoHTML & "</table><br>"
10356:                      drGL("Memo_Field") = strMemoHTML
10358:                      If intDatabase = 1 Then
10360:                          daRecordsbrd.Update(dsrecordsbrd)
                            Else
10364:                          daRecords.Update(dsRecords)
                            End If
                        Next
                    End Using
                End If
            End If

10372:      If intDatabase = 1 Then
10374:          cnnhomebrd.Close()
10376:          connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;"
10378:          If cnnhomebrd.State <> ConnectionState.Closed Then
10380:              cnnhomebrd.Close()
                End If
10384:          cnnhomebrd.ConnectionString = connstrbrd
10386:          cnnhomebrd.Open()
            End If
        Catch ex As Exception
10392:      MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PrineRex.frmQuickBooksOnline.cmdPopulateEmailDetails" & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
