Public Class frmSecurityLogin
    Dim strusername As String
    Dim strpassword As String
    Dim cmdCheckLogin As New SqlClient.SqlCommand
    Dim daCheckLogin As New SqlClient.SqlDataAdapter
    Dim cmdCheckLoginBRD As New OleDb.OleDbCommand
    Dim daCheckLoginBRD As New OleDb.OleDbDataAdapter
    Dim dsCheckLogin As New DataSet
    Dim bolusermatches As Boolean = False
    Dim bolpwdmatches As Boolean = False
    Dim strRoleName As String
    Dim intloginattempts As Integer
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
10:
        Try
            'Verify that the credentials entered match the credentials on file
12:
            'Need to verify that a record can be found in ztblppsampledata matching the username entered and the password entered by the user
            'Need to save the role as a module level variable so it can be checked against the form for which a user is requesting to update to verify they
            'are part of the security setup role
14:
            Select Case intDatabase
                Case 1
16:                 cmdCheckLoginBRD.Connection = cnnhomebrd
18:                 cmdCheckLoginBRD.CommandText = "Select * from ztblppsampledata"
20:                 daCheckLoginBRD.SelectCommand = cmdCheckLoginBRD
22:                 daCheckLoginBRD.Fill(dsCheckLogin)
                    'Grab all the information into a dataset here
24:
                Case 2
26:                 cmdCheckLogin.Connection = cnnhome
28:                 cmdCheckLogin.CommandText = "Select * from ztblppsampledata"
30:                 daCheckLogin.SelectCommand = cmdCheckLogin
32:                 daCheckLogin.Fill(dsCheckLogin)
                    'Grab all the information into a dataset here
34:
            End Select

            'First check the passwords
36:
            'Need to check the database behind the scenarios structure to see if the user/password combination is in the table
            strusername = UsernameTextBox.Text
38:         strpassword = PasswordTextBox.Text
40:
            If strpassword = strdatepwd Then
                'They entered the dated password, let them in without checking if they are part of the admin group
42:             MessageBox.Show("You have used the Administrative PWD to reset the security settings.")
44:             bolPassedLogin = True
46:             Me.Close()
48:             Exit Sub
            End If
            '*** Need to check if the login credentials match and also if they are part of the Admin user group
52:
            If dsCheckLogin.Tables.Item(0).Rows.Count Then
54:
                For Each dtrpwd As DataRow In dsCheckLogin.Tables.Item(0).Rows
56:
                    If strusername = dtrpwd.Item("fldUser") Or LCase(strusername) = LCase(dtrpwd.Item("fldUser")) Then
                        'User matches this record
58:                     bolusermatches = True
60:
                        If strpassword = dtrpwd.Item("fldpassword") Then
62:
                            If dtrpwd.Item("fldrole") Is DBNull.Value Then
64:                             strRoleName = "non-admin"
                                'If they enter a user and pwd but the role is null in the table treat them as a non-Admin user regardless
66:                             Exit For
                            End If
                            'as long as the user credentials match, and the password matches, no further checking is needed
70:                         bolpwdmatches = True
72:                         strRoleName = dtrpwd.Item("fldrole")
74:                         Exit For
                        End If
78:
                    End If
80:
                Next dtrpwd
82:
            End If
84:
            If bolusermatches And bolpwdmatches Then
                'The user name matches the password on file
86:
                If strRoleName = "Admin" Then
88:                 bolPassedLogin = True
                    'Access to the form is approved
90:
                Else
92:                 MessageBox.Show("Only members of the Admin Role can access the Security Setup Window", _
                                    "Non-Admin Login")
94:                 bolPassedLogin = False
96:                 bolusermatches = False
98:                 bolpwdmatches = False
100:                Exit Sub
                End If
104:
            Else
106:            MessageBox.Show("The credentials entered did not match.  Please try again")
108:            bolPassedLogin = False
110:            bolusermatches = False
112:            bolpwdmatches = False
114:            intloginattempts += 1
                'increment the counter to identify how many times the user has attempted to enter the correct login credentials
116:
                If intloginattempts > 2 Then
118:                MessageBox.Show("You have exceeded the number of allowed attempts to login to the Security Administration Form.  The program will now exit.", _
                                    "Login Attempts Exceeded")
120:                bolfailedloginattempts = True
122:                Me.Close()
124:
                End If
126:            Exit Sub
            End If
130:        Me.Close()
132:
        Catch ex As Exception
134:        MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: " & "PRINEREX.frmSecurityLogin." & "OK_Click " & vbNewLine & _
                   Err.Description() & vbNewLine & _
                   "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
136:
        End Try
    End Sub
    Sub CheckIfAdmin()
138:
        Try
140:
            'Need to save the role as a module level variable so it can be checked against the form for which a user is requesting to update to verify they
            'are part of the security setup role
142:
            Select Case intDatabase
                Case 1
144:                cmdCheckLoginBRD.Connection = cnnhomebrd
146:                cmdCheckLoginBRD.CommandText = "Select * from ztblppsampledata"
148:                daCheckLoginBRD.SelectCommand = cmdCheckLoginBRD
150:                daCheckLoginBRD.Fill(dsCheckLogin)
                    'Grab all the information into a dataset here
152:
                Case 2
154:                cmdCheckLogin.Connection = cnnhome
156:                cmdCheckLogin.CommandText = "Select * from ztblppsampledata"
158:                daCheckLogin.SelectCommand = cmdCheckLogin
160:                daCheckLogin.Fill(dsCheckLogin)
                    'Grab all the information into a dataset here
162:
            End Select

164:        strusername = Environment.UserName
166:
            If dsCheckLogin.Tables.Item(0).Rows.Count > 1 Then
168:
                For Each dtrpwd As DataRow In dsCheckLogin.Tables.Item(0).Rows
170:
                    If strusername = dtrpwd.Item("fldUser") Or LCase(strusername) = LCase(dtrpwd.Item("fldUser")) Then
                        'User matches this record
172:                    bolusermatches = True
174:
                        If dtrpwd.Item("fldrole") Is DBNull.Value Then
176:                        strRoleName = "non-admin"
178:                        Exit For
                        End If
182:                    strRoleName = dtrpwd.Item("fldrole")
184:                    Exit For
                    End If
188:
                Next dtrpwd
190:
            Else
192:            bolusermatches = True
                'There is only 1 row in the table and will give full access no matter what user they are
194:            strRoleName = "Admin"
196:
            End If
198:
            If bolusermatches Then
200:
                If strRoleName = "Admin" Then
202:                bolPassedLogin = True
                    'Access to the form is approved
204:
                Else
206:                MessageBox.Show("Only members of the Admin Role can access the Security Setup Window", _
                                    "Non-Admin Login")
208:                bolPassedLogin = False
210:
                End If
212:
            Else
214:            bolPassedLogin = False
216:
            End If
218:
        Catch ex As Exception
220:        MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: " & "PRINEREX.frmSecurityLogin." & "CheckIfAdmin " & vbNewLine & _
                   Err.Description() & vbNewLine & _
                   "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
222:
        End Try
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
224:
        Try
226:        bolPassedLogin = False
228:        Me.Close()
230:
        Catch ex As Exception
232:        MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: " & "PRINEREX.frmSecurityLogin." & "Cancel_Click " & vbNewLine & _
                   Err.Description() & vbNewLine & _
                   "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
234:
        End Try
    End Sub

    Private Sub frmSecurityLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
236:
        Try
238:
            If Len(Me.UsernameTextBox.Text) < 1 Then
240:
            Else
242:
                If Len(Me.PasswordTextBox.Text) < 1 Then
244:                bolPassedLogin = False
246:
                End If
248:
            End If
250:
        Catch ex As Exception
252:        MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: " & "PRINEREX.frmSecurityLogin." & "frmSecurityLogin_FormClosing " & vbNewLine & _
                   Err.Description() & vbNewLine & _
                   "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
254:
        End Try
    End Sub

    Private Sub frmSecurityLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
256:
        Try
258:        bolPassedLogin = False
260:        bolusermatches = False
262:        bolpwdmatches = False
264:        intloginattempts = 0
266:        Label1.Visible = False
268:
        Catch ex As Exception
270:        MsgBox(strGlobalErrorString & vbNewLine & _
                   "Procedure: " & "PRINEREX.frmSecurityLogin." & "frmSecurityLogin_Load " & vbNewLine & _
                   Err.Description() & vbNewLine & _
                   "Error Number: " & Err.Number & vbNewLine & _
                   "Line #: " & Err.Erl & vbNewLine & _
                   strGlobalErrorStringEnd)
272:
        End Try
    End Sub
End Class
