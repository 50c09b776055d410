' Copies the on/off state of the security checkboxes, plus four numeric amounts, into the single
' settings row held in dsSecurityFeatures, then pushes that row back through a data adapter. The
' integer field intDatabase drives both steps: it picks the value encoding written into the row,
' and it picks which adapter performs the save. The row must already be loaded before the button
' is clicked, because every write targets Rows(0) of Tables(0). After a successful save the shared
' flag bolSecurityOptionChanged is cleared, and the user is told to restart before the changes
' apply.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in two passes over the same row: first every disablefeatureN column is overwritten from
    ''' the current form state, then the adapter Update is called. If intDatabase is neither 1 nor
    ''' 2, neither Select matches, so nothing is written, saved or shown. If the table has no rows,
    ''' the first Rows(0) access throws. The Catch then reports it, and bolSecurityOptionChanged
    ''' keeps its value. The numeric labels in front of the statements are what Err.Erl reports in
    ''' the error box. If a failure occurs partway through, the assignments made before it stay in
    ''' the DataSet row.
    ''' </summary>
    Private Sub UltraButton4_Click(sender As System.Object, e As System.EventArgs) Handles UltraButton4.Click
1890:   Try
1892:       Select Case intDatabase
                ' Mode 1 stores flags as the strings "True" and "False", while mode 2 below writes
                ' the same columns as integers 1 and 0. Both branches must cover the same
                ' checkbox-to-column pairs, or one mode would save a column the other leaves
                ' untouched. Each of the four debit and credit checkboxes also sets a paired
                ' amount column, 200 to 203, from its currency control. For example, with
                ' chkManAddDebit checked and curManAddDebit at 500, disablefeature86 becomes
                ' "True" and disablefeature200 becomes 500. When that box is unchecked, both
                ' columns are reset, so any earlier amount is discarded.
                Case 1
1894:               If chkAccountAccess.Checked = True Then
1896:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature3") = "True"
1898:               Else
1900:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature3") = "False"
1902:               End If
1904:               If chkImportTransactions.Checked = True Then
1906:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature5") = "True"
1908:               Else
1910:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature5") = "False"
1912:               End If
1914:               If chkManualAdd.Checked = True Then
1916:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature6") = "True"
1918:               Else
1920:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature6") = "False"
1922:               End If
1924:               If chkEnterABA.Checked = True Then
1926:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature25") = "True"
1928:               Else
1930:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature25") = "False"
1932:               End If
1934:               If chkCorpTransfer.Checked = True Then
1936:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature18") = "True"
1938:               Else
1940:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature18") = "False"
1942:               End If
1944:               If chkFileCreation.Checked = True Then
1946:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature7") = "True"
1948:               Else
1950:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature7") = "False"
1952:               End If
1954:               If chkManAddDebit.Checked = True Then
1956:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature86") = "True"
1958:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature200") = curManAddDebit.Value
1960:               Else
1962:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature86") = "False"
1964:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature200") = 0
1966:               End If
1968:               If chkManAddCredit.Checked = True Then
1970:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature87") = "True"
1972:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature201") = curManAddCredits.Value
1974:               Else
1976:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature87") = "False"
1978:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature201") = 0
1980:               End If
1982:               If chkImportDebit.Checked = True Then
1984:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature88") = "True"
1986:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature202") = curImportDebit.Value
1988:               Else
1990:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature88") = "False"
1992:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature202") = 0
1994:               End If
1996:               If chkImportCredit.Checked = True Then
1998:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature89") = "True"
2000:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature203") = curImportCredit.Value
2002:               Else
2004:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature89") = "False"
2006:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature203") = 0
2008:               End If
2010:               If chkProfileImport.Checked = True Then
2012:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature22") = "True"
2014:               Else
2016:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature22") = "False"
2018:               End If
2020:               If chkManageProfiles.Checked = True Then
2022:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature23") = "True"
2024:               Else
2026:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature23") = "False"
2028:               End If
2030:               If chkCreateAccount.Checked = True Then
2032:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature38") = "True"
2034:               Else
2036:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature38") = "False"
2038:               End If
2040:               If chkACHSetup.Checked = True Then
2042:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature40") = "True"
2044:               Else
2046:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature40") = "False"
2048:               End If
2050:               If chkGeneralOptions.Checked = True Then
2052:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature41") = "True"
2054:               Else
2056:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature41") = "False"
2058:               End If
2060:               If chkTransmitOptions.Checked = True Then
2062:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature42") = "True"
2064:               Else
2066:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature42") = "False"
2068:               End If
2070:               If chkMaintenance.Checked = True Then
2072:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature45") = "True"
2074:               Else
2076:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature45") = "False"
2078:               End If
2080:               If chkSwitchPrograms.Checked = True Then
2082:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature49") = "True"
2084:               Else
2086:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature49") = "False"
2088:               End If
2090:               If chkArchiveRestore.Checked = True Then
2092:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature59") = "True"
2094:               Else
2096:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature59") = "False"
2098:               End If
2100:               If chkOriginationAccounts.Checked = True Then
2102:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature73") = "True"
2104:               Else
2106:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature73") = "False"
2108:               End If
2110:               If chkControlPanel.Checked = True Then
2112:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature91") = "True"
2114:               Else
2116:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature91") = "False"
2118:               End If
2120:               If chkEmailSetup.Checked = True Then
2122:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature154") = "True"
2124:               Else
2126:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature154") = "False"
2128:               End If
2130:               If chkUnmarkReconciled.Checked = True Then
2132:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature92") = "True"
2134:               Else
2136:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature92") = "False"
2138:               End If
2140:               If chkManMatching.Checked = True Then
2142:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature11") = "True"
2144:               Else
2146:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature11") = "False"
2148:               End If
2150:               If chkForceOutofBalance.Checked = True Then
2152:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature15") = "True"
2154:               Else
2156:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature15") = "False"
2158:               End If
2160:               If chkRunReconWizard.Checked = True Then
2162:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature16") = "True"
2164:               Else
2166:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature16") = "False"
2168:               End If
2170:               If chkAlterRounding.Checked = True Then
2172:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature17") = "True"
2174:               Else
2176:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature17") = "False"
2178:               End If
2180:          Case 2
2182:               If chkAccountAccess.Checked = True Then
2184:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature3") = 1
2186:               Else
2188:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature3") = 0
2190:               End If
2192:               If chkImportTransactions.Checked = True Then
2194:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature5") = 1
2196:               Else
2198:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature5") = 0
2200:               End If
2202:               If chkManualAdd.Checked = True Then
2204:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature6") = 1
2206:               Else
2208:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature6") = 0
2210:               End If
2212:               If chkEnterABA.Checked = True Then
2214:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature25") = 1
2216:               Else
2218:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature25") = 0
2220:               End If
2222:               If chkCorpTransfer.Checked = True Then
2224:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature18") = 1
2226:               Else
2228:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature18") = 0
2230:               End If
2232:               If chkFileCreation.Checked = True Then
2234:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature7") = 1
2236:               Else
2238:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature7") = 0
2240:               End If
2242:               If chkManAddDebit.Checked = True Then
2244:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature86") = 1
2246:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature200") = curManAddDebit.Value
2248:               Else
2250:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature86") = 0
2252:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature200") = 0
2254:               End If
2256:               If chkManAddCredit.Checked = True Then
2258:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature87") = 1
2260:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature201") = curManAddCredits.Value
2262:               Else
2264:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature87") = 0
2266:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature201") = 0
2268:               End If
2270:               If chkImportDebit.Checked = True Then
2272:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature88") = 1
2274:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature202") = curImportDebit.Value
2276:               Else
2278:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature88") = 0
2280:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature202") = 0
2282:               End If
2284:               If chkImportCredit.Checked = True Then
2286:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature89") = 1
2288:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature203") = curImportCredit.Value
2290:               Else
2292:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature89") = 0
2294:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature203") = 0
2296:               End If
2298:               If chkProfileImport.Checked = True Then
2300:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature22") = 1
2302:               Else
2304:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature22") = 0
2306:               End If
2308:               If chkManageProfiles.Checked = True Then
2310:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature23") = 1
2312:               Else
2314:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature23") = 0
2316:               End If
2318:               If chkCreateAccount.Checked = True Then
2320:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature38") = 1
2322:               Else
2324:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature38") = 0
2326:               End If
2328:               If chkACHSetup.Checked = True Then
2330:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature40") = 1
2332:               Else
2334:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature40") = 0
2336:               End If
2338:               If chkGeneralOptions.Checked = True Then
2340:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature41") = 1
2342:               Else
2344:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature41") = 0
2346:               End If
2348:               If chkTransmitOptions.Checked = True Then
2350:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature42") = 1
2352:               Else
2354:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature42") = 0
2356:               End If
2358:               If chkMaintenance.Checked = True Then
2360:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature45") = 1
2362:               Else
2364:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature45") = 0
2366:               End If
2368:               If chkSwitchPrograms.Checked = True Then
2370:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature49") = 1
2372:               Else
2374:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature49") = 0
2376:               End If
2378:               If chkArchiveRestore.Checked = True Then
2380:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature59") = 1
2382:               Else
2384:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature59") = 0
2386:               End If
2388:               If chkOriginationAccounts.Checked = True Then
2390:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature73") = 1
2392:               Else
2394:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature73") = 0
2396:               End If
2398:               If chkControlPanel.Checked = True Then
2400:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature91") = 1
2402:               Else
2404:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature91") = 0
2406:               End If
2408:               If chkEmailSetup.Checked = True Then
2410:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature154") = 1
2412:               Else
2414:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature154") = 0
2416:               End If
2418:               If chkUnmarkReconciled.Checked = True Then
2420:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature92") = 1
2422:               Else
2424:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature92") = 0
2426:               End If
2428:               If chkManMatching.Checked = True Then
2430:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature11") = 1
2432:               Else
2434:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature11") = 0
2436:               End If
2438:               If chkForceOutofBalance.Checked = True Then
2440:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature15") = 1
2442:               Else
2444:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature15") = 0
2446:               End If
2448:               If chkRunReconWizard.Checked = True Then
2450:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature16") = 1
2452:               Else
2454:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature16") = 0
2456:               End If
2458:               If chkAlterRounding.Checked = True Then
2460:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature17") = 1
2462:               Else
2464:                   dsSecurityFeatures.Tables(0).Rows(0)("disablefeature17") = 0
2466:               End If
2468:      End Select
2470:      Select Case intDatabase
                ' The save uses daSecurityFeaturesBRD for mode 1 and daSecurityFeatures for mode
                ' 2, matching the encoding the first Select wrote. bolSecurityOptionChanged is set
                ' to False only when Update returns without throwing, so a failed save leaves the
                ' flag as it was and sends control to the Catch. The two branches differ only in
                ' order: mode 1 clears the flag before showing the message, mode 2 after. In both
                ' cases the flag is already cleared by the time the handler returns.
                Case 1
2472:               daSecurityFeaturesBRD.Update(dsSecurityFeatures)
2474:               bolSecurityOptionChanged = False
2476:               MessageBox.Show("Permissions Saved.  Please Exit and Restart the software for the changes to take effect", "Save Succesful")
2478:          Case 2
2480:               daSecurityFeatures.Update(dsSecurityFeatures)
2482:               MessageBox.Show("Permissions Saved.  Please Exit and Restart the software for the changes to take effect", "Save Succesful")
2484:               bolSecurityOptionChanged = False
2486:      End Select
        Catch ex As Exception
2488:      MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmSecurity.UltraButton4_Click " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2490:   End Try
    End Sub
End Class
