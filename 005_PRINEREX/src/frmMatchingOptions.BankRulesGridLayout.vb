Partial Public Class frmMatchingOptions
    Inherits Form

    ''' <summary>
    ''' Lays out the rule grid each time the grid raises InitializeLayout. It groups the columns,
    ''' sets captions and widths, attaches the dropdown lists, and then sets visibility from the
    ''' view checkboxes. Any failure partway through skips every later step.
    ''' </summary>
    Private Sub ugCCBank_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBank.InitializeLayout
1416:   Try
1418:       ugCCBank.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
1420:       ugCCBank.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
1422:       ugCCBank.DisplayLayout.Override.ActiveRowAppearance.Reset()

1424:       ugCCBank.DisplayLayout.Bands(0).Groups.Clear()

1426:       ugCCBank.DisplayLayout.Bands(0).Groups.Add(" ")
1428:       ugCCBank.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

1430:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("Test")
1432:       ugCCBank.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
1434:       ugCCBank.DisplayLayout.Bands(0).Groups("Test").Header.Caption = "Condition"

1436:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("2nd Test")
1438:       ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
1440:       ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Header.Caption = "2nd Condition ('AND')"
1442:       ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True

1444:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("3rd Test")
1446:       ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
1448:       ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Header.Caption = "3rd Condition ('AND')"
1450:       ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True

1452:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("Action")
1454:       ugCCBank.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

1456:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("Classify")
1458:       ugCCBank.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

1460:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("Copy")
1462:       ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
1464:       ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Header.Caption = "Copy (typically only for Merchant #'s)"
1466:       ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = True

1468:       ugCCBank.DisplayLayout.Bands(0).Groups.Add("Stop")
1470:       ugCCBank.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

1472:       ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")

1474:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")

1476:       ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")

1478:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
1480:       ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
1482:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")

1484:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")
1486:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")
1488:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")

1490:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")
1492:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")
1494:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")

1496:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Action")

1498:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1500:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1502:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1504:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1506:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1508:       ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
1510:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")

1512:       ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Classify")
1514:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Classify")

1516:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Stop")

1518:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order"
1520:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30

1522:       ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active"
1524:       ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50

1526:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"
1528:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Header.Caption = "Match Type"
1530:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"
1532:       ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for (Value)"   'old method of pulling from bank table
1534:       ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Width = 150

1536:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"
1538:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"
1540:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"
1542:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75
1544:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"
1546:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
1548:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"
1550:       ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Category"
1552:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"    'We will need these for when we pull data from another field
1554:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True

1556:       ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
1558:       ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True

1560:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"

1562:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11").Header.Caption = "Field to Test"
1564:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Header.Caption = "Text to search for (Value)"
1566:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09").Header.Caption = "Test Type"

1568:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12").Header.Caption = "Field to Test"
1570:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Header.Caption = "Text to search for (Value)"
1572:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10").Header.Caption = "Test Type"
1574:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13").Header.Caption = "Copy From (Source)"

1576:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Width = 150
1578:       ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Width = 150

            ' Clearing the layout's value lists before adding new ones keeps their number fixed
            ' when InitializeLayout runs again. Without it, each run would append another full set
            ' of lists.
            ugCCBank.DisplayLayout.ValueLists.Clear()
1580:       Dim vList As New Infragistics.Win.ValueList
1582:       vList = ugCCBank.DisplayLayout.ValueLists.Add
1584:       vList.ValueListItems.Add(0, "Description")
1586:       vList.ValueListItems.Add(1, "Text1")
1588:       vList.ValueListItems.Add(2, "Text2")
1590:       vList.ValueListItems.Add(3, "Text3")
1592:       vList.ValueListItems.Add(4, "Text4")
1594:       vList.ValueListItems.Add(6, "Text6")
1596:       vList.ValueListItems.Add(7, "Text7")
1598:       vList.ValueListItems.Add(8, "Text8")
1600:       vList.ValueListItems.Add(9, "Text9")
1602:       vList.ValueListItems.Add(10, "Text10")
1604:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06")
1606:           .ValueList = vList
1608:           .Width = 110
            End With

1610:       Dim vListCopyDirection As New Infragistics.Win.ValueList
1612:       vListCopyDirection = ugCCBank.DisplayLayout.ValueLists.Add
1614:       vListCopyDirection.ValueListItems.Add(0, "Leftmost")
1616:       vListCopyDirection.ValueListItems.Add(1, "Middle")
1618:       vListCopyDirection.ValueListItems.Add(2, "Rightmost")
1620:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03")
1622:           .ValueList = vListCopyDirection
1624:           .Width = 70
            End With

1626:       Dim vList2 As New Infragistics.Win.ValueList
1628:       vList2 = ugCCBank.DisplayLayout.ValueLists.Add
1630:       vList2.ValueListItems.Add(0, "None")
1632:       vList2.ValueListItems.Add(1, "Copy Segment")
1634:       vList2.ValueListItems.Add(2, "Classify only")
1636:       vList2.ValueListItems.Add(3, "Copy and Classify")
1638:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02")
1640:           .ValueList = vList2
1642:           .Width = 100
            End With

1644:       Dim vList3 As New Infragistics.Win.ValueList
1646:       vList3 = ugCCBank.DisplayLayout.ValueLists.Add
1648:       vList3.ValueListItems.Add(0, "Description")
1650:       vList3.ValueListItems.Add(1, "Text1")
1652:       vList3.ValueListItems.Add(2, "Text2")
1654:       vList3.ValueListItems.Add(3, "Text3")
1656:       vList3.ValueListItems.Add(4, "Text4")
1658:       vList3.ValueListItems.Add(6, "Text6")
1660:       vList3.ValueListItems.Add(7, "Text7")
1662:       vList3.ValueListItems.Add(8, "Text8")
1664:       vList3.ValueListItems.Add(9, "Text9")
1666:       vList3.ValueListItems.Add(10, "Text10")
1668:       vList3.ValueListItems.Add(11, "Amount")
1670:       vList3.ValueListItems.Add(12, "Check Number")

1672:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01")
1674:           .ValueList = vList3
1676:           .Width = 75
            End With

1678:       Dim vListMatchType As New Infragistics.Win.ValueList
1680:       vListMatchType = ugCCBank.DisplayLayout.ValueLists.Add
1682:       vListMatchType.ValueListItems.Add(0, "System Match")
1684:       vListMatchType.ValueListItems.Add(1, "Conditional Match")

1686:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14")
1688:           .ValueList = vListMatchType
1690:           .Width = 100
            End With

1692:       Dim vList4 As New Infragistics.Win.ValueList
1694:       vList4 = ugCCBank.DisplayLayout.ValueLists.Add
1696:       vList4.ValueListItems.Add(0, "None")
1698:       vList4.ValueListItems.Add(2, "Anywhere in Field")
1700:       vList4.ValueListItems.Add(3, "Starts With ...")
1702:       vList4.ValueListItems.Add(4, "Exact text match")
1704:       vList4.ValueListItems.Add(5, "Not anywhere in field")
1706:       vList4.ValueListItems.Add(6, "Doesn't start with")
1708:       vList4.ValueListItems.Add(7, "Not exact text match")
1710:       vList4.ValueListItems.Add(98, " ")    'separator bar for visual effect
1712:       vList4.ValueListItems.Add(99, "<<Length of Field>>")
1714:       vList4.ValueListItems.Add(10, "If Length > Value")
1716:       vList4.ValueListItems.Add(11, "If Length < Value")
1718:       vList4.ValueListItems.Add(12, "If Length = Value")
1720:       vList4.ValueListItems.Add(13, "If Length <> Value")
1722:       vList4.ValueListItems.Add(15, "If Length >= Value")
1724:       vList4.ValueListItems.Add(16, "If Length <= Value")
1726:       vList4.ValueListItems.Add(96, " ")    'separator bar for visual effect
1728:       vList4.ValueListItems.Add(97, "<<Numeric>>")
1730:       vList4.ValueListItems.Add(30, "If Field > Value")
1732:       vList4.ValueListItems.Add(31, "If Field < Value")
1734:       vList4.ValueListItems.Add(32, "If Field = Value")
1736:       vList4.ValueListItems.Add(33, "If Field <> Value")
1738:       vList4.ValueListItems.Add(35, "If Field >= Value")
1740:       vList4.ValueListItems.Add(36, "If Field <= Value")
1742:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08")
1744:           .ValueList = vList4
1746:           .Width = 100
            End With

1748:       Dim vList6 As New Infragistics.Win.ValueList
1750:       vList6 = ugCCBank.DisplayLayout.ValueLists.Add
1752:       vList6.ValueListItems.Add(0, "None")
1754:       vList6.ValueListItems.Add(2, "Anywhere in Field")
1756:       vList6.ValueListItems.Add(3, "Starts With ...")
1758:       vList6.ValueListItems.Add(4, "Exact text match")
1760:       vList6.ValueListItems.Add(5, "Not anywhere in field")
1762:       vList6.ValueListItems.Add(6, "Doesn't start with")
1764:       vList6.ValueListItems.Add(7, "Not exact text match")
1766:       vList6.ValueListItems.Add(98, " ")    'separator bar for visual effect
1768:       vList6.ValueListItems.Add(99, "<<Length of Field>>")
1770:       vList6.ValueListItems.Add(10, "If Length > Value")
1772:       vList6.ValueListItems.Add(11, "If Length < Value")
1774:       vList6.ValueListItems.Add(12, "If Length = Value")
1776:       vList6.ValueListItems.Add(13, "If Length <> Value")
1778:       vList6.ValueListItems.Add(15, "If Length >= Value")
1780:       vList6.ValueListItems.Add(16, "If Length <= Value")
1782:       vList6.ValueListItems.Add(96, " ")    'separator bar for visual effect
1784:       vList6.ValueListItems.Add(97, "<<Numeric>>")
1786:       vList6.ValueListItems.Add(30, "If Field > Value")
1788:       vList6.ValueListItems.Add(31, "If Field < Value")
1790:       vList6.ValueListItems.Add(32, "If Field = Value")
1792:       vList6.ValueListItems.Add(33, "If Field <> Value")
1794:       vList6.ValueListItems.Add(35, "If Field >= Value")
1796:       vList6.ValueListItems.Add(36, "If Field <= Value")
1798:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09")
1800:           .ValueList = vList6
1802:           .Width = 100
            End With

1804:       Dim vList8 As New Infragistics.Win.ValueList
1806:       vList8 = ugCCBank.DisplayLayout.ValueLists.Add
1808:       vList8.ValueListItems.Add(0, "Description")
1810:       vList8.ValueListItems.Add(1, "Text1")
1812:       vList8.ValueListItems.Add(2, "Text2")
1814:       vList8.ValueListItems.Add(3, "Text3")
1816:       vList8.ValueListItems.Add(4, "Text4")
1818:       vList8.ValueListItems.Add(6, "Text6")
1820:       vList8.ValueListItems.Add(7, "Text7")
1822:       vList8.ValueListItems.Add(8, "Text8")
1824:       vList8.ValueListItems.Add(9, "Text9")
1826:       vList8.ValueListItems.Add(10, "Text10")
1828:       vList8.ValueListItems.Add(11, "Amount")
1830:       vList8.ValueListItems.Add(12, "Check Number")

1832:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11")
1834:           .ValueList = vList8
1836:           .Width = 75
            End With

1838:       Dim vList9 As New Infragistics.Win.ValueList
1840:       vList9 = ugCCBank.DisplayLayout.ValueLists.Add
1842:       vList9.ValueListItems.Add(0, "None")
1844:       vList9.ValueListItems.Add(2, "Anywhere in Field")
1846:       vList9.ValueListItems.Add(3, "Starts With ...")
1848:       vList9.ValueListItems.Add(4, "Exact text match")
1850:       vList9.ValueListItems.Add(5, "Not anywhere in field")
1852:       vList9.ValueListItems.Add(6, "Doesn't start with")
1854:       vList9.ValueListItems.Add(7, "Not exact text match")
1856:       vList9.ValueListItems.Add(98, " ")    'separator bar for visual effect
1858:       vList9.ValueListItems.Add(99, "<<Length of Field>>")
1860:       vList9.ValueListItems.Add(10, "If Length > Value")
1862:       vList9.ValueListItems.Add(11, "If Length < Value")
1864:       vList9.ValueListItems.Add(12, "If Length = Value")
1866:       vList9.ValueListItems.Add(13, "If Length <> Value")
1868:       vList9.ValueListItems.Add(15, "If Length >= Value")
1870:       vList9.ValueListItems.Add(16, "If Length <= Value")
1872:       vList9.ValueListItems.Add(96, " ")    'separator bar for visual effect
1874:       vList9.ValueListItems.Add(97, "<<Numeric>>")
1876:       vList9.ValueListItems.Add(30, "If Field > Value")
1878:       vList9.ValueListItems.Add(31, "If Field < Value")
1880:       vList9.ValueListItems.Add(32, "If Field = Value")
1882:       vList9.ValueListItems.Add(33, "If Field <> Value")
1884:       vList9.ValueListItems.Add(35, "If Field >= Value")
1886:       vList9.ValueListItems.Add(36, "If Field <= Value")
1888:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10")
1890:           .ValueList = vList9
1892:           .Width = 100
            End With

1894:       Dim vList10 As New Infragistics.Win.ValueList
1896:       vList10 = ugCCBank.DisplayLayout.ValueLists.Add
1898:       vList10.ValueListItems.Add(0, "Description")
1900:       vList10.ValueListItems.Add(1, "Text1")
1902:       vList10.ValueListItems.Add(2, "Text2")
1904:       vList10.ValueListItems.Add(3, "Text3")
1906:       vList10.ValueListItems.Add(4, "Text4")
1908:       vList10.ValueListItems.Add(6, "Text6")
1910:       vList10.ValueListItems.Add(7, "Text7")
1912:       vList10.ValueListItems.Add(8, "Text8")
1914:       vList10.ValueListItems.Add(9, "Text9")
1916:       vList10.ValueListItems.Add(10, "Text10")
1918:       vList10.ValueListItems.Add(11, "Amount")
1920:       vList10.ValueListItems.Add(12, "Check Number")

1922:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12")
1924:           .ValueList = vList10
1926:           .Width = 75
            End With

1928:       Dim vListCopyFrom As New Infragistics.Win.ValueList
1930:       vListCopyFrom = ugCCBank.DisplayLayout.ValueLists.Add

1932:       vListCopyFrom.ValueListItems.Add(0, "Field to Test (1st Test)")
1934:       vListCopyFrom.ValueListItems.Add(1, "Description")
1936:       vListCopyFrom.ValueListItems.Add(2, "Text1")
1938:       vListCopyFrom.ValueListItems.Add(3, "Text2")
1940:       vListCopyFrom.ValueListItems.Add(4, "Text3")
1942:       vListCopyFrom.ValueListItems.Add(5, "Text4")

1944:       With ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13")
1946:           .ValueList = vListCopyFrom
1948:           .Width = 125
            End With

1950:       Dim vListTypes As New Infragistics.Win.ValueList
1952:       vListTypes = ugCCBank.DisplayLayout.ValueLists.Add
            '<<<<<     pull the record types list from 'card format' table

1954:       For Each row As DataRow In dsCCCatTypes.Tables(0).Rows
1956:           vListTypes.ValueListItems.Add(row("RecordType"), row("CardName"))
1958:       Next

1960:       With ugCCBank.DisplayLayout.Bands(0).Columns("RecordType")
1962:           .ValueList = vListTypes

            End With

1964:       If chkViewConditional.Checked = True Then
1966:           ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = False
1968:       Else
1970:           ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = True
1972:       End If


1974:       If chkViewTest2nd.Checked = True Then
1976:           ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = False
1978:       Else
1980:           ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
1982:       End If

1984:       If chkViewTest3rd.Checked = True Then
1986:           ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = False
1988:       Else
1990:           ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True
1992:       End If

1994:       If chkViewTestCopy.Checked = True Then
1996:           ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = False
1998:       Else
2000:           ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = True
2002:       End If
2004:   Catch ex As Exception
2006:       MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMatchingOptions.ugCCBank_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
2008:   End Try
    End Sub

End Class
