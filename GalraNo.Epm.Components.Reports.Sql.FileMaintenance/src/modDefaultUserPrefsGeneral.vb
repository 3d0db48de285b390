' Builds the setup for a report on default user preferences by filling shared report globals; it
' runs no SQL itself. NGSetupDefaultUserPrefsGeneral names two temp tables and stores an ordered
' script of 28 statements in gacTransTS: create the FI table, copy default_user_prefs rows into
' it, then fill its name and description columns by lookups and fixed labels. It then defines one
' practice filter tied to the PR table, describes the final select through gcTrans, and lays out
' the display columns in gacColumns. Each global array is cleared and rebuilt with slot 0 left
' empty, so every loop and index starts at 1. Column names are matched only as text across the
' CREATE, INSERT, UPDATEs, gcTrans.Columns and each FilterColumn, so a rename must be made in all
' of them.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Misc.ReportMisc

Module modDefaultUserPrefsGeneral

    ''' <summary>
    ''' Rebuilds every report global from scratch on each call. Each SQL string is only stored in a
    ''' numbered slot, and later statements read columns that earlier ones fill, so the slot order
    ''' matters as much as the text.
    ''' </summary>
    Sub NGSetupDefaultUserPrefsGeneral(ByRef sMode As String)

        ' Used first to walk the temp table array and later as the running cursor into gacColumns,
        ' so after the last block it holds the number of the last column filled.
        Dim iTblCnt As Short
        ' Walks both the statement slots and the filter field slots; the two loops do not overlap.
        Dim iTransCnt As Short
        ' Name of the working table that every stored statement creates, fills, updates and
        ' finally selects from.
        Dim sFIName As String
        ' Name of the second temp table, which appears only in the filter clause set up further
        ' down.
        Dim sPRName As String
        ' Single reusable buffer: each statement is built here and copied into its slot before the
        ' next assignment overwrites it.
        Dim sSQL As String

        ' Clearing before ReDim drops whatever a previously set up report left behind; ReDim(2)
        ' gives slots 0 to 2, of which only 1 and 2 receive objects.
        gacTempTbls = Nothing
        ReDim gacTempTbls(2)
        ' The loop starts at 1, so slot 0 stays Nothing here and in every other array this Sub
        ' builds.
        For iTblCnt = 1 To UBound(gacTempTbls)
            gacTempTbls(iTblCnt) = New BelraVo
        Next 'iTblCnt

        ' Both names come from the report helper and are spliced as plain text into every
        ' statement below, so they must be known before any SQL is built.
        sFIName = gcReportMisc.GetRptTempTableName("FI")
        sPRName = gcReportMisc.GetRptTempTableName("PR")

        ' The FI table is the one the stored script builds and queries; it is the entry marked
        ' with TempTblAll set to True.
        With gacTempTbls(1)
            .TempTblName = sFIName
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' None of the stored statements create or fill this PR table; its type 6 is the same value
        ' later given to the filter field's TabType.
        With gacTempTbls(2)
            .TempTblName = sPRName
            .TempTblType = 6
            .TempTblAll = False
        End With


        ' 28 slots: slot 1 holds the CREATE, slot 2 the INSERT, and slots 3 to 28 the UPDATEs that
        ' fill names and labels. The filter type array is sized from the same upper bound so both
        ' arrays always cover the same slot numbers.
        gacTransTS = Nothing
        ReDim gacTransTS(28)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(UBound(gacTransTS))

        ' Every slot from 1 to 28 gets a fresh statement object and filter SQL type 1; slot 0 of
        ' both arrays is left at its default.
        For iTransCnt = 1 To UBound(gacTransTS)
            gacTransTS(iTransCnt) = New MITAREXTransTSType
            gayFilterSQLType(iTransCnt) = 1
        Next 'iTransCnt


        ' CREATE for the FI table; the text before the opening parenthesis and after the column
        ' list comes from the two ODBC helpers. Besides the columns the INSERT copies, the table
        ' holds practice_name, creator, signature and every _desc or _name column, which start out
        ' NULL and are filled only by the UPDATE statements further down.
        sSQL = gcODBC.CreateTempTableConversion(sFIName, Nothing) & "(" & "practice_id char(4) NULL, " _
                                                               & "practice_name varchar(40) NULL, " _
                                                               & "user_pref_id uniqueidentifier NULL, " _
                                                               & "description varchar(100) NULL, " _
                                                               & "delete_ind char(1) NULL, " _
                                                               & "create_timestamp datetime NULL, " _
                                                               & "created_by int NULL, " _
                                                               & "modify_timestamp datetime NULL, " _
                                                               & "modified_by int NULL, " _
                                                               & "creator varchar(50) null, " _
                                                               & "signature varchar(50) NULL, " _
                                                               & "user_id int NULL, " _
                                                               & "session_settings_ind char(1) NULL, " _
                                                               & "def_note_editor char(2) NULL, " _
                                                               & "def_note_editor_desc varchar(20) NULL, " _
                                                               & "toolbar_captions_ind char(1) NULL, " _
                                                               & "enc_display char(1) NULL, " _
                                                               & "enc_display_desc varchar(20) NULL, " _
                                                               & "toolbar_tooltips_ind char(1) NULL, " _
                                                               & "toolbar_background varchar(20) NULL, " _
                                                               & "alerts_showcontinuous_ind char(1) NULL, " _
                                                               & "fee_ticket_preview_ind char(1) NULL, " _
                                                               & "fee_ticket_options_ind char(1) NULL, " _
                                                               & "appt_lookup_limit int NULL, " _
                                                               & "acct_lookup_limit int NULL, " _
                                                               & "claim_lookup_limit int NULL, " _
                                                               & "elig_lookup_limit int NULL, " _
                                                               & "payer_lookup_limit int NULL, " _
                                                               & "people_lookup_limit int NULL, " _
                                                               & "enc_lookup_limit int NULL, " _
                                                               & "letters_lookup_limit int NULL, " _
                                                               & "mapi_logon_ind char(1) NULL, " _
                                                               & "worklog_lookup_limit int NULL, " _
                                                               & "advisor_logon_ind char(1) NULL, " _
                                                               & "advisor_change_practice_ind char(1) NULL, " _
                                                               & "tasks_forecolor int NULL, " _
                                                               & "tasks_forecolor_desc varchar(30) NULL, " _
                                                               & "tasks_sort_col varchar(255) NULL, " _
                                                               & "tasks_sort_order char(1) NULL, " _
                                                               & "tasks_sort_order_desc varchar(20) NULL, " _
                                                               & "mail_default_outlook_ind char(1) NULL, " _
                                                               & "quick_index_id uniqueidentifier NULL, " _
                                                               & "quick_index_name varchar(30) NULL, " _
                                                               & "use_barcode_ind char(1) NULL, " _
                                                               & "preview_image_ind char(1) NULL, " _
                                                               & "tasks_refresh_worklog_ind char(1) NULL, " _
                                                               & "tasks_real_time_data_ind char(1) NULL, " _
                                                               & "waitlist_lookup_limit int NULL, " _
                                                               & "show_my_batches_ind char(1) NULL, " _
                                                               & "active_batch_first_ind char(1) NULL, " _
                                                               & "batch_lookup_limit int NULL, " _
                                                               & "use_windows_printer_only_ind char(1) NULL, " _
                                                               & "cache_ud_data_ind char(1) NULL, " _
                                                               & "cache_patient_data_ind char(1) NULL, " _
                                                               & "suspend_app_sync_ind char(1) NULL, " _
                                                               & "default_today_for_task_ind char(1) NULL, " _
                                                               & "disable_signature_warning_ind char(1) NULL, " _
                                                               & "multiple_viewer_ind char(1) NULL, " _
                                                               & "default_doc_type_id uniqueidentifier NULL, " _
                                                               & "default_doc_type_name varchar(30) NULL, " _
                                                               & "default_todo_category_id uniqueidentifier NULL, " _
                                                               & "default_todo_category_name varchar(30) NULL, " _
                                                               & "ics_emr_template_id int NULL, " _
                                                               & "ics_emr_template_name varchar(30) NULL, " _
                                                               & "default_task_user_id int NULL, " _
                                                               & "default_task_group_id int NULL, " _
                                                               & "viewer_fit_to_value int NULL, " _
                                                               & "viewer_fit_to_desc varchar(20) NULL, " _
                                                               & "annotation_font_size int NULL, " _
                                                               & "toolbar_annotation_1 uniqueidentifier NULL, " _
                                                               & "toolbar_annotation_1_desc varchar(30) NULL, " _
                                                               & "toolbar_annotation_2 uniqueidentifier NULL, " _
                                                               & "toolbar_annotation_2_desc varchar(30) NULL, " _
                                                               & "annotation_font varchar(255) NULL, " _
                                                               & "annotation_color varchar(12) NULL, " _
                                                               & "auto_post_scan_ind char(1) NULL, " _
                                                               & "eob_redact_normal_ind char(1) NULL, " _
                                                               & "default_print_annotations_ind char(1) NULL, " _
                                                               & "default_print_notes_ind char(1) NULL, " _
                                                               & "default_watermark_text_ind char(1) NULL, " _
                                                               & "default_watermark_text varchar(30) NULL, " _
                                                               & "expand_results_ind char(1) NULL, " _
                                                               & "single_click_signature_ind char(1) NULL, " _
                                                               & "use_pcp_on_chart_ind char(1) NULL, " _
                                                               & "print_page_notes_ind char(1) NULL, " _
                                                               & "retain_doctype_on_clear_ind char(1) NULL, " _
                                                               & "spool_each_page_ind char(1) NULL, " _
                                                               & "advisor_group_id INT NULL, " _
                                                               & "advisor_group_name varchar(30) NULL, " _
                                                               & "ac_rpt_main_title VARCHAR(150) NULL, " _
                                                               & "ac_show_prac_title_ind CHAR(1) NULL , " _
                                                               & "ac_show_rpt_type_ind CHAR(1) NULL , " _
                                                               & "ac_show_date_ind CHAR(1) , " _
                                                               & "ac_show_target_enc_info_ind  CHAR( 1) NULL)" _
                                & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Must stay in slot 1, since every later statement assumes the table already exists.
        gacTransTS(1).Sql = sSQL

        ' The INSERT target list and the SELECT list are paired by position, not by name, so a
        ' column added to one list must be added to the other at the same place. Example: the
        ' target advisor_group_id is fed from group_id, and the five ac_ targets are fed from the
        ' epm_user_pref alias eup. Names given without an alias resolve to whichever joined table
        ' carries them.
        sSQL = "INSERT INTO " & sFIName & "(" _
                              & "practice_id, " _
                              & "user_pref_id, " _
                              & "description, " _
                              & "delete_ind, " _
                              & "create_timestamp, " _
                              & "created_by, " _
                              & "modify_timestamp, " _
                              & "modified_by, " _
                              & "session_settings_ind, " _
                              & "def_note_editor, " _
                              & "toolbar_captions_ind, " _
                              & "enc_display, " _
                              & "toolbar_tooltips_ind, " _
                              & "toolbar_background, " _
                              & "alerts_showcontinuous_ind, " _
                              & "fee_ticket_preview_ind, " _
                              & "fee_ticket_options_ind, " _
                              & "appt_lookup_limit, " _
                              & "acct_lookup_limit, " _
                              & "claim_lookup_limit, " _
                              & "elig_lookup_limit, " _
                              & "payer_lookup_limit, " _
                              & "people_lookup_limit, " _
                              & "enc_lookup_limit, " _
                              & "letters_lookup_limit, " _
                              & "mapi_logon_ind, " _
                              & "worklog_lookup_limit, " _
                              & "advisor_logon_ind, " _
                              & "advisor_change_practice_ind, " _
                              & "tasks_forecolor, " _
                              & "tasks_sort_col, " _
                              & "tasks_sort_order, " _
                              & "mail_default_outlook_ind, " _
                              & "quick_index_id, " _
                              & "use_barcode_ind, " _
                              & "preview_image_ind, " _
                              & "tasks_refresh_worklog_ind, " _
                              & "tasks_real_time_data_ind, " _
                              & "waitlist_lookup_limit, " _
                              & "show_my_batches_ind, " _
                              & "active_batch_first_ind, " _
                              & "batch_lookup_limit, " _
                              & "use_windows_printer_only_ind, " _
                              & "cache_ud_data_ind, " _
                              & "cache_patient_data_ind, " _
                              & "suspend_app_sync_ind, " _
                              & "default_today_for_task_ind, " _
                              & "disable_signature_warning_ind, " _
                              & "multiple_viewer_ind, " _
                              & "default_doc_type_id, " _
                              & "default_todo_category_id, " _
                              & "ics_emr_template_id, " _
                              & "default_task_user_id, " _
                              & "default_task_group_id, " _
                              & "viewer_fit_to_value, " _
                              & "annotation_font_size, " _
                              & "toolbar_annotation_1, " _
                              & "toolbar_annotation_2, " _
                              & "annotation_font, " _
                              & "annotation_color, " _
                              & "auto_post_scan_ind, " _
                              & "eob_redact_normal_ind, " _
                              & "default_print_annotations_ind, " _
                              & "default_print_notes_ind, " _
                              & "default_watermark_text_ind, " _
                              & "default_watermark_text, " _
                              & "expand_results_ind, " _
                              & "single_click_signature_ind, " _
                              & "use_pcp_on_chart_ind , " _
                              & "print_page_notes_ind, " _
                              & "retain_doctype_on_clear_ind, " _
                              & "spool_each_page_ind, " _
                              & "advisor_group_id, " _
                              & "ac_rpt_main_title, " _
                              & "ac_show_prac_title_ind, " _
                              & "ac_show_rpt_type_ind, " _
                              & "ac_show_date_ind, " _
                              & "ac_show_target_enc_info_ind) " _
                       & "SELECT dup.practice_id, " _
                               & "dup.user_pref_id, " _
                               & "description, " _
                               & "delete_ind, " _
                               & "dup.create_timestamp, " _
                               & "dup.created_by, " _
                               & "dup.modify_timestamp, " _
                               & "dup.modified_by, " _
                               & "session_settings_ind, " _
                               & "def_note_editor, " _
                               & "toolbar_captions_ind, " _
                               & "enc_display, " _
                               & "toolbar_tooltips_ind, " _
                               & "toolbar_background, " _
                               & "alerts_showcontinuous_ind, " _
                               & "fee_ticket_preview_ind, " _
                               & "fee_ticket_options_ind, " _
                               & "appt_lookup_limit, " _
                               & "acct_lookup_limit, " _
                               & "claim_lookup_limit, " _
                               & "elig_lookup_limit, " _
                               & "payer_lookup_limit, " _
                               & "people_lookup_limit, " _
                               & "enc_lookup_limit, " _
                               & "letters_lookup_limit, " _
                               & "mapi_logon_ind, " _
                               & "worklog_lookup_limit, " _
                               & "advisor_logon_ind, " _
                               & "advisor_change_practice_ind, " _
                               & "tasks_forecolor, " _
                               & "tasks_sort_col, " _
                               & "tasks_sort_order, " _
                               & "mail_default_outlook_ind, " _
                               & "quick_index_id, " _
                               & "use_barcode_ind, " _
                               & "preview_image_ind, " _
                               & "tasks_refresh_worklog_ind, " _
                               & "tasks_real_time_data_ind, " _
                               & "waitlist_lookup_limit, " _
                               & "show_my_batches_ind, " _
                               & "active_batch_first_ind, " _
                               & "batch_lookup_limit, " _
                               & "use_windows_printer_only_ind, " _
                               & "cache_ud_data_ind, " _
                               & "cache_patient_data_ind, " _
                               & "suspend_app_sync_ind, " _
                               & "default_today_for_task_ind, " _
                               & "disable_signature_warning_ind, " _
                               & "multiple_viewer_ind, " _
                               & "default_doc_type_id, " _
                               & "default_todo_category_id, " _
                               & "ics_emr_template_id, " _
                               & "default_task_user_id, " _
                               & "default_task_group_id, " _
                               & "viewer_fit_to_value, " _
                               & "annotation_font_size, " _
                               & "toolbar_annotation_1, " _
                               & "toolbar_annotation_2, " _
                               & "annotation_font, " _
                               & "annotation_color, " _
                               & "auto_post_scan_ind, " _
                               & "eob_redact_normal_ind, " _
                               & "default_print_annotations_ind, " _
                               & "default_print_notes_ind, " _
                               & "default_watermark_text_ind, " _
                               & "default_watermark_text, " _
                               & "expand_results_ind, " _
                               & "single_click_signature_ind, " _
                               & "use_pcp_on_chart_ind, " _
                               & "print_page_notes_ind, " _
                               & "retain_doctype_on_clear_ind, " _
                               & "spool_each_page_ind, " _
                               & "group_id, " _
                               & "eup.ac_rpt_main_title, " _
                               & "eup.ac_show_prac_title_ind, " _
                               & "eup.ac_show_rpt_type_ind, " _
                               & "eup.ac_show_date_ind, " _
                               & "eup.ac_show_target_enc_info_ind " _
                         & "FROM default_user_prefs dup LEFT OUTER JOIN epm_user_pref eup ON (dup.user_pref_id = eup.user_pref_id) LEFT OUTER JOIN advisor_user_views auv ON (dup.user_pref_id = auv.user_pref_id) "
        ' Only rows with pref_type '0' are copied. A row whose dup.delete_ind is NULL is also
        ' dropped, because NULL <> 'Y' is not true in SQL. Both joins are LEFT OUTER, so a
        ' preference without an epm_user_pref or advisor_user_views row is still copied with NULLs
        ' in those fields. A preference with several advisor_user_views rows yields one copied row
        ' for each.
        sSQL &= "WHERE pref_type = '0' and dup.delete_ind <> 'Y'"
        ' The INSERT sits between the CREATE and every UPDATE; moving it after any UPDATE would
        ' leave those updates with no rows to change.
        gacTransTS(2).Sql = sSQL

        ' Fills advisor_group_name by joining advisor_groups on the copied advisor_group_id; rows
        ' whose id is NULL or has no matching group keep a NULL name.
        sSQL = "UPDATE " & sFIName & " SET advisor_group_name = ag.group_desc " _
                         & "FROM advisor_groups ag WHERE ag.group_id = " & sFIName & ".advisor_group_id"
        ' The conversion helper is applied only to the UPDATE ... FROM statements (slots 3, 10 and
        ' 11); the updates written with a correlated subquery are stored unchanged.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL

        ' Code '01' is labelled here and '02' in the next slot; any other editor code keeps a NULL
        ' description. The two WHERE conditions never match the same row, so the order of the pair
        ' does not matter.
        sSQL = "UPDATE " & sFIName &
            " SET def_note_editor_desc = 'Microsoft Word' where def_note_editor = '01'"
        gacTransTS(4).Sql = sSQL

        sSQL = "UPDATE " & sFIName &
            " SET def_note_editor_desc = 'Wordpad' where def_note_editor = '02'"
        gacTransTS(5).Sql = sSQL

        ' Encounter display code 'D' gets a date label and 'I' a number label in the next slot;
        ' other codes stay NULL.
        sSQL = "UPDATE " & sFIName & " SET enc_display_desc = 'Encounter Date' where enc_display = 'D'"
        gacTransTS(6).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET enc_display_desc = 'Encounter Number' where enc_display = 'I'"
        gacTransTS(7).Sql = sSQL

        ' A correlated subquery updates every row: when no doc_type_mstr row matches, including
        ' when default_doc_type_id is NULL, the name is set to NULL rather than left untouched.
        sSQL = "UPDATE " & sFIName & " SET default_doc_type_name = " _
                                   & "(SELECT description FROM doc_type_mstr dtm WHERE dtm.doc_type_id = " & sFIName & ".default_doc_type_id)"
        gacTransTS(8).Sql = sSQL

        ' Same subquery pattern for the to-do category name, keyed on default_todo_category_id,
        ' with the same NULL result when nothing matches.
        sSQL = "UPDATE " & sFIName & " SET default_todo_category_name = " _
                                   & "(SELECT categ_name FROM todo_categ_list tcl WHERE tcl.categ_id = " & sFIName & ".default_todo_category_id)"
        gacTransTS(9).Sql = sSQL

        ' Builds the creator name as last, comma, first, space, middle initial, joined with the
        ' operator GetDBConcat returns. isnull turns each missing part into an empty string so one
        ' NULL part does not blank the whole name. Example: last 'A', first 'B', mi NULL gives 'A,
        ' B ' with a trailing space. Rows whose created_by has no user_mstr row keep a NULL
        ' creator.
        sSQL = "UPDATE " & sFIName & " SET creator = isnull(um1.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um1.mi,'') FROM user_mstr um1 WHERE um1.user_id = " & sFIName & ".created_by"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(10).Sql = sSQL


        ' Same name-building as the creator update, but keyed on modified_by and written into
        ' signature, which the Modified By column reads.
        sSQL = "UPDATE " & sFIName & " SET signature = isnull(um2.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um2.mi,'') FROM user_mstr um2 WHERE um2.user_id = " & sFIName & ".modified_by"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(11).Sql = sSQL

        ' Copies practice_name from the practice table by practice_id; a practice_id with no
        ' matching row ends up NULL.
        sSQL = "UPDATE " & sFIName & " SET practice_name = " _
                                  & "(SELECT practice_name FROM practice WHERE " & sFIName & ".practice_id = practice.practice_id)"
        gacTransTS(12).Sql = sSQL

        ' Sort order 'A' is labelled here and 'D' in the next slot; any other value leaves
        ' tasks_sort_order_desc NULL.
        sSQL = "UPDATE " & sFIName &
            " SET tasks_sort_order_desc = 'Ascending' where tasks_sort_order = 'A'"
        gacTransTS(13).Sql = sSQL

        sSQL = "UPDATE " & sFIName &
            " SET tasks_sort_order_desc = 'Descending' where tasks_sort_order = 'D'"
        gacTransTS(14).Sql = sSQL

        ' Looks up the quick index description by quick_index_id; a missing match sets the name to
        ' NULL.
        sSQL = "UPDATE " & sFIName & " SET quick_index_name = " _
                                   & "(SELECT description FROM quick_index_mstr qim WHERE qim.quick_index_id = " & sFIName & ".quick_index_id)"
        gacTransTS(15).Sql = sSQL

        ' The template lookup only accepts templates whose template_type is one of the two listed
        ' values, so an id pointing at any other type of template yields NULL.
        sSQL = "UPDATE " & sFIName & " SET ics_emr_template_name = " _
                                   & "(SELECT template_name FROM templates t WHERE t.template_id = " & sFIName & ".ics_emr_template_id AND template_type in('demographics','medical records'))"
        gacTransTS(16).Sql = sSQL

        ' Both annotation lookups are limited to mstr_lists rows of the 'sys annotation items'
        ' type, so an id found only under another list type still gives NULL.
        sSQL = "UPDATE " & sFIName & " SET toolbar_annotation_1_desc = " _
                                   & "(SELECT mstr_list_item_desc FROM mstr_lists ml WHERE ml.mstr_list_item_id = " & sFIName & ".toolbar_annotation_1 AND mstr_list_type = 'sys annotation items')"
        gacTransTS(17).Sql = sSQL

        ' Same lookup as the previous slot, applied to the second toolbar annotation id.
        sSQL = "UPDATE " & sFIName & " SET toolbar_annotation_2_desc = " _
                                   & "(SELECT mstr_list_item_desc FROM mstr_lists ml WHERE ml.mstr_list_item_id = " & sFIName & ".toolbar_annotation_2 AND mstr_list_type = 'sys annotation items')"
        gacTransTS(18).Sql = sSQL

        ' Fit values 0 to 3 get a label across this and the next three slots; any other value, or
        ' NULL, leaves viewer_fit_to_desc NULL.
        sSQL = "UPDATE " & sFIName &
            " SET viewer_fit_to_desc = 'Actual Size' where viewer_fit_to_value = 0"
        gacTransTS(19).Sql = sSQL

        ' The label text is stored exactly as written here and is what the report shows for value
        ' 1.
        sSQL = "UPDATE " & sFIName & " SET viewer_fit_to_desc = 'Hieght' where viewer_fit_to_value = 1"
        gacTransTS(20).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET viewer_fit_to_desc = 'Width' where viewer_fit_to_value = 2"
        gacTransTS(21).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET viewer_fit_to_desc = 'Window' where viewer_fit_to_value = 3"
        gacTransTS(22).Sql = sSQL

        ' The stored value for Blue is computed at run time with ColorTranslator.ToOle, which
        ' gives the OLE integer form of the color, and it is joined into the SQL as a number.
        ' Slots 23 to 28 label six colors; a tasks_forecolor matching none of them keeps a NULL
        ' description.
        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Blue' where tasks_forecolor = " & ColorTranslator.ToOle(Color.Blue)
        gacTransTS(23).Sql = sSQL

        ' Cyan, Gold, Green and Magenta are compared against integer literals, unlike Blue and
        ' Red, which go through ColorTranslator.
        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Cyan' where tasks_forecolor = 8421376"
        gacTransTS(24).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Gold' where tasks_forecolor = 3051928"
        gacTransTS(25).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Green' where tasks_forecolor = 32768"
        gacTransTS(26).Sql = sSQL

        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Magenta' where tasks_forecolor = 12583104"
        gacTransTS(27).Sql = sSQL

        ' Red is computed the same way as Blue, so the two calls must keep the same conversion as
        ' the values saved in tasks_forecolor.
        sSQL = "UPDATE " & sFIName & " SET tasks_forecolor_desc = 'Red' where tasks_forecolor = " & ColorTranslator.ToOle(Color.Red)
        gacTransTS(28).Sql = sSQL

        ' One filter field is defined, held in slot 1; slot 0 again stays empty.
        gacFilterFields = Nothing
        ReDim gacFilterFields(1)
        For iTransCnt = 1 To UBound(gacFilterFields)
            gacFilterFields(iTransCnt) = New MITAREXRptFilterFields
        Next
        With gacFilterFields(1)
            ' TabType "6" is the same value as the PR table's TempTblType. SQLStatement 2 is the
            ' same number as the INSERT's slot, and that INSERT is the only statement whose FROM
            ' declares the dup alias this clause names. The clause starts with "and", the same way
            ' the extra conditions in that INSERT's WHERE are written.
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "and dup.practice_id = " & sPRName & ".practice_id "
            .IncludeFilter = True
        End With

        ' Init runs before any property is set. The select lists 71 columns in the same order as
        ' the 71 base entries of gacColumns, and reads the label columns (such as
        ' def_note_editor_desc) rather than the raw codes.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sFIName
            .Columns = "practice_name, description, advisor_group_name, session_settings_ind, " _
                       & "def_note_editor_desc, toolbar_captions_ind, enc_display_desc, toolbar_tooltips_ind, " _
                       & "toolbar_background, alerts_showcontinuous_ind, fee_ticket_preview_ind, " _
                       & "fee_ticket_options_ind, appt_lookup_limit, acct_lookup_limit, claim_lookup_limit, " _
                       & "elig_lookup_limit, payer_lookup_limit, people_lookup_limit, enc_lookup_limit, " _
                       & "letters_lookup_limit, mapi_logon_ind, worklog_lookup_limit, " _
                       & "advisor_logon_ind, advisor_change_practice_ind, tasks_forecolor_desc, " _
                       & "tasks_sort_col, tasks_sort_order_desc, mail_default_outlook_ind, quick_index_name, " _
                       & "use_barcode_ind, preview_image_ind, tasks_refresh_worklog_ind, " _
                       & "tasks_real_time_data_ind, waitlist_lookup_limit, show_my_batches_ind, " _
                       & "active_batch_first_ind, batch_lookup_limit, use_windows_printer_only_ind, " _
                       & "cache_ud_data_ind, cache_patient_data_ind, suspend_app_sync_ind, " _
                       & "default_today_for_task_ind, disable_signature_warning_ind, multiple_viewer_ind, " _
                       & "default_doc_type_name, default_todo_category_name, ics_emr_template_name, " _
                       & "default_task_user_id, " _
                       & "default_task_group_id, " _
                       & "viewer_fit_to_desc, annotation_font_size, toolbar_annotation_1_desc, " _
                       & "toolbar_annotation_2_desc, annotation_font, auto_post_scan_ind, " _
                       & "eob_redact_normal_ind, default_print_annotations_ind, default_print_notes_ind, " _
                       & "default_watermark_text_ind, default_watermark_text, expand_results_ind, " _
                       & "single_click_signature_ind, use_pcp_on_chart_ind, print_page_notes_ind, retain_doctype_on_clear_ind " _
                       & ", spool_each_page_ind, create_timestamp, Creator, modify_timestamp, Signature, user_pref_id "
            ' Sorts by practice name, then description, matching SortOrder 1 and 2 on the first
            ' two display columns.
            .OrderBy = "ORDER BY practice_name, description"
        End With

        ' The base layout has exactly 71 columns; when the anesthesia concurrency preference
        ' returns a non-empty value, five more are appended, giving 76. This size check and the
        ' later one that appends the five columns must always agree, or the array ends with
        ' unfilled entries or too few slots.
        gacColumns = Nothing
        If Not String.IsNullOrEmpty(CStr(gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaConcurrencyReport, False))) Then
            ReDim gacColumns(76)
        Else
            ReDim gacColumns(71)
        End If

        ' Every column starts with FilterType 6; only Prac Name (1) and the two timestamps (9)
        ' override it below.
        For iTblCnt = 1 To UBound(gacColumns)
            gacColumns(iTblCnt) = New MITAREXReportColumns
            gacColumns(iTblCnt).FilterType = 6
        Next 'iTblCnt
        ' The cursor starts at 1 for the first block and each later block advances it by one
        ' before filling, so the order of the With blocks is the order of the report columns.
        iTblCnt = 1

        ' The only column that groups and the first in sort order; it groups by practice_id while
        ' showing practice_name.
        With gacColumns(iTblCnt)
            .ColumnName = "Prac Name"
            .ColumnWidth = 80
            .FilterColumn = "practice_name"
            .ColumnGroupBy = True
            .ColumnGroupByName = "practice_id"
            .SortOrder = 1
            .ColumnAlias = 1420
            .FilterType = 1
        End With
        iTblCnt = iTblCnt + 1

        ' Second sort key, matching the second name in the ORDER BY.
        With gacColumns(iTblCnt)
            .ColumnName = "Description"
            .ColumnWidth = 80
            .FilterColumn = "description"
            .SortOrder = 2
            .ColumnAlias = 702
        End With

        iTblCnt = iTblCnt + 1
        ' Reads the group name filled by slot 3; it is the only column given ColumnType 13.
        With gacColumns(iTblCnt)
            .ColumnName = "Advisor Group"
            .ColumnWidth = 93
            .FilterColumn = "advisor_group_name"
            .ColumnType = 13
            .ColumnAlias = 1971
        End With

        iTblCnt = iTblCnt + 1
        ' FormatCol 45 marks a single-character indicator column; every _ind column in the report
        ' uses it, including the anesthesia ones.
        With gacColumns(iTblCnt)
            .ColumnName = "Session Setting Ind"
            .ColumnWidth = 73
            .FilterColumn = "session_settings_ind"
            .FormatCol = 45
            .ColumnAlias = 2046
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the label filled by the two note editor updates rather than the raw code, and
        ' carries its SQLStatement as a comma-separated string instead of a FormatCol.
        With gacColumns(iTblCnt)
            .ColumnName = "Def Note Editor"
            .ColumnWidth = 73
            .FilterColumn = "def_note_editor_desc"
            .SQLStatement = "5,6"
            .ColumnAlias = 2047
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Toolbar Captions Ind"
            .ColumnWidth = 73
            .FilterColumn = "toolbar_captions_ind"
            .FormatCol = 45
            .ColumnAlias = 2048
        End With

        iTblCnt = iTblCnt + 1
        ' Like the note editor column, this shows the description written by the two encounter
        ' display updates.
        With gacColumns(iTblCnt)
            .ColumnName = "Enc Display"
            .ColumnWidth = 53
            .FilterColumn = "enc_display_desc"
            .SQLStatement = "7,8"
            .ColumnAlias = 2049
        End With

        iTblCnt = iTblCnt + 1
        ' Another indicator column using the shared FormatCol 45.
        With gacColumns(iTblCnt)
            .ColumnName = "Toolbar Tooltips Ind"
            .ColumnWidth = 73
            .FilterColumn = "toolbar_tooltips_ind"
            .FormatCol = 45
            .ColumnAlias = 2050
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the stored background text as-is; no lookup or label fills it.
        With gacColumns(iTblCnt)
            .ColumnName = "Toolbar Background"
            .ColumnWidth = 73
            .FilterColumn = "toolbar_background"
            .ColumnAlias = 1917
        End With

        iTblCnt = iTblCnt + 1
        ' The next three indicator columns share the default FilterType 6 and width 73.
        With gacColumns(iTblCnt)
            .ColumnName = "Alerts Show Continuous Ind"
            .ColumnWidth = 73
            .FilterColumn = "alerts_showcontinuous_ind"
            .FormatCol = 45
            .ColumnAlias = 2051
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Fee Ticket Preview Ind"
            .ColumnWidth = 73
            .FilterColumn = "fee_ticket_preview_ind"
            .FormatCol = 45
            .ColumnAlias = 2052
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Fee Ticket Options Ind"
            .ColumnWidth = 73
            .FilterColumn = "fee_ticket_options_ind"
            .FormatCol = 45
            .ColumnAlias = 2053
        End With

        iTblCnt = iTblCnt + 1
        ' The lookup limit columns show the copied int values directly, with no FormatCol and the
        ' default FilterType.
        With gacColumns(iTblCnt)
            .ColumnName = "Appt Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "appt_lookup_limit"
            .ColumnAlias = 2054
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Acct Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "acct_lookup_limit"
            .ColumnAlias = 2055
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Claim Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "claim_lookup_limit"
            .ColumnAlias = 1918
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Elig Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "elig_lookup_limit"
            .ColumnAlias = 1919
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Payer Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "payer_lookup_limit"
            .ColumnAlias = 1920
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "People Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "people_lookup_limit"
            .ColumnAlias = 1921
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Enc Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "enc_lookup_limit"
            .ColumnAlias = 1922
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Letters Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "letters_lookup_limit"
            .ColumnAlias = 1923
        End With

        iTblCnt = iTblCnt + 1
        ' Narrower width than most indicator columns; the formatting still uses FormatCol 45.
        With gacColumns(iTblCnt)
            .ColumnName = "MAPI Login Ind"
            .ColumnWidth = 53
            .FilterColumn = "mapi_logon_ind"
            .FormatCol = 45
            .ColumnAlias = 1924
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Worklog Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "worklog_lookup_limit"
            .ColumnAlias = 1925
        End With

        iTblCnt = iTblCnt + 1
        ' Both advisor indicators come straight from default_user_prefs through the INSERT.
        With gacColumns(iTblCnt)
            .ColumnName = "Advisor Logon Ind"
            .ColumnWidth = 73
            .FilterColumn = "advisor_logon_ind"
            .FormatCol = 45
            .ColumnAlias = 1926
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Advisor Change Practice Ind"
            .ColumnWidth = 73
            .FilterColumn = "advisor_change_practice_ind"
            .FormatCol = 45
            .ColumnAlias = 1927
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the color name written by the six color updates; a color with no label shows as
        ' NULL.
        With gacColumns(iTblCnt)
            .ColumnName = "Tasks Forecolor"
            .ColumnWidth = 53
            .FilterColumn = "tasks_forecolor_desc"
            .SQLStatement = "24,25,26,27,28,29"
            .ColumnAlias = 1928
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the raw sort column text; it has no description column.
        With gacColumns(iTblCnt)
            .ColumnName = "Tasks Sort Col"
            .ColumnWidth = 53
            .FilterColumn = "tasks_sort_col"
            .ColumnAlias = 1929
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the Ascending or Descending label rather than the 'A' or 'D' code.
        With gacColumns(iTblCnt)
            .ColumnName = "Tasks Sort Order"
            .ColumnWidth = 53
            .FilterColumn = "tasks_sort_order_desc"
            .SQLStatement = "14,15"
            .ColumnAlias = 1930
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Mail Default Outlook Ind"
            .ColumnWidth = 73
            .FilterColumn = "mail_default_outlook_ind"
            .FormatCol = 45
            .ColumnAlias = 1931
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the quick index description filled by its lookup update, not the id.
        With gacColumns(iTblCnt)
            .ColumnName = "Quick Index"
            .ColumnWidth = 53
            .FilterColumn = "quick_index_name"
            .SQLStatement = "16"
            .ColumnAlias = 1672
        End With

        ' The indicator columns from here to Multiple Viewer are copied unchanged by the INSERT
        ' and all use FormatCol 45.
        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Use Barcode Ind"
            .ColumnWidth = 53
            .FilterColumn = "use_barcode_ind"
            .FormatCol = 45
            .ColumnAlias = 1932
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Preview Image Ind"
            .ColumnWidth = 73
            .FilterColumn = "preview_image_ind"
            .FormatCol = 45
            .ColumnAlias = 1933
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Tasks Refresh Worklog Ind"
            .ColumnWidth = 73
            .FilterColumn = "tasks_refresh_worklog_ind"
            .FormatCol = 45
            .ColumnAlias = 1934
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Tasks Real Time Data Ind"
            .ColumnWidth = 73
            .FilterColumn = "tasks_real_time_data_ind"
            .FormatCol = 45
            .ColumnAlias = 1935
        End With

        iTblCnt = iTblCnt + 1
        ' Int limit column shown as the copied value.
        With gacColumns(iTblCnt)
            .ColumnName = "Waitlist Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "waitlist_lookup_limit"
            .ColumnAlias = 1936
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Show My Batches Ind"
            .ColumnWidth = 73
            .FilterColumn = "show_my_batches_ind"
            .FormatCol = 45
            .ColumnAlias = 1937
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Active Batch First Ind"
            .ColumnWidth = 73
            .FilterColumn = "active_batch_first_ind"
            .FormatCol = 45
            .ColumnAlias = 1938
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            ' Int limit column shown as the copied value, with the default filter type.
            .ColumnName = "Batch Lookup Limit"
            .ColumnWidth = 73
            .FilterColumn = "batch_lookup_limit"
            .ColumnAlias = 1939
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Use Windows Printer Only Ind"
            .ColumnWidth = 73
            .FilterColumn = "use_windows_printer_only_ind"
            .FormatCol = 45
            .ColumnAlias = 1940
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Cache UD Data Ind"
            .ColumnWidth = 53
            .FilterColumn = "cache_ud_data_ind"
            .FormatCol = 45
            .ColumnAlias = 1941
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Cache Pat Data Ind"
            .ColumnWidth = 53
            .FilterColumn = "cache_patient_data_ind"
            .FormatCol = 45
            .ColumnAlias = 1942
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Suspend App Sync Ind"
            .ColumnWidth = 73
            .FilterColumn = "suspend_app_sync_ind"
            .FormatCol = 45
            .ColumnAlias = 1943
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default Today For Task Ind"
            .ColumnWidth = 73
            .FilterColumn = "default_today_for_task_ind"
            .FormatCol = 45
            .ColumnAlias = 1944
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Disable Sig Warning Ind"
            .ColumnWidth = 73
            .FilterColumn = "disable_signature_warning_ind"
            .FormatCol = 45
            .ColumnAlias = 1945
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Multiple Viewer Ind"
            .ColumnWidth = 73
            .FilterColumn = "multiple_viewer_ind"
            .FormatCol = 45
            .ColumnAlias = 1947
        End With

        iTblCnt = iTblCnt + 1
        ' The next three columns show the names filled by the doc type, to-do category and
        ' template lookups, each of which is NULL when the lookup finds nothing.
        With gacColumns(iTblCnt)
            .ColumnName = "Default Doc Type"
            .ColumnWidth = 73
            .FilterColumn = "default_doc_type_name"
            .SQLStatement = "9"
            .ColumnAlias = 1948
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default To Do Category"
            .ColumnWidth = 73
            .FilterColumn = "default_todo_category_name"
            .SQLStatement = "10"
            .ColumnAlias = 1949
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "ICS EMR Template"
            .ColumnWidth = 73
            .FilterColumn = "ics_emr_template_name"
            .SQLStatement = "17"
            .ColumnAlias = 1950
        End With

        iTblCnt = iTblCnt + 1
        ' Task user and group are shown as raw ids; no update turns them into names.
        With gacColumns(iTblCnt)
            .ColumnName = "Default Task User ID"
            .ColumnWidth = 73
            .FilterColumn = "default_task_user_id"
            .ColumnAlias = 1951
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default Task Group ID"
            .ColumnWidth = 73
            .FilterColumn = "default_task_group_id"
            .ColumnAlias = 1952
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the fit label; a fit value outside 0 to 3 shows as NULL.
        With gacColumns(iTblCnt)
            .ColumnName = "Viewer Fit To Value"
            .ColumnWidth = 73
            .FilterColumn = "viewer_fit_to_desc"
            .SQLStatement = "20,21,22,23"
            .ColumnAlias = 1953
        End With

        iTblCnt = iTblCnt + 1
        ' Plain int value from the INSERT, without a lookup.
        With gacColumns(iTblCnt)
            .ColumnName = "Annotation Font Size"
            .ColumnWidth = 73
            .FilterColumn = "annotation_font_size"
            .ColumnAlias = 1954
        End With

        iTblCnt = iTblCnt + 1
        ' Both toolbar annotation columns show the descriptions from the mstr_lists lookups, not
        ' the uniqueidentifier values.
        With gacColumns(iTblCnt)
            .ColumnName = "Toolbar Annotation 1"
            .ColumnWidth = 73
            .FilterColumn = "toolbar_annotation_1_desc"
            .SQLStatement = "18"
            .ColumnAlias = 1955
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Toolbar Annotation 2"
            .ColumnWidth = 73
            .FilterColumn = "toolbar_annotation_2_desc"
            .SQLStatement = "19"
            .ColumnAlias = 1956
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the stored font text directly.
        With gacColumns(iTblCnt)
            .ColumnName = "Annotation Font"
            .ColumnWidth = 73
            .FilterColumn = "annotation_font"
            .ColumnAlias = 1957
        End With


        ' The indicator columns from here to Spool Each Page come straight from the INSERT and use
        ' FormatCol 45.
        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Auto Post Scan Ind"
            .ColumnWidth = 73
            .FilterColumn = "auto_post_scan_ind"
            .FormatCol = 45
            .ColumnAlias = 1959
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "EOB Redact Normal Ind"
            .ColumnWidth = 73
            .FilterColumn = "eob_redact_normal_ind"
            .FormatCol = 45
            .ColumnAlias = 1960
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default Print Annotations Ind"
            .ColumnWidth = 73
            .FilterColumn = "default_print_annotations_ind"
            .FormatCol = 45
            .ColumnAlias = 1961
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default Print Notes Ind"
            .ColumnWidth = 73
            .FilterColumn = "default_print_notes_ind"
            .FormatCol = 45
            .ColumnAlias = 1962
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Default Watermark Text Ind"
            .ColumnWidth = 73
            .FilterColumn = "default_watermark_text_ind"
            .FormatCol = 45
            .ColumnAlias = 1963
        End With

        iTblCnt = iTblCnt + 1
        ' Shows the watermark text itself, next to its indicator column.
        With gacColumns(iTblCnt)
            .ColumnName = "Default Watermark Text"
            .ColumnWidth = 73
            .FilterColumn = "default_watermark_text"
            .ColumnAlias = 1964
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Expand Results Ind"
            .ColumnWidth = 73
            .FilterColumn = "expand_results_ind"
            .FormatCol = 45
            .ColumnAlias = 1965
        End With

        ' Its FilterColumn is single_click_signature_ind, whatever the display caption says.
        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Single Check Sig Ind"
            .ColumnWidth = 73
            .FilterColumn = "single_click_signature_ind"
            .FormatCol = 45
            .ColumnAlias = 1966
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Use PCP On Chart Ind"
            .ColumnWidth = 73
            .FilterColumn = "use_pcp_on_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1967
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Print Page Notes Ind"
            .ColumnWidth = 73
            .FilterColumn = "print_page_notes_ind"
            .FormatCol = 45
            .ColumnAlias = 1968
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Retain Doctype On Clear Ind"
            .ColumnWidth = 73
            .FilterColumn = "retain_doctype_on_clear_ind"
            .FormatCol = 45
            .ColumnAlias = 1969
        End With

        iTblCnt = iTblCnt + 1
        With gacColumns(iTblCnt)
            .ColumnName = "Spool Each Page Ind"
            .ColumnWidth = 73
            .FilterColumn = "spool_each_page_ind"
            .FormatCol = 45
            .ColumnAlias = 1970
        End With

        iTblCnt = iTblCnt + 1
        ' Both timestamp columns use FormatCol 39 with FilterType 9, the only columns with that
        ' pair.
        With gacColumns(iTblCnt)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        iTblCnt = iTblCnt + 1
        ' Reads creator, which only the user name update keyed on created_by fills; it stays NULL
        ' if that update finds no user.
        With gacColumns(iTblCnt)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator"
            .ColumnAlias = 65
        End With

        iTblCnt = iTblCnt + 1
        ' Same format and filter type as Crt Dt, applied to modify_timestamp.
        With gacColumns(iTblCnt)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 66
        End With

        iTblCnt = iTblCnt + 1
        ' Reads signature, filled by the name update keyed on modified_by.
        With gacColumns(iTblCnt)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature"
            .ColumnAlias = 67
        End With

        iTblCnt = iTblCnt + 1
        ' The last base column, so the cursor is 71 here. It carries user_pref_id, the key copied
        ' from default_user_prefs, and is the only column marked DrillColumn.
        With gacColumns(iTblCnt)
            .ColumnName = "ID"
            .ColumnWidth = -1
            .FilterColumn = "user_pref_id"
            .ColumnType = 14
            .DrillColumn = True
            .ColumnAlias = 1220
        End With

        ' Same preference test as the array sizing; when it passes, the five blocks below fill
        ' slots 72 to 76, and when it fails the cursor stops at 71, the upper bound.
        If Not String.IsNullOrEmpty(CStr(gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaConcurrencyReport, False))) Then
            iTblCnt = iTblCnt + 1
            With gacColumns(iTblCnt)
                ' The ac_ values come from epm_user_pref through a LEFT OUTER JOIN, so preferences
                ' without such a row show NULL here.
                .ColumnName = "Main title Anes Concurrency rpt"
                .ColumnWidth = 146
                .FilterColumn = "ac_rpt_main_title"
                .ColumnAlias = 3294
            End With

            iTblCnt = iTblCnt + 1
            With gacColumns(iTblCnt)
                ' The remaining anesthesia columns are single-character indicators and use the
                ' shared FormatCol 45.
                .ColumnName = "Show Anes Con Practice Title"
                .ColumnWidth = 73
                .FilterColumn = "ac_show_prac_title_ind"
                .FormatCol = 45
                .ColumnAlias = 3295
            End With

            iTblCnt = iTblCnt + 1
            With gacColumns(iTblCnt)
                .ColumnName = "Show Anes Con Report Type"
                .ColumnWidth = 73
                .FilterColumn = "ac_show_rpt_type_ind"
                .FormatCol = 45
                .ColumnAlias = 3296
            End With

            ' Reads ac_show_date_ind, copied from eup.ac_show_date_ind by the INSERT.
            iTblCnt = iTblCnt + 1
            With gacColumns(iTblCnt)
                .ColumnName = "Show Anes Con Date"
                .ColumnWidth = 73
                .FilterColumn = "ac_show_date_ind"
                .FormatCol = 45
                .ColumnAlias = 3297
            End With

            ' Fills slot 76, the last entry of the larger array.
            iTblCnt = iTblCnt + 1
            With gacColumns(iTblCnt)
                .ColumnName = "Show Anes Con Target Enc Info"
                .ColumnWidth = 73
                .FilterColumn = "ac_show_target_enc_info_ind"
                .FormatCol = 45
                .ColumnAlias = 3298
            End With
        End If
    End Sub

End Module
