' Lets a user add a role or rename an existing one, checks the name, then records it in one of two
' role stores. In edit mode, Load fills the text box and keeps the starting name, which Save later
' uses to find users still holding that role. Save takes one of two paths chosen by a global flag.
' One path only adds a row to the in-memory dsSecurityRoles table. The other checks
' tblDisableFeature through ADODB, adds or renames a row in the dataset for the active database,
' and writes it back with that database's adapter. The global intDatabase picks the OleDb
' connection (1) or the SqlClient one (2) throughout.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class frmAddEditRoles
    ''' <summary>
    ''' Holds the text box value once it has passed the empty check; in edit mode it is the name
    ''' written into matching user rows.
    ''' </summary>
    Dim strNewRoleName As String
    ''' <summary>
    ''' Set only by Load in edit mode, so in add mode it stays Nothing and is never read.
    ''' </summary>
    Dim strOrigRoleName As String
    ''' <summary>
    ''' Scratch value holding each user row's role while the rows are scanned.
    ''' </summary>
    Dim strDataRoleName As String

    ''' <summary>
    ''' These commands are kept at form level and reused, so every use sets Connection and
    ''' CommandText before executing.
    ''' </summary>
    Dim cmdGetMaxGroupNumber As New SqlCommand
    Dim cmdGetMaxGroupNumberBRD As New Data.OleDb.OleDbCommand
    Dim lnggetMaxGroupNumber As Long

    Private Sub frmAddEditRoles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        Try
12:
            Me.Text = "Add Roles"

14:
            ' The caller sets bolAdd_or_Edit before showing the form; the title reads "Add Roles"
            ' in both modes.
            If bolAdd_or_Edit = True Then
                ' Add mode
16:
            Else

18:
                txtRole.Text = strenterpriserole

20:
                ' Kept apart from the text box so a rename can still find users carrying the old
                ' name after the box has been edited.
                strOrigRoleName = strenterpriserole
22:

            End If

24:

        Catch ex As Exception
26:
            ' Err.Erl gives the last numeric label passed, so the message points to the step that
            ' failed.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmAddEditRoles.frmAddEditRoles_Load" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
28:
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
30:

        Try
32:
            Dim tblNewRecords As New ADODB.Recordset
34:
            Dim tblRoles As New ADODB.Recordset

            Dim strCharacterstoAllow As String
            Dim strCharacter As String
            Dim i As Integer
            Dim intLenRoleName As Integer

36:
            ' Only lowercase letters are listed because each character is lowercased before the
            ' check, so uppercase letters pass too, and digits pass through IsNumeric.
            strCharacterstoAllow = "qwertyuiopasdfghjklzxcvbnm"
38:
            i = 1

40:
42:
44:
            ' True takes the in-memory path; False takes the ADODB and adapter path.
            If bolRolefromNETSecurity = True Then

46:
                If Len(txtRole.Text) < 1 Then

48:

                    MessageBox.Show("Please Enter a Role Name", "Enter Role Name")

50:

                    Exit Sub
                End If

54:

                intLenRoleName = Len(txtRole.Text)

56:
                ' Example: for "ab-1", the loop reaches i = 3, finds "-" in neither the list nor
                ' IsNumeric, shows the message and exits with nothing changed.
                Do Until i > intLenRoleName
58:
                    strCharacter = Mid(LCase(txtRole.Text), i, 1)

60:
                    If (InStr(strCharacterstoAllow, strCharacter) = 0) And (Not IsNumeric(strCharacter)) Then

62:
                        MessageBox.Show("Invalid Character in Role Name.  Please only use alphanumeric characters.", "Non-alphanumeric character found")

64:
                        Exit Sub
                    End If

68:

70:

                    i = i + 1

72:

                Loop

74:

                Dim objMaxGroupNumber As Object

                ' If intDatabase is neither 1 nor 2, the object stays Nothing and CLng turns it
                ' into 0, not DBNull, so the "Error" check below stops the save.
                Select Case intDatabase

                    Case 1
76:
                        cmdGetMaxGroupNumberBRD.Connection = cnnhomebrd

78:
                        cmdGetMaxGroupNumberBRD.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"

80:
                        objMaxGroupNumber = cmdGetMaxGroupNumberBRD.ExecuteScalar

82:
                    Case 2
84:
                        cmdGetMaxGroupNumber.Connection = cnnhome

86:
                        cmdGetMaxGroupNumber.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"

88:
                        objMaxGroupNumber = cmdGetMaxGroupNumber.ExecuteScalar

90:
                End Select

                ' Max returns DBNull when the table has no rows, which maps to 0 here.
                lnggetMaxGroupNumber = If(IsDBNull(objMaxGroupNumber), 0, CLng(objMaxGroupNumber))

92:

                ' A maximum of 0 stops the save unless the table has no rows yet. Otherwise the new
                ' role gets the next number, e.g. a maximum of 7 gives 8, and an empty table gives 1.
                If lnggetMaxGroupNumber = 0 And Not IsDBNull(objMaxGroupNumber) Then

94:

                    MessageBox.Show("Error")

96:

                    Exit Sub
                End If

100:
                lnggetMaxGroupNumber += 1

102:

104:

106:

108:

                ' The duplicate check looks only at rows already in the in-memory table and
                ' compares the text with plain =.
                For Each aRow As DataRow In dsSecurityRoles.Tables(0).Rows
110:

                    If txtRole.Text = aRow("fldgroupname") Then

112:
                        MessageBox.Show("The Role name entered already exists.  Please enter a unique role name", "Duplicate Role Name")

114:

                        Exit Sub
                    End If


118:
120:

                Next

122:

                ' This path adds the row to dsSecurityRoles only; no adapter update runs here.
                Dim Rownew As DataRow = dsSecurityRoles.Tables(0).NewRow()

124:
                Rownew("fldgroupname") = txtRole.Text

126:

                Rownew("fldgroupnumber") = lnggetMaxGroupNumber

128:

                dsSecurityRoles.Tables(0).Rows.Add(Rownew)

130:
132:

            Else
134:
                If Len(txtRole.Text) < 1 Then
136:

                    MsgBox("Please enter a Role name")

138:

                    Exit Sub

                End If

142:

                ' The check only keeps Open from failing if this recordset were already open.
                If tblNewRecords.State Then

144:
                    tblNewRecords.Close()

146:
                End If

148:

                strNewRoleName = txtRole.Text

150:

                strSQL = "SELECT tblDisableFeature.sourceseq, tblDisableFeature.fldGroupName, tblDisableFeature.fldGroupNumber FROM tblDisableFeature"

152:

                tblNewRecords.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

154:

                If tblNewRecords.BOF And tblNewRecords.EOF Then

156:

                Else

158:
                    ' Single quotes are doubled so a name containing an apostrophe does not end
                    ' the criteria string early. Find starts at the current row, which is the
                    ' first row after Open.
                    tblNewRecords.Find("fldGroupName='" & Replace(strNewRoleName, "'", "''") & "'")

160:
                    ' EOF means no row matched. In edit mode, an unchanged name matches its own
                    ' row and stops the save at this point.
                    If tblNewRecords.EOF Then
162:

                        tblNewRecords.MoveFirst()

164:
                    Else

166:

                        MsgBox("A role already exists with this name")

168:
                        tblNewRecords.Close()

                        Exit Sub

                    End If

172:
                End If

                tblNewRecords.Close()

174:

                If bolAdd_or_Edit = True Then
                    ' Add 

176:

                    Select Case intDatabase

                        Case 1
178:

                            aRow = dsrecordsbrd.Tables("table").NewRow()

180:
                            aRow("fldGroupName") = txtRole.Text

182:
                            ' A new role takes the next group number, as in the other branch (1 in an
                            ' empty table).
                            cmdGetMaxGroupNumberBRD.Connection = cnnhomebrd
                            cmdGetMaxGroupNumberBRD.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"
                            ' Appending "" turns a DBNull maximum into "", so Val gives 0 and the
                            ' new number is 1. A maximum of 7 gives "7", then 8.
                            aRow("fldGroupNumber") = Val(cmdGetMaxGroupNumberBRD.ExecuteScalar & "") + 1

184:
                            ' The disable flags are NOT NULL: the new role starts with none set, as
                            ' the table's default does.
                            For Each col As DataColumn In dsrecordsbrd.Tables("table").Columns
                                If Not col.AllowDBNull And Not col.AutoIncrement Then aRow(col) = False
                            Next

                            dsrecordsbrd.Tables("table").Rows.Add(aRow)

186:

                        Case 2
188:

                            aRow = ds2.Tables("table").NewRow()

190:
                            aRow("fldGroupName") = txtRole.Text

192:
                            cmdGetMaxGroupNumber.Connection = cnnhome
                            cmdGetMaxGroupNumber.CommandText = "Select Max(fldgroupnumber) as maxgroupnumber from tbldisablefeature"
                            aRow("fldGroupNumber") = Val(cmdGetMaxGroupNumber.ExecuteScalar & "") + 1

194:
                            For Each col As DataColumn In ds2.Tables("table").Columns
                                If Not col.AllowDBNull And Not col.AutoIncrement Then aRow(col) = False
                            Next

                            ds2.Tables("table").Rows.Add(aRow)

196:
                    End Select

198:

                Else ' EDIT MODE
                     ' All current users with the original role need to be changed to the new name

200:

                    ' The whole fldRole column of the user table is read, so renaming scans every
                    ' user.
                    strSQL = "SELECT ztblPPSampleData.fldRole FROM ztblPPSampleData"

202:
                    ' verify that there are users with the original name

                    tblRoles.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

204:
                    If tblRoles.BOF And tblRoles.EOF Then
                        'nothing to do here

206:

                    Else

208:

                        ' Find only decides whether to prompt; the loop below rescans every row
                        ' from the start.
                        tblRoles.Find("fldRole='" & Replace(strOrigRoleName, "'", "''") & "'")

210:
                        If tblRoles.EOF Then


212:

                        Else

214:

                            msgReturn = MsgBox("There are users with the original role of '" & strOrigRoleName & "'." + vbNewLine + vbNewLine + "Click OK to continue and update the user's role, click Cancel to cancel all changes.", vbOKCancel, "Users with old role name")

216:

                            ' Each matching user row is saved by Update at once, before the role
                            ' row itself is renamed and written, so a later failure leaves those
                            ' users already renamed.
                            If msgReturn = vbOK Then

218:
                                tblRoles.MoveFirst()

220:
                                Do Until tblRoles.EOF

222:
                                    strDataRoleName = tblRoles.Fields("fldRole").Value

224:
                                    If strDataRoleName = strOrigRoleName Then

226:

                                        tblRoles.Fields("fldRole").Value = strNewRoleName

228:
                                        tblRoles.Update()

230:
                                    End If

232:
                                    tblRoles.MoveNext()

234:

                                Loop

236:

                            Else

238:
                                ' cancel was pressed
                                tblRoles.Close()

240:
                                ' Cancel leaves before the dataset is touched, so no role or user
                                ' is changed.
                                Exit Sub

                            End If

244:

                        End If

246:

                    End If

248:
                    tblRoles.Close()

250:

252:

                    Select Case intDatabase

                        Case 1
254:
                            For Each aRow As DataRow In dsrecordsbrd.Tables("table").Rows

256:

                                ' intenterprisesourceseq identifies the role row being edited, so
                                ' only that row is renamed.
                                If aRow("sourceseq") = intenterprisesourceseq Then
                                    ' update the name

258:

                                    aRow("fldGroupName") = txtRole.Text

260:

                                Else


262:

                                End If

264:

                            Next

266:

                        Case 2
268:
                            For Each aRow As DataRow In ds2.Tables("table").Rows

270:

                                If aRow("sourceseq") = intenterprisesourceseq Then
                                    ' update the name

272:

                                    aRow("fldGroupName") = txtRole.Text

274:

                                Else
276:

                                End If

278:

                            Next

280:

                    End Select

282:


                End If

284:
                ' Add Mode or edit mode

                Select Case intDatabase

                    Case 1
286:

                        ' The adapter writes whichever change the mode made, either the added row
                        ' or the renamed one.
                        daRecordsbrd.Update(dsrecordsbrd, "table")

288:

                    Case 2
290:

                        da2.Update(ds2, "table")

292:

                End Select

294:

            End If

296:

            ' Reached only when a save path finishes; any exception skips it, so the form stays
            ' open after the error message.
            Me.Close()

298:

        Catch ex As Exception
300:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmAddEditRoles.cmdSave_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
302:
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
304:
        Try
306:

            ' Closing discards nothing, because the form changes no dataset before Save.
            Me.Close()

308:

        Catch ex As Exception
310:
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: " & "PrineRex.frmAddEditRoles.cmdCancel_Click" & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
312:
        End Try
    End Sub
End Class
