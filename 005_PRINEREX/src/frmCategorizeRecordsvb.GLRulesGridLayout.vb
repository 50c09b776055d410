Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Windows.Forms

Partial Public Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out band 0 of the rule grid. It builds the header groups, moves each rule column into
    ''' its group, sets captions and widths, and attaches the drop-down lists that turn stored
    ''' integer codes into readable text.
    ''' </summary>
    Private Sub ugCCGL_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles ugCCGL.InitializeLayout
692:

        ' The order of steps matters. Groups are cleared and added before any column is assigned
        ' to one, because assigning a column looks its group up by key, and a missing key throws.
        Try

694:        ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

            'User is allowed to update records 
696:        ugCCGL.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

            'Get rid of the highlighting
698:        ugCCGL.DisplayLayout.Override.ActiveRowAppearance.Reset()


            'Allow grouping
700:        ugCCGL.DisplayLayout.Bands(0).Groups.Clear()

702:        ugCCGL.DisplayLayout.Bands(0).Groups.Add(" ")
704:        ugCCGL.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = HAlign.Center

706:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Test")
708:        ugCCGL.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = HAlign.Center
710:        ugCCGL.DisplayLayout.Bands(0).Groups("Test").Header.Caption = "Condition"
712:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("2nd Test")
714:        ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Header.Appearance.TextHAlign = HAlign.Center
716:        ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Header.Caption = "2nd Condition ('AND')"
718:        ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
720:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("3rd Test")
722:        ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Header.Appearance.TextHAlign = HAlign.Center
724:        ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Header.Caption = "3rd Condition ('AND')"
726:        ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True

728:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Action")
730:        ugCCGL.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = HAlign.Center

732:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Classify")
734:        ugCCGL.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = HAlign.Center

736:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Copy")
738:        ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = HAlign.Center
740:        ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Header.Caption = "Copy (typically only for Merchant #'s)"
742:        ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = True

744:        ugCCGL.DisplayLayout.Bands(0).Groups.Add("Stop")
746:        ugCCGL.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = HAlign.Center

748:        ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
750:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
752:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
754:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
756:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
758:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")

760:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")
762:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")
764:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")

766:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")
768:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")
770:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")

772:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Action")
774:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
776:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
778:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
780:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
782:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
784:        ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
786:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")

788:        ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Classify")

790:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Stop")


792:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order"
794:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30

796:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active"
798:        ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50

800:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"
802:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"
804:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for"
806:        ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Width = 125

808:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"
810:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"
812:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"
814:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75

816:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"
818:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
820:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"

822:        ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Classify as"
824:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"
826:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True

828:        ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
830:        ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True
832:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13").Header.Caption = "Copy From (Source)"

834:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Width = 125
836:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Width = 125

838:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11").Header.Caption = "Field to Test"
840:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Header.Caption = "Text to search for"
842:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09").Header.Caption = "Test Type"

844:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12").Header.Caption = "Field to Test"
846:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Header.Caption = "Text to search for"
848:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10").Header.Caption = "Test Type"

850:        ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"

        ' Clearing the layout's value lists first means that each run of this handler starts from
        ' an empty collection, so the Add calls below do not stack further copies of the same
        ' lists. Each list used is the one returned by Add and owned by the layout; the New
        ' instance made just before it is overwritten and never filled. Each column given a list
        ' maps its stored integer to text, so fldCatInt08 holding 3 shows "Starts With ..." and
        ' fldCatInt02 holding 2 shows "Classify only". Record types are read from dsCCCatTypes
        ' only here, so rows added later appear only after the layout runs again.
        ugCCGL.DisplayLayout.ValueLists.Clear()
852:        Dim FieldLengthLST As New Infragistics.Win.ValueList()
854:        FieldLengthLST = ugCCGL.DisplayLayout.ValueLists.Add()
856:        FieldLengthLST.ValueListItems.Add(0, "Description")
858:        FieldLengthLST.ValueListItems.Add(1, "Text1")
860:        FieldLengthLST.ValueListItems.Add(2, "Text2")
862:        FieldLengthLST.ValueListItems.Add(3, "Text3")
864:        FieldLengthLST.ValueListItems.Add(4, "Text4")
866:        FieldLengthLST.ValueListItems.Add(6, "Text6")
868:        FieldLengthLST.ValueListItems.Add(7, "Text7")
870:        FieldLengthLST.ValueListItems.Add(8, "Text8")
872:        FieldLengthLST.ValueListItems.Add(9, "Text9")
874:        FieldLengthLST.ValueListItems.Add(10, "Text10")
876:        Dim vle As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06")
878:        vle.ValueList = FieldLengthLST
880:        vle.Width = 110

882:        Dim StartPtLST As New Infragistics.Win.ValueList()
884:        StartPtLST = ugCCGL.DisplayLayout.ValueLists.Add()
886:        StartPtLST.ValueListItems.Add(0, "Leftmost")
888:        StartPtLST.ValueListItems.Add(1, "Middle")
890:        StartPtLST.ValueListItems.Add(2, "Rightmost")
892:        Dim vle2 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03")
894:        vle2.ValueList = StartPtLST
896:        vle2.Width = 70

898:        Dim CopyTypesLST As New Infragistics.Win.ValueList()
900:        CopyTypesLST = ugCCGL.DisplayLayout.ValueLists.Add()
902:        CopyTypesLST.ValueListItems.Add(0, "None")
904:        CopyTypesLST.ValueListItems.Add(1, "Copy Segment")
906:        CopyTypesLST.ValueListItems.Add(2, "Classify only")
908:        CopyTypesLST.ValueListItems.Add(3, "Copy and Classify")
910:        Dim vle3 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02")
912:        vle3.ValueList = CopyTypesLST
914:        vle3.Width = 100

916:        Dim TextBankLST As New Infragistics.Win.ValueList()
918:        TextBankLST = ugCCGL.DisplayLayout.ValueLists.Add()
920:        TextBankLST.ValueListItems.Add(0, "Description")
922:        TextBankLST.ValueListItems.Add(1, "Text1")
924:        TextBankLST.ValueListItems.Add(2, "Text2")
926:        TextBankLST.ValueListItems.Add(3, "Text3")
928:        TextBankLST.ValueListItems.Add(4, "Text4")
930:        TextBankLST.ValueListItems.Add(6, "Text6")
932:        TextBankLST.ValueListItems.Add(7, "Text7")
934:        TextBankLST.ValueListItems.Add(8, "Text8")
936:        TextBankLST.ValueListItems.Add(9, "Text9")
938:        TextBankLST.ValueListItems.Add(10, "Text10")
940:        TextBankLST.ValueListItems.Add(11, "Amount")
942:        TextBankLST.ValueListItems.Add(12, "Check Number")

944:        Dim vle4 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01")
946:        vle4.ValueList = TextBankLST
948:        vle4.Width = 75


950:        Dim vleComparisons As New Infragistics.Win.ValueList()
952:        vleComparisons = ugCCGL.DisplayLayout.ValueLists.Add()
954:        vleComparisons.ValueListItems.Add(0, "None")
956:        vleComparisons.ValueListItems.Add(2, "Anywhere in Field")
958:        vleComparisons.ValueListItems.Add(3, "Starts With ...")
960:        vleComparisons.ValueListItems.Add(4, "Exact text match")
962:        vleComparisons.ValueListItems.Add(5, "Not anywhere in field")
964:        vleComparisons.ValueListItems.Add(6, "Doesn't start with")
966:        vleComparisons.ValueListItems.Add(7, "Not exact text match")
968:        vleComparisons.ValueListItems.Add(98, " ")
970:        vleComparisons.ValueListItems.Add(99, "<<Length of Field>>")
972:        vleComparisons.ValueListItems.Add(10, "If Length > Value")
974:        vleComparisons.ValueListItems.Add(11, "If Length < Value")
976:        vleComparisons.ValueListItems.Add(12, "If Length = Value")
978:        vleComparisons.ValueListItems.Add(13, "If Length <> Value")
980:        vleComparisons.ValueListItems.Add(15, "If Length >= Value")
982:        vleComparisons.ValueListItems.Add(16, "If Length <= Value")
984:        vleComparisons.ValueListItems.Add(96, " ")
986:        vleComparisons.ValueListItems.Add(97, "<<Numeric>>")
988:        vleComparisons.ValueListItems.Add(30, "If Field > Value")
990:        vleComparisons.ValueListItems.Add(31, "If Field < Value")
992:        vleComparisons.ValueListItems.Add(32, "If Field = Value")
994:        vleComparisons.ValueListItems.Add(33, "If Field <> Value")
996:        vleComparisons.ValueListItems.Add(35, "If Field >= Value")
998:        vleComparisons.ValueListItems.Add(36, "If Field <= Value")

1000:       Dim vleComparisons01 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08")
1002:       vleComparisons01.ValueList = vleComparisons
1004:       vleComparisons01.Width = 100


1006:       Dim vleComparisons02 As New Infragistics.Win.ValueList()
1008:       vleComparisons02 = ugCCGL.DisplayLayout.ValueLists.Add()
1010:       vleComparisons02.ValueListItems.Add(0, "None")
1012:       vleComparisons02.ValueListItems.Add(2, "Anywhere in Field")
1014:       vleComparisons02.ValueListItems.Add(3, "Starts With ...")
1016:       vleComparisons02.ValueListItems.Add(4, "Exact text match")
1018:       vleComparisons02.ValueListItems.Add(5, "Not anywhere in field")
1020:       vleComparisons02.ValueListItems.Add(6, "Doesn't start with")
1022:       vleComparisons02.ValueListItems.Add(7, "Not exact text match")
1024:       vleComparisons02.ValueListItems.Add(98, " ")
1026:       vleComparisons02.ValueListItems.Add(99, "<<Length of Field>>")
1028:       vleComparisons02.ValueListItems.Add(10, "If Length > Value")
1030:       vleComparisons02.ValueListItems.Add(11, "If Length < Value")
1032:       vleComparisons02.ValueListItems.Add(12, "If Length = Value")
1034:       vleComparisons02.ValueListItems.Add(13, "If Length <> Value")
1036:       vleComparisons02.ValueListItems.Add(15, "If Length >= Value")
1038:       vleComparisons02.ValueListItems.Add(16, "If Length <= Value")
1040:       vleComparisons02.ValueListItems.Add(96, " ")
1042:       vleComparisons02.ValueListItems.Add(97, "<<Numeric>>")
1044:       vleComparisons02.ValueListItems.Add(30, "If Field > Value")
1046:       vleComparisons02.ValueListItems.Add(31, "If Field < Value")
1048:       vleComparisons02.ValueListItems.Add(32, "If Field = Value")
1050:       vleComparisons02.ValueListItems.Add(33, "If Field <> Value")
1052:       vleComparisons02.ValueListItems.Add(35, "If Field >= Value")
1054:       vleComparisons02.ValueListItems.Add(36, "If Field <= Value")

1056:       Dim vleComparisons03 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09")
1058:       vleComparisons03.ValueList = vleComparisons02
1060:       vleComparisons03.Width = 100



1062:       Dim TextBankLST2 As New Infragistics.Win.ValueList()
1064:       TextBankLST2 = ugCCGL.DisplayLayout.ValueLists.Add()
1066:       TextBankLST2.ValueListItems.Add(0, "Description")
1068:       TextBankLST2.ValueListItems.Add(1, "Text1")
1070:       TextBankLST2.ValueListItems.Add(2, "Text2")
1072:       TextBankLST2.ValueListItems.Add(3, "Text3")
1074:       TextBankLST2.ValueListItems.Add(4, "Text4")
1076:       TextBankLST2.ValueListItems.Add(6, "Text6")
1078:       TextBankLST2.ValueListItems.Add(7, "Text7")
1080:       TextBankLST2.ValueListItems.Add(8, "Text8")
1082:       TextBankLST2.ValueListItems.Add(9, "Text9")
1084:       TextBankLST2.ValueListItems.Add(10, "Text10")
1086:       TextBankLST2.ValueListItems.Add(11, "Amount")
1088:       TextBankLST2.ValueListItems.Add(12, "Check Number")
1090:       Dim vle5 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11")
1092:       vle5.ValueList = TextBankLST2
1094:       vle5.Width = 75

1096:       Dim vleComparisons04 As New Infragistics.Win.ValueList()
1098:       vleComparisons04 = ugCCGL.DisplayLayout.ValueLists.Add()
1100:       vleComparisons04.ValueListItems.Add(0, "None")
1102:       vleComparisons04.ValueListItems.Add(2, "Anywhere in Field")
1104:       vleComparisons04.ValueListItems.Add(3, "Starts With ...")
1106:       vleComparisons04.ValueListItems.Add(4, "Exact text match")
1108:       vleComparisons04.ValueListItems.Add(5, "Not anywhere in field")
1110:       vleComparisons04.ValueListItems.Add(6, "Doesn't start with")
1112:       vleComparisons04.ValueListItems.Add(7, "Not exact text match")
1114:       vleComparisons04.ValueListItems.Add(98, " ")
1116:       vleComparisons04.ValueListItems.Add(99, "<<Length of Field>>")
1118:       vleComparisons04.ValueListItems.Add(10, "If Length > Value")
1120:       vleComparisons04.ValueListItems.Add(11, "If Length < Value")
1122:       vleComparisons04.ValueListItems.Add(12, "If Length = Value")
1124:       vleComparisons04.ValueListItems.Add(13, "If Length <> Value")
1126:       vleComparisons04.ValueListItems.Add(15, "If Length >= Value")
1128:       vleComparisons04.ValueListItems.Add(16, "If Length <= Value")
1130:       vleComparisons04.ValueListItems.Add(96, " ")
1132:       vleComparisons04.ValueListItems.Add(97, "<<Numeric>>")
1134:       vleComparisons04.ValueListItems.Add(30, "If Field > Value")
1136:       vleComparisons04.ValueListItems.Add(31, "If Field < Value")
1138:       vleComparisons04.ValueListItems.Add(32, "If Field = Value")
1140:       vleComparisons04.ValueListItems.Add(33, "If Field <> Value")
1142:       vleComparisons04.ValueListItems.Add(35, "If Field >= Value")
1144:       vleComparisons04.ValueListItems.Add(36, "If Field <= Value")

1146:       Dim vleComparisons05 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10")
1148:       vleComparisons05.ValueList = vleComparisons04
1150:       vleComparisons05.Width = 100


1152:       Dim TextBankLST3 As New Infragistics.Win.ValueList()
1154:       TextBankLST3 = ugCCGL.DisplayLayout.ValueLists.Add()
1156:       TextBankLST3.ValueListItems.Add(0, "Description")
1158:       TextBankLST3.ValueListItems.Add(1, "Text1")
1160:       TextBankLST3.ValueListItems.Add(2, "Text2")
1162:       TextBankLST3.ValueListItems.Add(3, "Text3")
1164:       TextBankLST3.ValueListItems.Add(4, "Text4")
1166:       TextBankLST3.ValueListItems.Add(6, "Text6")
1168:       TextBankLST3.ValueListItems.Add(7, "Text7")
1170:       TextBankLST3.ValueListItems.Add(8, "Text8")
1172:       TextBankLST3.ValueListItems.Add(9, "Text9")
1174:       TextBankLST3.ValueListItems.Add(10, "Text10")
1176:       TextBankLST3.ValueListItems.Add(11, "Amount")
1178:       TextBankLST3.ValueListItems.Add(12, "Check Number")
1180:       Dim vle6 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12")
1182:       vle6.ValueList = TextBankLST3
1184:       vle6.Width = 75

1186:       Dim vleComparisons06 As New Infragistics.Win.ValueList()
1188:       vleComparisons06 = ugCCGL.DisplayLayout.ValueLists.Add()
1190:       vleComparisons06.ValueListItems.Add(0, "Field to Test (1st Test)")
1192:       vleComparisons06.ValueListItems.Add(1, "Description")
1194:       vleComparisons06.ValueListItems.Add(2, "Text1")
1196:       vleComparisons06.ValueListItems.Add(3, "Text2")
1198:       vleComparisons06.ValueListItems.Add(4, "Text3")
1200:       vleComparisons06.ValueListItems.Add(5, "Text4")

1202:       Dim vleComparisons07 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13")
1204:       vleComparisons07.ValueList = vleComparisons06
1206:       vleComparisons07.Width = 125


1208:       Dim vleRecordTypes As New Infragistics.Win.ValueList()
1210:       vleRecordTypes = ugCCGL.DisplayLayout.ValueLists.Add()
1212:       For Each dr As DataRow In dsCCCatTypes.Tables(0).Rows
1214:           vleRecordTypes.ValueListItems.Add(dr("RecordType"), CStr(dr("CardName")))
1216:
            Next
1218:       Dim vle7 As UltraGridColumn = ugCCGL.DisplayLayout.Bands(0).Columns("RecordType")
1220:       vle7.ValueList = vleRecordTypes

1222:       If chkViewTest2nd.Checked = True Then
1224:           ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = False
1226:
            Else
1228:           ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
1230:
            End If
1232:       If chkViewTest3rd.Checked = True Then
1234:           ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = False
1236:
            Else
1238:           ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True
1240:
            End If
1242:       If chkViewTestCopy.Checked = True Then
1244:           ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = False
1246:
            Else
1248:           ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = True
1250:
            End If


1252:

        Catch ex As Exception

1254:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmCategorizeRecordsvb.ugCCGL_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & CStr(Err.Number) & vbNewLine & "Line #: " & CStr(Err.Erl) & vbNewLine & strGlobalErrorStringEnd)
1256:
        End Try

    End Sub

End Class
