' Prepares the submitter profile report by filling shared report globals instead of returning a
' value. NGSetupSubmitterProfile sets up two temp-table descriptors and two matching filter
' descriptors, which tie the practice and library selections to the query through practice_id and
' library_id. It then builds a SELECT over submitter profiles, their 'SU' libraries, the practices
' linked to those libraries, and the users who created and last modified each library. Last, it
' describes 115 report columns in the same order as the SELECT list. The temp-table names must be
' fetched before the filter SQL is built, because they are spliced into it.
#Region " GalraNo Header "
#Region " Comments "
'***************************************************************************************
'File:	modSubProfile.bas
'***************************************************************************************
'Description:This module contains the code that builds submitter profile reports
'
'***************************************************************************************
#End Region
#End Region

#Region " Module Declarations "
Option Explicit On
#End Region

Module modSubProfile
    ''' <summary>
    ''' Runs no SQL itself. It replaces the contents of gacTempTbls, gacFilterFields, gcTrans and
    ''' gacColumns, so any report setup that ran earlier is overwritten. Each global is cleared and
    ''' rebuilt in turn. Its layout must stay in step with the query: gacColumns entry N describes
    ''' item N of the SELECT list, counting each concatenated user name as one item. Both lists hold
    ''' 115 entries, and nothing in the code checks that they match.
    ''' </summary>
    Public Sub NGSetupSubmitterProfile()
        'DESCRIPTION:   This procedure will setup the data group for the Submitter Profile report.   
        '               The procedure reads the submitter_profile_mstr table and orders 
        '               the data by practice name and library description.

        ' - get the table names from the global repository
        On Error GoTo ErrorHandler

        ' Serves as the loop counter for the three allocation loops and then as the running index
        ' into gacColumns. A Short is wide enough, since the largest value it reaches is 116.
        Dim llCount As Short
        Dim lcTemptable As String
        Dim lcTempAllTable As String

        ' Setting the array to Nothing and then using ReDim without Preserve throws away any table
        ' list left by an earlier setup call. ReDim(2) gives indices 0 to 2, and only 1 and 2 are
        ' filled, so slot 0 stays Nothing.
        gacTempTbls = Nothing
        ReDim gacTempTbls(2)

        ' The loop starts at 1 to match the 1-based use of these arrays throughout the routine.
        ' UBound returns 2 here, so exactly two descriptors are created.
        For llCount = 1 To UBound(gacTempTbls)
            gacTempTbls(llCount) = New TempTables.BelraVo
        Next llCount

        ' The names are requested by key, "PR" for practices and "LB" for libraries. They are kept
        ' in locals because each name is used twice: once as the temp table's own name, and once
        ' inside the join fragment of the filter that matches it.
        lcTemptable = gcReportMisc.GetRptTempTableName("PR")
        lcTempAllTable = gcReportMisc.GetRptTempTableName("LB")

        ' The practice temp table is given type 6. The first filter field below uses the same
        ' value as its TabType (as the string "6"), and that shared value is how the two entries
        ' correspond.
        With gacTempTbls(1)
            .TempTblName = lcTemptable
            .TempTblType = 6
            .TempTblAll = True
        End With

        ' The library temp table is given type 53, which pairs with the second filter field's
        ' TabType of "53". TempTblAll is True for both tables.
        With gacTempTbls(2)
            .TempTblName = lcTempAllTable
            .TempTblType = 53
            .TempTblAll = True
        End With

        ' The filter list is rebuilt the same way as the temp-table list: cleared, resized to
        ' indices 0 to 2, and filled from index 1 only.
        gacFilterFields = Nothing
        ReDim gacFilterFields(2)

        For llCount = 1 To UBound(gacFilterFields)
            gacFilterFields(llCount) = New FilterFields.MITAREXRptFilterFields
        Next llCount

        ' Filter 1 supplies a join fragment that begins with " AND ", so it can be appended after
        ' the query's existing WHERE conditions. For example, if the "PR" name were T1, the
        ' fragment would read " AND pl.practice_id = T1.practice_id ". That limits rows to
        ' practices listed in the temp table.
        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = True
            .TempTableSQL = " AND pl.practice_id = " & lcTemptable & ".practice_id "
            .IncludeFilter = True
        End With

        ' Filter 2 works the same way for libraries. It joins lm.library_id to the "LB" temp
        ' table, so only submitter profile libraries present in that table survive the WHERE
        ' clause.
        With gacFilterFields(2)
            .DataType = 21
            .TabType = CStr(53)
            .SQLStatement = True
            .TempTableSQL = " AND lm.library_id = " & lcTempAllTable & ".library_id "
            .IncludeFilter = True
        End With

        ' A new transaction object is created on every call, and Init runs before any property is
        ' set. The SELECT, table list, columns, order and WHERE therefore all come from this
        ' routine, not from an earlier report.
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' Six comma-separated tables are joined only through the WHERE clause below. user_mstr
            ' appears twice, as u and u2, so the creator and the last modifier of the same library
            ' can be read as separate names.
            .Table = "submitter_profile_mstr sm, library_mstr lm, practice_libraries pl, practice p, user_mstr u, user_mstr u2"
            ' The order of this list determines the column order. The gacColumns entries below
            ' follow it one-to-one: practice name, library description and delete flag first, then
            ' the profile fields, then the four audit values. A field inserted here must be
            ' matched by a column entry at the same position.
            .Columns = "p.practice_name, lm.description, lm.delete_ind, " & _
                       "sm.submitter_first_name, sm.submitter_middle_name, sm.submitter_last_name, " & _
                       "sm.submitter_contact_name, sm.sub_contact_phone, sm.sub_contact_phone_ext, sm.sub_contact_fax, " & _
                       "sm.sub_contact_email, sm.default_file_name, sm.submitter_pri_id_nbr, sm.sub_contact_edi_nbr, " & _
                       "sm.element_separator, sm.component_element_separator, sm.segment_terminator, " & _
                       "sm.claims_per_submission_limit, sm.transaction_sets_per_file, sm.functional_groups_per_file, " & _
                       "sm.CLM_segment_limit, sm.request_ack_ind, " & _
                       "sm.person_nonperson_ind, sm.convert_upper_case_ind, sm.reject_frequency_not_1or7_ind, " & _
                       "sm.isa01_auth_info_qualifier_id, sm.isa02_auth_info, sm.isa03_secur_info_qualifier_id, " & _
                       "sm.isa04_security_info, sm.ISA05_interchange_qualifier_ID, sm.ISA06_interchange_sender_id, " & _
                       "sm.ISA07_interchange_qualifier_ID, sm.ISA08_interchange_receiver_id, " & _
                       "sm.purpose_code_bht02_eq_00_ind, sm.purpose_code_bht06_eq_ch_ind, sm.gs02_app_sender_code, " & _
                       "sm.GS03_app_receivers_code, sm.sv106_type_of_service_ind, sm.prv05_provider_specialty_ind, " & _
                       "sm.BHT03_ref_id_counter_ind, sm.BHT03_ref_id_counter_val, sm.BHT03_ref_id_counter_max, sm.multiple_isa_ind, " & _
                       "sm.ISA08_use_etransid_ind, sm.GS03_use_etransid_ind, sm.submtr_pri_id_etransid_ind, " & _
                       "sm.addenda_ind, sm.clinic_rate_sv2_ind, sm.rpt_supervisor_ind, " & _
                       "sm.rpt_non_cr_prin_proc_ind, sm.force_rendering_ind, sm.force_subscriber_ind, " & _
                       "sm.isa_13_counter_ind, sm.isa_13_counter, sm.payer_alias_code, " & _
                       "sm.bc_code_ind, sm.anes_mins_ind, sm.rpt_spv_same_rend_ind, " & _
                       "sm.medigap_id_ind, sm.gs06_supress_zeros_ind, sm.NM109_billing_prov_id_ind, " & _
                       "sm.clm16_supress_ind, sm.supress_facility_code, sm.override_pol_nbr, " & _
                       "sm.submitter_group_logic_ind, sm.payer_est_val_ind, " & _
                       "alias_st_break_ind, qsi_dental_ind, sm.ordering_prov_ind, " & _
                       "sm.suppress_dmerc_crc_ind, sm.supv_as_billing_prov_ind, sm.no_ins_type_ind, " & _
                       "sm.default_nm109, sm.proc_date_ind, sm.long_cpt4_ind, " & _
                       "sm.suppress_sv2021_ind, sm.sbr_rel_new_ind, sm.same_symp_ind, " & _
                       "sm.other_override_nbr_ind, sm.default_attend_nbr, sm.suppress_2320_amt_ind, " & _
                       "st_billing_prov_break_ind, ub92_fl51_break_ind, billing_prov_break_ind, " & _
                       "sm.proc_date_nonicd_ind, sm.anes_nte_time_ind, sm.claim_id_nbr_ind, " & _
                       "sm.refer_tax_id_ind, sm.claim_nte_ind, sm.claim_cas_ind, " & _
                       "sm.suffix_code, sm.pay_to_horizon_ind, " & _
                       "sm.sec_mcr_sbr05_code, sm.pur_svc_name_ind, sm.claim_amt_ind, " & _
                       "sm.ref_nbr_qual_ind, sm.other_prov_ind, sm.discharge_hour_ind, " & _
                       "sm.claim_break_ind, sm.ub92_populate_fl76_ind, sm.ub92_populate_fl83_ind, sm.ub92_loc_tax_id_ind, " & _
                       "sm.policy_nbr_plan_code_ind, sm.nm103_org_name_Ind, " & _
                       "rta_connection_string, rta_sender_name, rta_receiver_name, rta_username, rta_password, " & _
                       "sm.version_5010_ind, sm.repetition_separator, " & _
                       "isnull(u.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & _
                       " isnull(u.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & _
                       " isnull(u.mi,''), lm.create_timestamp, " & _
                       "isnull(u2.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & _
                       " isnull(u2.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat() & _
                       " isnull(u2.mi,''), lm.modify_timestamp "
            ' The ORDER BY text carries its own keyword. It matches the column entries that mark
            ' practice name as the grouping column with sort order 1 and library description as
            ' sort order 2.
            .OrderBy = "ORDER BY p.practice_name, lm.description"
            ' The clause includes its own WHERE keyword and uses only equality joins. A profile
            ' therefore appears once for each practice linked to its library in
            ' practice_libraries: one shared by two practices prints twice, once under each
            ' practice name. A library whose created_by or modified_by has no user_mstr row is
            ' dropped entirely. Both lm and pl must have library_type 'SU'.
            .Where = "WHERE sm.submitter_profile_lib_id = lm.library_id " & _
                     "AND lm.library_type = 'SU' AND pl.library_id = lm.library_id " & _
                     "AND pl.library_type = 'SU' AND p.practice_id = pl.practice_id " & _
                     "AND u.user_id = lm.created_by AND u2.user_id = lm.modified_by "
        End With

        ' ReDim(115) creates indices 0 to 115, and entries 1 to 115 are filled below. One more
        ' column needs a larger bound here; otherwise writing entry 116 raises an error that goes
        ' to ErrorHandler.
        gacColumns = Nothing
        ReDim gacColumns(115)

        ' Every entry starts with FilterType 6. Only the practice name, library name and two
        ' timestamp columns switch to 1 below, so any column that does not set FilterType keeps 6.
        For llCount = 1 To UBound(gacColumns)
            gacColumns(llCount) = New Columns.MITAREXReportColumns
            gacColumns(llCount).FilterType = 6
        Next llCount

        ' The loop counter is reused as a cursor. Each block configures gacColumns(llCount) and
        ' then increments it, so moving a block changes which SELECT item that column describes.
        llCount = 1

        ' This is the first SELECT item, p.practice_name. It is the only column marked
        ' ColumnGroupBy, and its sort order 1 matches the first ORDER BY key.
        With gacColumns(llCount)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "p.practice_name"
            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnAlias = 1
            .FilterType = 1
        End With
        llCount = llCount + 1

        ' This is the library description. Sort order 2 matches the second ORDER BY key, so
        ' profiles sort by name within each practice group.
        With gacColumns(llCount)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "lm.description"
            .SortOrder = 2
            .ColumnAlias = 259
            .FilterType = 1
        End With
        llCount = llCount + 1

        ' This is lm.delete_ind. It uses FormatCol 45, the same value given to most of the
        ' indicator columns that follow, and explicitly keeps the default FilterType of 6.
        With gacColumns(llCount)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "lm.delete_ind"
            .FormatCol = 45
            .FilterType = 6
            .ColumnAlias = 492
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Submitter Fst Name"
            .ColumnWidth = 106
            .FilterColumn = "sm.submitter_first_name"
            .ColumnAlias = 883
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Submitter Mid Name"
            .ColumnWidth = 106
            .FilterColumn = "sm.submitter_middle_name"
            .ColumnAlias = 884
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Submitter Lst Name"
            .ColumnWidth = 106
            .FilterColumn = "sm.submitter_last_name"
            .ColumnAlias = 885
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Cont"
            .ColumnWidth = 106
            .FilterColumn = "sm.submitter_contact_name"
            .ColumnAlias = 614
        End With
        llCount = llCount + 1

        ' The phone column and the fax column below share FormatCol 5, while the extension between
        ' them has no FormatCol.
        With gacColumns(llCount)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 80
            .FilterColumn = "sm.sub_contact_phone"
            .FormatCol = 5
            .ColumnAlias = 886
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Cont Phone Ext"
            .ColumnWidth = 73
            .FilterColumn = "sm.sub_contact_phone_ext"
            .ColumnAlias = 615
        End With
        llCount = llCount + 1

        ' Space(1) joins the two words with a single space, so the caption equals "Cont Fax".
        With gacColumns(llCount)
            .ColumnName = "Cont" & Space(1) & "Fax"
            .ColumnWidth = 69
            .FilterColumn = "sm.sub_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 616
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Email Addr"
            .ColumnWidth = 73
            .FilterColumn = "sm.sub_contact_email"
            .ColumnAlias = 14
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "File Name"
            .ColumnWidth = 80
            .FilterColumn = "sm.default_file_name"
            .ColumnAlias = 887
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Prior ID Nbr"
            .ColumnWidth = 73
            .FilterColumn = "sm.submitter_pri_id_nbr"
            .ColumnAlias = 888
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Cont EDI Nbr"
            .ColumnWidth = 60
            .FilterColumn = "sm.sub_contact_edi_nbr"
            .ColumnAlias = 889
        End With
        llCount = llCount + 1

        ' The three separator columns are center-aligned or otherwise aligned by ColumnAlign 1,
        ' the same setting used for the delete flag. Each is 60 units wide.
        With gacColumns(llCount)
            .ColumnName = "Elem Sep"
            .ColumnWidth = 60
            .ColumnAlign = 1
            .FilterColumn = "sm.element_separator"
            .ColumnAlias = 890
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Comp Sep"
            .ColumnWidth = 60
            .ColumnAlign = 1
            .FilterColumn = "sm.component_element_separator"
            .ColumnAlias = 891
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Seg Term"
            .ColumnWidth = 60
            .ColumnAlign = 1
            .FilterColumn = "sm.segment_terminator"
            .ColumnAlias = 892
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Clm Sub Lim"
            .ColumnWidth = 73
            .FilterColumn = "sm.claims_per_submission_limit"
            .ColumnAlias = 893
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Trans Sets"
            .ColumnWidth = 73
            .FilterColumn = "sm.transaction_sets_per_file"
            .ColumnAlias = 894
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Funct Grps"
            .ColumnWidth = 73
            .FilterColumn = "sm.functional_groups_per_file"
            .ColumnAlias = 895
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "CLM Seg Lim"
            .ColumnWidth = 73
            .FilterColumn = "sm.CLM_segment_limit"
            .ColumnAlias = 896
        End With
        llCount = llCount + 1

        ' From here on, most columns read from a column whose name ends in _ind receive FormatCol
        ' 45, like the delete flag. Counters, codes, limits and free-text fields set no FormatCol.
        With gacColumns(llCount)
            .ColumnName = "Req Ack"
            .ColumnWidth = 60
            .FilterColumn = "sm.request_ack_ind"
            .FormatCol = 45
            .ColumnAlias = 897
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Per/Non"
            .ColumnWidth = 24
            .FilterColumn = "sm.person_nonperson_ind"
            .FormatCol = 45
            .ColumnAlias = 898
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Upr Cs"
            .ColumnWidth = 80
            .FilterColumn = "sm.convert_upper_case_ind"
            .FormatCol = 45
            .ColumnAlias = 899
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Rej Frq"
            .ColumnWidth = 24
            .FilterColumn = "sm.reject_frequency_not_1or7_ind"
            .FormatCol = 45
            .ColumnAlias = 900
        End With
        llCount = llCount + 1

        ' The eight ISA columns follow the same order as isa01 through ISA08 in the SELECT list.
        ' Their widths are 80 for the first four and 69 for the last four.
        With gacColumns(llCount)
            .ColumnName = "ISA01 Auth Info"
            .ColumnWidth = 80
            .FilterColumn = "sm.isa01_auth_info_qualifier_id"
            .ColumnAlias = 901
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA02 Auth Info"
            .ColumnWidth = 80
            .FilterColumn = "sm.isa02_auth_info"
            .ColumnAlias = 902
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA03 Sec Info"
            .ColumnWidth = 80
            .FilterColumn = "sm.isa03_secur_info_qualifier_id"
            .ColumnAlias = 903
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA04 Sec Info"
            .ColumnWidth = 80
            .FilterColumn = "sm.isa04_security_info"
            .ColumnAlias = 904
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA05 Inter Qual"
            .ColumnWidth = 69
            .FilterColumn = "sm.ISA05_interchange_qualifier_ID"
            .ColumnAlias = 905
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA06 Inter Snd"
            .ColumnWidth = 69
            .FilterColumn = "sm.ISA06_interchange_sender_id"
            .ColumnAlias = 906
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA07 Inter Qual"
            .ColumnWidth = 69
            .FilterColumn = "sm.ISA07_interchange_qualifier_ID"
            .ColumnAlias = 907
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA08 Inter Rec"
            .ColumnWidth = 69
            .FilterColumn = "sm.ISA08_interchange_receiver_id"
            .ColumnAlias = 908
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "BHT02 Purp Cd"
            .ColumnWidth = 24
            .FilterColumn = "sm.purpose_code_bht02_eq_00_ind"
            .FormatCol = 45
            .ColumnAlias = 909
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "BHT06 Purp Cd"
            .ColumnWidth = 24
            .FilterColumn = "sm.purpose_code_bht06_eq_ch_ind"
            .FormatCol = 45
            .ColumnAlias = 910
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "GS02 Snd Cd"
            .ColumnWidth = 27
            .FilterColumn = "sm.gs02_app_sender_code"
            .ColumnAlias = 911
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "GS03 Rec Cd"
            .ColumnWidth = 27
            .FilterColumn = "sm.GS03_app_receivers_code"
            .ColumnAlias = 912
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "SV106 Type Of Serv"
            .ColumnWidth = 24
            .FilterColumn = "sm.sv106_type_of_service_ind"
            .FormatCol = 45
            .ColumnAlias = 913
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "PRV05 Prv Spec"
            .ColumnWidth = 24
            .FilterColumn = "sm.prv05_provider_specialty_ind"
            .FormatCol = 45
            .ColumnAlias = 914
        End With
        llCount = llCount + 1

        ' These three BHT03 entries match the indicator, value and maximum items in that order.
        ' Only the indicator takes FormatCol 45.
        With gacColumns(llCount)
            .ColumnName = "BHT03 Ref"
            .ColumnWidth = 36
            .FilterColumn = "sm.BHT03_ref_id_counter_ind"
            .FormatCol = 45
            .ColumnAlias = 915
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "BHT03 Ref Cnt"
            .ColumnWidth = 36
            .FilterColumn = "sm.BHT03_ref_id_counter_val"
            .ColumnAlias = 916
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "BHT03 Ref Max"
            .ColumnWidth = 36
            .FilterColumn = "sm.BHT03_ref_id_counter_max"
            .ColumnAlias = 917
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Multiple ISA"
            .ColumnWidth = 24
            .FilterColumn = "sm.multiple_isa_ind"
            .FormatCol = 45
            .ColumnAlias = 918
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA08 ETrans"
            .ColumnWidth = 24
            .FilterColumn = "sm.ISA08_use_etransid_ind"
            .FormatCol = 45
            .ColumnAlias = 919
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ETransID for GS03"
            .ColumnWidth = 60
            .FilterColumn = "sm.GS03_use_etransid_ind"
            .FormatCol = 45
            .ColumnAlias = 920
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ETransID for Sub Pri ID"
            .ColumnWidth = 60
            .FilterColumn = "sm.submtr_pri_id_etransid_ind"
            .FormatCol = 45
            .ColumnAlias = 921
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Addenda Version"
            .ColumnWidth = 24
            .FilterColumn = "sm.addenda_ind"
            .FormatCol = 45
            .ColumnAlias = 922
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "CR SV2 Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.clinic_rate_sv2_ind"
            .FormatCol = 45
            .ColumnAlias = 923
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Rpt Supervisor Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.rpt_supervisor_ind"
            .FormatCol = 45
            .ColumnAlias = 924
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Non CR Prin Proc Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.rpt_non_cr_prin_proc_ind"
            .FormatCol = 45
            .ColumnAlias = 925
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Force Rendering Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.force_rendering_ind"
            .FormatCol = 45
            .ColumnAlias = 926
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Force Subscriber Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.force_subscriber_ind"
            .FormatCol = 45
            .ColumnAlias = 927
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA13 Counter Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.isa_13_counter_ind"
            .FormatCol = 45
            .ColumnAlias = 928
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "ISA13 Counter"
            .ColumnWidth = 27
            .FilterColumn = "sm.isa_13_counter"
            .ColumnAlias = 929
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Payer Alias Cd"
            .ColumnWidth = 27
            .FilterColumn = "sm.payer_alias_code"
            .ColumnAlias = 930
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "BC Code Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.bc_code_ind"
            .FormatCol = 45
            .ColumnAlias = 931
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Anes Mins Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.anes_mins_ind"
            .FormatCol = 45
            .ColumnAlias = 932
        End With
        llCount = llCount + 1

        ' The filter column has no sm. prefix. It still maps to the rpt_spv_same_rend_ind item,
        ' which is in the same position in the SELECT list.
        With gacColumns(llCount)
            .ColumnName = "Rpt Supv Same as Rend"
            .ColumnWidth = 24
            .FilterColumn = "rpt_spv_same_rend_ind"
            .FormatCol = 45
            .ColumnAlias = 933
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Rpt Medigap Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.medigap_id_ind"
            .FormatCol = 45
            .ColumnAlias = 934
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "GS06 Hide Lead Zeros"
            .ColumnWidth = 24
            .FilterColumn = "sm.gs06_supress_zeros_ind"
            .FormatCol = 45
            .ColumnAlias = 935
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "NM109 Phys Id"
            .ColumnWidth = 24
            .FilterColumn = "sm.NM109_billing_prov_id_ind"
            .FormatCol = 45
            .ColumnAlias = 936
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "CLM16 Suppress Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.clm16_supress_ind"
            .FormatCol = 45
            .ColumnAlias = 937
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Suppress Fac Cd"
            .ColumnWidth = 27
            .FilterColumn = "sm.supress_facility_code"
            .ColumnAlias = 938
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Override Pol Nbr"
            .ColumnWidth = 27
            .FilterColumn = "sm.override_pol_nbr"
            .ColumnAlias = 939
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Submitter Group Logic"
            .ColumnWidth = 60
            .FilterColumn = "sm.submitter_group_logic_ind"
            .FormatCol = 45
            .ColumnAlias = 940
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Payer Est Val Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.payer_est_val_ind"
            .FormatCol = 45
            .ColumnAlias = 941
        End With
        llCount = llCount + 1

        ' Here the filter column carries the sm. prefix, while the matching SELECT item,
        ' alias_st_break_ind, does not. The same holds for qsi_dental_ind and for the three break
        ' indicators further down.
        With gacColumns(llCount)
            .ColumnName = "Alias ST/SE Break Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.alias_st_break_ind"
            .FormatCol = 45
            .ColumnAlias = 942
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "QSI Dental Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.qsi_dental_ind"
            .FormatCol = 45
            .ColumnAlias = 943
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Ordering Prov Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ordering_prov_ind"
            .FormatCol = 45
            .ColumnAlias = 944
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Suppress DMERC CRC Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.suppress_dmerc_crc_ind"
            .FormatCol = 45
            .ColumnAlias = 945
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Supv as Billing Prov Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.supv_as_billing_prov_ind"
            .FormatCol = 45
            .ColumnAlias = 946
        End With
        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "No Ins Type Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.no_ins_type_ind"
            .FormatCol = 45
            .ColumnAlias = 947
        End With

        llCount = llCount + 1

        ' The default NM109 is a value, not an indicator. It gets width 73 and no FormatCol, like
        ' the other text fields.
        With gacColumns(llCount)
            .ColumnName = "Default NM109"
            .ColumnWidth = 73
            .FilterColumn = "sm.default_nm109"
            .ColumnAlias = 948
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Proc Date ICD Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.proc_date_ind"
            .FormatCol = 45
            .ColumnAlias = 949
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Long CPT4 Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.long_cpt4_ind"
            .FormatCol = 45
            .ColumnAlias = 950
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Suppress SV202-1 Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.suppress_sv2021_ind"
            .FormatCol = 45
            .ColumnAlias = 951
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "SBR Rel New Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.sbr_rel_new_ind"
            .FormatCol = 45
            .ColumnAlias = 952
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Same Symp Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.same_symp_ind"
            .FormatCol = 45
            .ColumnAlias = 953
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Other Override Nbr Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.other_override_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 954
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Default Attend Nbr"
            .ColumnWidth = 73
            .FilterColumn = "sm.default_attend_nbr"
            .ColumnAlias = 955
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Suppress 2320 AMT Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.suppress_2320_amt_ind"
            .FormatCol = 45
            .ColumnAlias = 956
        End With

        llCount = llCount + 1

        ' This entry and the next two correspond to st_billing_prov_break_ind, ub92_fl51_break_ind
        ' and billing_prov_break_ind, which appear unprefixed together on one line of the SELECT
        ' list.
        With gacColumns(llCount)
            .ColumnName = "ST/SE Billing Prov Brk Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.st_billing_prov_break_ind"
            .FormatCol = 45
            .ColumnAlias = 957
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "UB92 FL51 Break Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ub92_fl51_break_ind"
            .FormatCol = 45
            .ColumnAlias = 958
        End With


        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "2000A Billing Prov Brk Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.billing_prov_break_ind"
            .FormatCol = 45
            .ColumnAlias = 959
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Proc Date CPT Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.proc_date_nonicd_ind"
            .FormatCol = 45
            .ColumnAlias = 960
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Anes NTE Time Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.anes_nte_time_ind"
            .FormatCol = 45
            .ColumnAlias = 961
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Claim ID Nbr Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.claim_id_nbr_ind"
            .FormatCol = 45
            .ColumnAlias = 962
        End With

        llCount = llCount + 1

        ' Several filter columns from here onward omit the sm. prefix, in the same way as their
        ' SELECT items (refer_tax_id_ind, claim_nte_ind, claim_Cas_ind and others).
        With gacColumns(llCount)
            .ColumnName = "Refer Tax Id Ind"
            .ColumnWidth = 24
            .FilterColumn = "refer_tax_id_ind"
            .FormatCol = 45
            .ColumnAlias = 963
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Claim NTE Ind"
            .ColumnWidth = 24
            .FilterColumn = "claim_nte_ind"
            .FormatCol = 45
            .ColumnAlias = 964
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Claim CAS Ind"
            .ColumnWidth = 24
            .FilterColumn = "claim_Cas_ind"
            .FormatCol = 45
            .ColumnAlias = 965
        End With

        llCount = llCount + 1

        ' This is a code column rather than an indicator. Even so, it uses FormatCol 45 and a
        ' width of 53.
        With gacColumns(llCount)
            .ColumnName = "Suffix Codes"
            .ColumnWidth = 53
            .FilterColumn = "suffix_code"
            .FormatCol = 45
            .ColumnAlias = 966
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Pay-To Ind"
            .ColumnWidth = 24
            .FilterColumn = "pay_to_horizon_ind"
            .FormatCol = 45
            .ColumnAlias = 967
        End With

        llCount = llCount + 1

        ' The secondary SBR05 code is a value column. It has width 27 and no FormatCol, unlike the
        ' indicators around it.
        With gacColumns(llCount)
            .ColumnName = "MCR 2000B SBR Ins Type"
            .ColumnWidth = 27
            .FilterColumn = "sm.sec_mcr_sbr05_code"
            .ColumnAlias = 968
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Pur Svc Name Ind"
            .ColumnWidth = 24
            .FilterColumn = "pur_svc_name_ind"
            .FormatCol = 45
            .ColumnAlias = 969
        End With


        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Claim 2320 Aprv Amt Ind"
            .ColumnWidth = 24
            .FilterColumn = "claim_amt_ind"
            .FormatCol = 45
            .ColumnAlias = 970
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "2300 REF Qual Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ref_nbr_qual_ind"
            .FormatCol = 45
            .ColumnAlias = 971
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "2310C Other Prov Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.other_prov_ind"
            .FormatCol = 45
            .ColumnAlias = 972
        End With


        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "2300 Discharge Hour Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.discharge_hour_ind"
            .FormatCol = 45
            .ColumnAlias = 973
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "2000B Claim Break Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.claim_break_ind"
            .FormatCol = 45
            .ColumnAlias = 974
        End With

        llCount = llCount + 1

        ' From this column on, the ColumnAlias values no longer continue the run that ended at
        ' 974. Each is an independent number that must stay paired with its column.
        With gacColumns(llCount)
            .ColumnName = "UB92 Populate Admit Diag Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ub92_populate_fl76_ind"
            .FormatCol = 45
            .ColumnAlias = 1682
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "UB92 Populate Operating Phys Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ub92_populate_fl83_ind"
            .FormatCol = 45
            .ColumnAlias = 1723
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "UB92 2310E Location Tax ID Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.ub92_loc_tax_id_ind"
            .FormatCol = 45
            .ColumnAlias = 1859
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Pol Plan Cd Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.policy_nbr_plan_code_ind"
            .FormatCol = 45
            .ColumnAlias = 2196
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "1500 2010AA Grp Org Name Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.nm103_org_name_Ind"
            .FormatCol = 45
            .ColumnAlias = 2219
        End With

        llCount = llCount + 1

        ' The five RTA columns come right after the 1500 group-name indicator, matching the rta_
        ' items in the SELECT list. Each is given a ColumnWidth of 0, unlike every other column in
        ' the report.
        With gacColumns(llCount)
            .ColumnName = "RTA Connect String"
            .ColumnWidth = 0
            .FilterColumn = "sm.rta_connection_string"
            .ColumnAlias = 2372
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "RTA Sender Name"
            .ColumnWidth = 0
            .FilterColumn = "sm.rta_sender_name"
            .ColumnAlias = 2373
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "RTA Receiver Name"
            .ColumnWidth = 0
            .FilterColumn = "sm.rta_receiver_name"
            .ColumnAlias = 2559
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "RTA Username"
            .ColumnWidth = 0
            .FilterColumn = "sm.rta_username"
            .ColumnAlias = 2374
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "RTA Password"
            .ColumnWidth = 0
            .FilterColumn = "sm.rta_password"
            .ColumnAlias = 2375
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            ' The 5010 indicator and the repetition separator are the last profile fields, just
            ' before the four audit items at the end of the SELECT list.
            .ColumnName = "5010 Ind"
            .ColumnWidth = 24
            .FilterColumn = "sm.version_5010_ind"
            .FormatCol = 45
            .ColumnAlias = 2475
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Rep Sep"
            .ColumnWidth = 24
            .FilterColumn = "sm.repetition_separator"
            .ColumnAlias = 2476
        End With

        llCount = llCount + 1

        'Audit columns
        With gacColumns(llCount)
            ' Created By displays the concatenated u name expression, but its filter column is
            ' only u.last_name. A filter on this column therefore matches against the last name
            ' alone.
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "u.last_name"
            .ColumnAlias = 202
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            ' The create timestamp uses FormatCol 39 and FilterType 1. The modify timestamp below
            ' uses the same pair.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "lm.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 1
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            ' This entry matches the u2 name expression. As with Created By, its filter column is
            ' the last name only.
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "u2.last_name"
            .ColumnAlias = 204
        End With

        llCount = llCount + 1

        With gacColumns(llCount)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "lm.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 1
        End With

        ' After the last block, llCount is 116. That value is not used again, but it confirms that
        ' all 115 allocated entries were filled.
        llCount = llCount + 1
' Both the normal path and the error path arrive here, so ReRaiseError runs whenever the routine
' ends.
ExitHere:
        MITAREXClaimRptsGlobals.gcMisc.ReRaiseError()
        Exit Sub
' MMErrorMsg receives Err before Resume runs. This order matters because Resume clears the Err
' object. Resume ExitHere then sends the error path through the same exit as a successful run.
ErrorHandler:
        MITAREXClaimRptsGlobals.gcMisc.MMErrorMsg(Err, "modSubProfile", "NGSetupSubmitterProfile")
        Resume ExitHere
    End Sub

End Module
