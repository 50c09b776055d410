'------------------------------------------------------------------------------
' Strongly typed access to My Project\Resources.resx. The images the program's real build
' carries are not in the repository: each name points at the blank placeholder Resources\blank.png.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PRINEREX.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _1GreenLight() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1GreenLight", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1RedLight() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_1RedLight", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accounting_book_down_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("accounting_book_down_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_2_Excel_28_65() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACH_2_Excel_28_65", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_80W174() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACH_80W174", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_Merge_06_70() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACH_Merge_06_70", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_untransmitted() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ACH_untransmitted", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property action_play_pause_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("action_play_pause_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property action_play_stop_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("action_play_stop_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add_Dec() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Add_Dec", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property application_cloud_64px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("application_cloud_64px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property application_windows_60px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("application_windows_60px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property atom_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("atom_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property autostart_program_96() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("autostart_program_96", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAI_Creator_04W3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BAI_Creator_04W3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_down_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bank_down_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_search_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bank_search_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BPP_80w174() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BPP_80w174", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BR_80W2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BR_80W2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property button_helpSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("button_helpSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property calendar_selection_daySept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("calendar_selection_daySept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Canada() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Canada", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property canadian_leaf75x80_P13() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("canadian_leaf75x80_P13", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clipboard_copyBlue24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clipboard_copyBlue24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property clipboard_paste_blankSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("clipboard_paste_blankSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_upload_128px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cloud_upload_128px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property command_undo_2Sept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("command_undo_2Sept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Connect() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Connect", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property constant24Unfilled() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("constant24Unfilled", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property constant_filled24Sept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("constant_filled24Sept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Consulting_80C() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Consulting_80C", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property control_tree_cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("control_tree_cancel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property control_tree_filled() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("control_tree_filled", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_ok_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database_ok_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_up_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database_up_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_break_all() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("debug_break_all", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_breakpoint_filled2nd() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("debug_breakpoint_filled2nd", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_breakpoint_filledREDSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("debug_breakpoint_filledREDSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_step_out() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("debug_step_out", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_stop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("debug_stop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete_Dec() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete_Dec", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property diagram_40pxCropped_02() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("diagram_40pxCropped_02", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dss_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("dss_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExcelExport() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExcelExport", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_pdfSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_pdfSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_to_csv24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_to_csv24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_to_excel24x24ICOSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_to_excel24x24ICOSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_to_excel_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_to_excel_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExportSave() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ExportSave", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flooding_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("flooding_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_down_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder_down_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ftp_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ftp_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("home_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property house_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("house_16", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_column_config_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("insert_column_config_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_row_config_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("insert_row_config_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inventory_table64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inventory_table64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lightning() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lightning", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property list_bullets64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("list_bullets64", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property list_bullets_40px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("list_bullets_40px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property log_96() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("log_96", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property merge_cells_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("merge_cells_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property merge_cells_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("merge_cells_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paragraph_indent_left_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paragraph_indent_left_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property password_user_60px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("password_user_60px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paypal_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_help_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paypal_help_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pencil_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Print", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Printer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property printer_filledSept03() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("printer_filledSept03", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property protection_user_128pxPNG() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("protection_user_128pxPNG", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBO_Connect_274_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QBO_Connect_274_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOE_ACHProfiles_03() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QBOE_ACHProfiles_03", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOEConnectedB() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QBOEConnectedB", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickStart32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QuickStart32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickStart_48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("QuickStart_48", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relation_config_128() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("relation_config_128", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property report_info_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("report_info_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_cancelSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_cancelSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_filledSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_filledSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Savelayout() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Savelayout", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property select_all_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("select_all_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property select_none_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("select_none_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sigma3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sigma3", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property symbol_cancelSept2019() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("symbol_cancelSept2019", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property symbol_update_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("symbol_update_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Table() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Table", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_column_insert() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("table_column_insert", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("table_stack", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TableSelectAll() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TableSelectAll", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property to1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("to1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tool_pencil_24px() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tool_pencil_24px", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tool_pencilSept24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tool_pencilSept24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Undo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unmatchselectall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("unmatchselectall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_groupPNG96() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user_groupPNG96", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weight_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("weight_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
