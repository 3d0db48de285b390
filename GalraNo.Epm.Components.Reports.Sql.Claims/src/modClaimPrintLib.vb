' Builds the shared report definition for listing the claim print libraries linked to the current
' practice. It refills four globals in a fixed order: one temp table slot, one filter field whose
' SQL joins that temp table, the SELECT transaction in gcTrans with its code-list lookups, and 209
' column descriptors in gacColumns. The temp table name is read first because both the temp table
' and the filter field's join text need it. The CodeListFile keys are hard-coded numbers that
' match gacColumns slot positions, so the column order and those keys must change together. On
' success and after a logged error, control passes through ReRaiseError before leaving.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' Keeps no state of its own. Every value the routine produces goes into shared globals such as
''' gacTempTbls, gacFilterFields, gcTrans and gacColumns.
''' </summary>
Module modClaimPrintLib
  ''' <summary>
  ''' Replaces all four globals outright rather than merging with them, so a second call discards
  ''' whatever an earlier report setup left there. Anything reading those globals for this report
  ''' needs this routine to have run first.
  ''' </summary>
  Sub NGSetupClaimPrintLib()
    ' Any runtime error jumps to ErrorHandler. Because the arrays are filled in stages, an error
    ' partway through leaves later slots at their defaults. For example, a failure while filling
    ' column 100 leaves slots 101 to 208 holding objects with only FilterType set.
    On Error GoTo ErrorHandler

    ' Running slot index into gacColumns. It starts at 0 for the library name and is advanced
    ' before every later block, reaching 208 at the Library Id column.
    Dim iCount As Short
    ' Loop counter shared by the three fill loops. Only the column loop uses it from 0; the other
    ' two start at 1.
    Dim iIndex As Short

    ' TEMP TABLE SECTION
    gacTempTbls = Nothing
    ' ReDim with bound 1 creates slots 0 and 1, but the loop starts at 1. Only slot 1 gets a temp
    ' table object, and slot 0 stays Nothing.
    ReDim gacTempTbls(1)
    For iIndex = 1 To UBound(gacTempTbls)
      gacTempTbls(iIndex) = New BelraVo()
    Next iIndex
    ' The generated name is held in sTempTbl because it is used twice: as this temp table's name
    ' and inside the filter field's join text. Reading it once keeps the two uses identical.
    Dim sTempTbl As String = gcReportMisc.GetRptTempTableName("LB")
    With gacTempTbls(1)
      .TempTblName = sTempTbl
      ' The filter field set up next stores this same enum value, as text, in its TabType.
      .TempTblType = NGEnums.CRptTempTblType.CRPTTEMP_PRACTICELIBS
      .TempTblAll = True
    End With
    ' FILTER FIELD SECTION
    gacFilterFields = Nothing
    ' Same 1-based pattern as the temp tables: slot 1 receives the filter field and slot 0 stays
    ' Nothing.
    ReDim gacFilterFields(1)
    For iIndex = 1 To UBound(gacFilterFields)
      gacFilterFields(iIndex) = New MITAREXRptFilterFields
    Next iIndex

    With gacFilterFields(1)
      .DataType = NGEnums.CRptDataType.CRPTDT_G_STRING
      ' CStr turns the enum into text, so TabType carries the same value as the temp table's
      ' TempTblType but as a string.
      .TabType = CStr(NGEnums.CRptTempTblType.CRPTTEMP_PRACTICELIBS)
      .SQLStatement = -1
      ' The fragment starts with AND so it can follow an existing WHERE clause. It relies on alias
      ' l from gcTrans's table list. With a temp table named T1 it reads "AND l.library_id =
      ' T1.library_id". Renaming alias l in the table list would break this join text unless it is
      ' changed here too.
      .TempTableSQL = "AND l.library_id = " & sTempTbl & ".library_id"
      .IncludeFilter = True
    End With

    '    Set the imported Standard Trans Lib
    gcTrans = New MITAREXTransType
    ' A new transaction object replaces the old one on every call, so no table, column or
    ' code-list setting from an earlier report carries over.
    With gcTrans
      .Init()
      .Trans = "SELECT"
      ' Three tables are listed with aliases cpm, l and pl, and every join condition between them
      ' sits in .Where. Removing one of those conditions would turn the query into a cross product
      ' of the tables.
      .Table = "claim_print_mstr cpm, library_mstr l, practice_libraries pl "
      ' The column list is built by appending chunks. Each chunk ends in a comma and space so the
      ' next one attaches cleanly. Only the last chunk, the two library columns, has no trailing
      ' comma, and that closes the list. A chunk inserted in the middle must keep its trailing
      ' comma.
      .Columns = "l.description, cpm.all_extend_proc_code_ind, cpm.not_print_addr_hcfa_ind, cpm.insname_box4_pri_code, cpm.insname_box4_sec_code, cpm.insname_box4_ter_code, cpm.otherempname_box9c_pri_code, cpm.otherempname_box9c_sec_code, cpm.otherempname_box9c_ter_code, cpm.otherinsplan_box9d_pri_code, cpm.otherinsplan_box9d_sec_code, cpm.otherinsplan_box9d_ter_code, cpm.patworkerscomp_box10a_ind, cpm.inspolgrp_box11_pri_code, cpm.inspolgrp_box11_sec_code, cpm.inspolgrp_box11_ter_code, cpm.insureddob_box11a_code, cpm.insuredsex_box11a_ind, cpm.empname_box11b_pri_code, cpm.empname_box11b_sec_code, cpm.empname_box11b_ter_code, cpm.insplan_box11c_pri_code, cpm.insplan_box11c_sec_code, cpm.insplan_box11c_ter_code, cpm.anotherplan_box11d_pri_code, cpm.anotherplan_box11d_sec_code, cpm.anotherplan_box11d_ter_code, cpm.sameillness_box15_code, cpm.referphys_box17_code, cpm.referphys_box17a_code, cpm.diagcode_box21_code, cpm.mcdresub_box22_code, cpm.mcdorgref_box22_code, cpm.desc_narr_box24_code, cpm.dtl_datesvc_box24a_code, cpm.dtl_2digyr_box24a_ind, cpm.dtl_diagcode_box24e_code, cpm.dtl_daysunits_box24g_ind, cpm.dtl_emg_box24i_code, cpm.reserved_box24k_grp_ind, cpm.reserved_box24k_code, cpm.fedtaxid_box25_code, cpm.fedtaxidtype_box25_code, "
      .Columns = .Columns & "cpm.cms1500_box29_pri_amt_pd_code, cpm.cms1500_box29_sec_amt_pd_code, cpm.cms1500_box29_ter_amt_pd_code, "
      .Columns = .Columns & "cpm.cms1500_box29_include_adj_ind, cpm.cms1500_box29_zero_value_code, cpm.cms1500_box29_format_code, "
      .Columns = .Columns & "cpm.cms1500_box30_pri_bal_due_code, cpm.cms1500_box30_sec_bal_due_code, cpm.cms1500_box30_ter_bal_due_code, "
      .Columns = .Columns & "cpm.cms1500_box30_zero_value_code, cpm.cms1500_box30_format_code, cpm.cms1500_boxes29_30_totals_code, "
      .Columns = .Columns & "cpm.sig_box31_code, cpm.cob1_recent_paid_date_cd, "
      .Columns = .Columns & "cpm.box32_ucase_ind, cpm.box32L1_code, cpm.box32L2_code, cpm.box32L3_code, cpm.box32L4_code, cpm.docname_box33L1_code, cpm.docname_box33L2_code, cpm.docname_box33L3_code, cpm.docname_box33L5_code, cpm.docname_box33PIN_grp_ind, cpm.docname_box33PIN_code, cpm.docname_box33GRP_grp_ind, cpm.docname_box33GRP_code, "
      .Columns = .Columns & "cpm.ub92_fl59_code_set_code, cpm.ub92_fl59_self_code, cpm.attphysid_loc82_code, cpm.attphysid_loc82_m1, cpm.attphysid_loc82_p1, cpm.attphysid_loc82_m2, cpm.attphysid_loc82_p2, cpm.attphysid_loc82_m3, cpm.attphysid_loc82_p3, cpm.attphysid_loc82_m4, cpm.attphysid_loc82_p4, cpm.attphysid_loc82_m5, cpm.attphysid_loc82_p5, cpm.attphysid_loc82_nomatch, cpm.remarks_loc84_code, cpm.provrep_loc85_code, cpm.ada_box49_code, cpm.ada_box53_code, cpm.ada_box55_code, cpm.ada_box59_ind, cpm.ada1999_boxes63_66_ucase_ind, cpm.ada1999_boxes63_66_code, cpm.ada_box62_licensenum_code, cpm.ada_box44_providerid_code , cpm.ada_box59_surface_code, "
      ' Some columns here and in the next few chunks, such as cms1500_payername_code,
      ' sig_box31_code_2, local_box19_code and ub92_box55_code_2, have no cpm prefix. They resolve
      ' only while library_mstr and practice_libraries have no column of the same name; otherwise
      ' the database reports an ambiguous column.
      .Columns = .Columns & " cpm.cms1500_box23_authnum_code, cms1500_payername_code, cpm.ub92_box50_payername_code, cpm.ub92_fl42_ln23_ind, "
      .Columns = .Columns & "sig_box31_code_2, sig_box31_code_3, cms1500_box10d_com_code, cms1500_box10d_prim_code, cms1500_box10d_sec_code, cms1500_box10d_ter_code, "
      .Columns = .Columns & "local_box19_code, cpm.cms1500_box19_UseTwoLines_ind, cpm.print_sec_eob_ind, cpm.print_ter_eob_ind, cpm.all_claim_id_nbr_ind, "
      .Columns = .Columns & "cpm.ada_box47_code, cpm.ada_box61_remarks_code, cpm.ada_box62_signed_code, "
      .Columns = .Columns & "ub92_box55_code_2, ub92_box55_code_3, cpm.cms1500_box24h_code, "
      .Columns = .Columns & "cpm.otherinsname_box9_pri_code, cpm.otherinsname_box9_sec_code, cpm.otherinsname_box9_ter_code, cpm.otherinsgroup_box9a_pri_code, cpm.otherinsgroup_box9a_sec_code, "
      .Columns = .Columns & "cpm.otherinsgroup_box9a_ter_code, cpm.otherinsdob_box9b_pri_code, cpm.otherinsdob_box9b_sec_code, cpm.otherinsdob_box9b_ter_code, "
      .Columns = .Columns & "cpm.insureddob_box11a_sec_code, "
      .Columns = .Columns & "cpm.insprog_box1_code, cpm.insprog_box1_pri_code, cpm.insprog_box1_sec_code, cpm.insprog_box1_ter_code, cpm.insid_box1a_code, cpm.insid_box1a_pri_code, cpm.insid_box1a_sec_code, cpm.insid_box1a_ter_code, "
      .Columns = .Columns & "cpm.reserved_box24k_pri_ind, cpm.reserved_box24k_pri_code, cpm.reserved_box24k_sec_ind, cpm.reserved_box24k_sec_code, cpm.reserved_box24k_ter_ind, cpm.reserved_box24k_ter_code, "
      .Columns = .Columns & "cpm.ub92_fl31_delay_code, "
      .Columns = .Columns & "cpm.ub92_fl83_otherphysid_code, cpm.ub92_fl46_align_code, cpm.ub92_fl47_align_code, cpm.ub92_fl48_align_code, cpm.ub92_fl23_medrecno_code, cpm.ub92_medicare_prim_ind, "
      .Columns = .Columns & "cpm.cms1500_box24f_supcomma_ind, cpm.ub92_box47_supcomma_ind, cpm.ub92_populate_fl76_ind,cpm.cms1500_box29_inc_refund_ind, cpm.cms1500_box30_inc_refunds_code, "
      ' The SELECT order differs from gacColumns order. cms1500_box24d_code is listed here, late
      ' in the query, while gacColumns places it at slot 36 between Box24a and Box24e.
      .Columns = .Columns & "cpm.insuredsex_box11a_sec_code, cpm.insured_id_box1a_ucase_ind, cpm.dtl_daysunits_box24g_code, cpm.cms1500_box27_code, cpm.cms1500_box24d_code, "
      .Columns = .Columns & "cpm.cms1500_page_numbers_ind, cpm.cms1500_box17b_code, cpm.cms1500_24h_epsdt_code, cpm.cms1500_24h_fam_plan_code, "
      .Columns = .Columns & "cpm.ub92_loc51_code, cpm.ub04_loc57_code, cpm.ub04_loc1_code, cpm.ub04_loc2_code, cpm.ub04_fl64_resub_code, "
      .Columns = .Columns & "cpm.ada_admin_use_ind, cpm.ada02_box4_oth_cvg_pri_cd, cpm.ada02_box4_oth_cvg_sec_cd, cpm.ada02_box8_oth_ins_subid_cd, cpm.ada02_box15_sub_id_cd, cpm.ada02_box23_patid_actnbr_cd, cpm.ada02_box25_areaoforal_cav_cd, cpm.ada02_box26_tooth_system_cd, cpm.ada02_box27_tooth_nbr_cd, cpm.ada02_box28_tooth_surf_cd, cpm.ada02_box49_providnpi_cd, cpm.ada02_box50_lic_nbr_cd, cpm.ada02_box51_ssn_tin_cd, cpm.ada02_box54_provid_npi_cd, cpm.ada06_box56a_prov_spc_cd, cpm.ada02_box57_phone_nbr_cd, cpm.ada06_box58_add_prov_id_cd, cpm.ada02_box35_remarks_cd, cpm.ada02_box52a_add_prov_id_cd, cpm.ub04_fl55_adj_ind, "
      .Columns = .Columns & "cpm.ada2012_box2_preauthorize_no, cpm.ada2012_box20_PatNameAddress, cpm.ada2012_box29a_DiagPtr, cpm.ada2012_box29b_Quantity, cpm.ada2012_box31a_POtherZeroAmtFee, cpm.ada2012_box31a_SOtherZeroAmtFee, cpm.ada2012_box31a_TOtherZeroAmtFee, "
      .Columns = .Columns & "cpm.ada2012_box31a_pri_Code, cpm.ada2012_box31a_sec_Code, cpm.ada2012_box31a_ter_Code, cpm.ada2012_box32_PTotalZeroAmtFee, cpm.ada2012_box32_STotalZeroAmtFee, cpm.ada2012_box32_TTotalZeroAmtFee, "
      .Columns = .Columns & "cpm.ada2012_box32_Pri_Code, cpm.ada2012_box32_sec_Code, cpm.ada2012_box32_ter_Code, cpm.ada2012_box31a32_TLoc_Fee, cpm.ada2012_box4_Pri_Code, cpm.ada2012_box4_sec_Code, cpm.ada2012_box4_ter_Code, cpm.ada2012_box34_Diag_Qualifier, "
      ' The two library columns close the list and match the last two gacColumns slots: slot 207
      ' (Hid, l.delete_ind) and slot 208 (Library Id, l.library_id).
      .Columns = .Columns & "l.delete_ind, l.library_id "
      ' Ties each claim print row to its library record. Without this condition every claim print
      ' row would pair with every library.
      .Where = "WHERE cpm.claim_print_lib_id = l.library_id "
      ' Limits libraries to type CP. Because the practice link rows must match l.library_type two
      ' conditions later, those links are restricted to CP as well.
      .Where = .Where & "AND l.library_type = 'CP' "
      ' Single quotes in the practice ID are doubled before it is embedded in the literal, so an
      ' ID such as AB'C becomes 'AB''C' and cannot close the string early. The ID is read from
      ' gcMisc when this routine runs, so a different practice needs another call.
      .Where = .Where & "AND pl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
      ' Together with the next condition, practice_libraries is matched to the library on both
      ' type and id. A library is listed only if the current practice has a link row for it, and a
      ' duplicated link row would list that library twice.
      .Where = .Where & "AND pl.library_type = l.library_type "
      .Where = .Where & "AND pl.library_id = l.library_id "
      ' Sorts by library description, the same column gacColumns slot 0 marks with SortOrder 1.
      .OrderBy = "ORDER BY l.description "
      ' Each key matches the gacColumns slot of the column it belongs to. Key 3 pairs with slot 3,
      ' Box4 Ins Name (Pri). Key 36 pairs with slot 36, Box24d Modifiers, even though that column
      ' sits at a different place in the SELECT list. Inserting a column into gacColumns shifts
      ' every later slot, so these numeric keys would then point at the wrong columns.
      .CodeListFile(3) = "ct_sys_box4_1"
      .CodeListFile(4) = "ct_sys_box4_2"
      .CodeListFile(5) = "ct_sys_box4_3"
      ' Keys 6 to 11 cover the Box9c and Box9d columns in primary, secondary, tertiary order, the
      ' same order the column section uses.
      .CodeListFile(6) = "ct_sys_box9c_1"
      .CodeListFile(7) = "ct_sys_box9c_2"
      .CodeListFile(8) = "ct_sys_box9c_3"
      .CodeListFile(9) = "ct_sys_box9d_1"
      .CodeListFile(10) = "ct_sys_box9d_2"
      .CodeListFile(11) = "ct_sys_box9d_3"
      ' Key 12 is skipped because slot 12 is the Box10a indicator. No column formatted as
      ' CRPTFC_IND gets a key anywhere in this list, and slots 0 to 2 have none either.
      .CodeListFile(13) = "ct_sys_box11_1"
      .CodeListFile(14) = "ct_sys_box11_2"
      .CodeListFile(15) = "ct_sys_box11_3"
      ' Key 16 is the Box11a date-of-birth format. Slot 17, the Box11a sex indicator, has no key,
      ' so the list resumes at 18.
      .CodeListFile(16) = "ct_sys_box11a"
      .CodeListFile(18) = "ct_sys_box11b_1"
      .CodeListFile(19) = "ct_sys_box11b_2"
      .CodeListFile(20) = "ct_sys_box11b_3"
      .CodeListFile(21) = "ct_sys_box11c_1"
      .CodeListFile(22) = "ct_sys_box11c_2"
      .CodeListFile(23) = "ct_sys_box11c_3"
      .CodeListFile(24) = "ct_sys_box11d_1"
      .CodeListFile(25) = "ct_sys_box11d_2"
      .CodeListFile(26) = "ct_sys_box11d_3"
      ' Keys 27 to 34 run without gaps across the Box15 through Box24a columns.
      .CodeListFile(27) = "ct_sys_box15"
      .CodeListFile(28) = "ct_sys_box17"
      .CodeListFile(29) = "ct_sys_box17a"
      .CodeListFile(30) = "ct_sys_box21"
      .CodeListFile(31) = "ct_sys_box22CD"
      .CodeListFile(32) = "ct_sys_box22REF"
      .CodeListFile(33) = "ct_sys_box24"
      .CodeListFile(34) = "ct_sys_box24a"
      ' Key 35 is absent because slot 35 is the two-digit-year indicator. Key 36 belongs to Box24d
      ' Modifiers.
      .CodeListFile(36) = "ct_sys_cms1500_box24d_code"
      .CodeListFile(37) = "ct_sys_box24e"
      ' Keys 38 and 40 are skipped for the Box24g days/units and Box24k group-mode indicators,
      ' leaving 39 for Box24i and 41 for Box24k Reserved.
      .CodeListFile(39) = "ct_sys_box24i"
      .CodeListFile(41) = "ct_sys_box24k"
      ' Keys 42 and 43 pair with the Box25 tax ID and tax ID type columns.
      .CodeListFile(42) = "ct_sys_box25"
      .CodeListFile(43) = "ct_sys_box25b"
      ' Keys 44 to 46 are the Box29 primary, secondary and tertiary values. Key 47 is skipped
      ' because slot 47 is the Box29 include-adjustment indicator.
      .CodeListFile(44) = "ct_sys_cms1500_box29_1"
      .CodeListFile(45) = "ct_sys_cms1500_box29_2"
      .CodeListFile(46) = "ct_sys_cms1500_box29_3"
      .CodeListFile(48) = "ct_sys_cms1500_box29_zero_value"
      .CodeListFile(49) = "ct_sys_cms1500_box29_format"
      .CodeListFile(50) = "ct_sys_cms1500_box30_1"
      .CodeListFile(51) = "ct_sys_cms1500_box30_2"
      .CodeListFile(52) = "ct_sys_cms1500_box30_3"
      .CodeListFile(53) = "ct_sys_cms1500_box30_zero_value"
      .CodeListFile(54) = "ct_sys_cms1500_box30_format"
      .CodeListFile(55) = "ct_sys_cms1500_boxes29_30_totals"
      .CodeListFile(56) = "ct_sys_box31"
      ' Key 57 pairs with slot 57, labelled Box32 Pri Info, whose filter column is
      ' cpm.cob1_recent_paid_date_cd. Key 58 is skipped for the Box32 uppercase indicator.
      .CodeListFile(57) = "ct_sys_recent_paid_box32"
      .CodeListFile(59) = "ct_sys_box32L1"
      .CodeListFile(60) = "ct_sys_box32L2"
      .CodeListFile(61) = "ct_sys_box32L3"
      .CodeListFile(62) = "ct_sys_box32L4"
      .CodeListFile(63) = "ct_sys_box33L1"
      .CodeListFile(64) = "ct_sys_box33L2"
      .CodeListFile(65) = "ct_sys_box33L3"
      .CodeListFile(66) = "ct_sys_box33L5"
      ' Keys 67 and 69 are left out because those slots are the PIN and GRP group-mode indicators.
      ' Keys 68 and 70 carry the lists for the PIN and GRP values themselves.
      .CodeListFile(68) = "ct_sys_box33PIN"
      .CodeListFile(70) = "ct_sys_box33GRP"
      .CodeListFile(71) = "ct_sys_fl59_code_set"
      .CodeListFile(72) = "ct_sys_fl59_self"
      ' Keys 73 and 83 share ct_sys_FL82. Slot 73 is the Field 82 Attending Phys code and slot 83
      ' is its fifth populate column. The other match and populate slots, 74 to 82, and the
      ' no-match slot 84 have no key.
      .CodeListFile(73) = "ct_sys_FL82"
      .CodeListFile(83) = "ct_sys_FL82"
      .CodeListFile(85) = "ct_sys_box84"
      .CodeListFile(86) = "ct_sys_FL85"
      .CodeListFile(87) = "ct_sys_box49POT"
      .CodeListFile(88) = "ct_sys_ada_box53"
      .CodeListFile(89) = "ct_sys_ada_box55"
      ' Slots 90 and 91, the ADA Box59 and Boxes 63-66 uppercase indicators, have no key, so the
      ' list resumes at 92.
      .CodeListFile(92) = "ct_sys_ada1999_boxes63_66"
      .CodeListFile(93) = "ct_sys_ada_box62"
      .CodeListFile(94) = "ct_sys_ada_box44"
      .CodeListFile(95) = "ct_sys_ada_box59"
      .CodeListFile(96) = "ct_sys_cms1500_box23_authnum "
      .CodeListFile(97) = "ct_sys_cms1500_payername "
      .CodeListFile(98) = "ct_sys_ub92_box50_payername "
      .CodeListFile(100) = "ct_sys_box31_line2"
      .CodeListFile(101) = "ct_sys_box31_line3"
      .CodeListFile(102) = "ct_sys_box10d_c"
      .CodeListFile(103) = "ct_sys_box10d_1"
      .CodeListFile(104) = "ct_sys_box10d_2"
      .CodeListFile(105) = "ct_sys_box10d_3"
      ' After key 106 (Box 19 Local Use) the keys jump to 111. Slots 107 to 110, the Box19
      ' two-line, COB2 and COB3 EOB, and claim-number columns, have no lists.
      .CodeListFile(106) = "ct_sys_cms1500_box19"
      .CodeListFile(111) = "ct_sys_ada_box47"
      .CodeListFile(112) = "ct_sys_ada_box61"
      .CodeListFile(113) = "ct_sys_ada_box62_1"
      .CodeListFile(114) = "ct_sys_ub92_box55_2"
      .CodeListFile(115) = "ct_sys_ub92_box55_3"
      .CodeListFile(116) = "ct_sys_cms1500_box24h"
      ' Keys 117 to 125 cover the Box9, Box9a and Box9b columns, each in primary, secondary,
      ' tertiary order.
      .CodeListFile(117) = "ct_sys_box9_1"
      .CodeListFile(118) = "ct_sys_box9_2"
      .CodeListFile(119) = "ct_sys_box9_3"
      .CodeListFile(120) = "ct_sys_box9a_1"
      .CodeListFile(121) = "ct_sys_box9a_2"
      .CodeListFile(122) = "ct_sys_box9a_3"
      .CodeListFile(123) = "ct_sys_box9b_1"
      .CodeListFile(124) = "ct_sys_box9b_2"
      .CodeListFile(125) = "ct_sys_box9b_3"
      .CodeListFile(126) = "ct_sys_box11a_2"
      ' Keys 127 to 134 cover the general Box1 program and Box1a ID columns, each followed by its
      ' primary, secondary and tertiary variants.
      .CodeListFile(127) = "ct_sys_box1"
      .CodeListFile(128) = "ct_sys_box1_1"
      .CodeListFile(129) = "ct_sys_box1_2"
      .CodeListFile(130) = "ct_sys_box1_3"
      .CodeListFile(131) = "ct_sys_box1a"
      .CodeListFile(132) = "ct_sys_box1a_1"
      .CodeListFile(133) = "ct_sys_box1a_2"
      .CodeListFile(134) = "ct_sys_box1a_3"
      ' Keys 136, 138 and 140 all reuse ct_sys_box24k, the same list as key 41, for the per-payer
      ' Box24k Reserved slots. The group-mode indicators at 135, 137 and 139 have no key.
      .CodeListFile(136) = "ct_sys_box24k"
      .CodeListFile(138) = "ct_sys_box24k"
      .CodeListFile(140) = "ct_sys_box24k"
      .CodeListFile(141) = "ct_sys_ub92_fl31"
      .CodeListFile(142) = "ct_sys_ub92_fl83"
      .CodeListFile(143) = "ct_sys_ub92_fl46_align"
      .CodeListFile(144) = "ct_sys_ub92_fl47_align"
      .CodeListFile(145) = "ct_sys_ub92_fl48_align"
      .CodeListFile(146) = "ct_sys_ub92_fl23_medrecno"
      ' Slots 147 to 151 are all indicators and have no key. Key 152 is the Box30 refund code.
      ' Slots 154 (uppercase ID indicator) and 157 (page numbers indicator) are skipped in the
      ' same way.
      .CodeListFile(152) = "ct_sys_cms1500_box30_adj_0"
      .CodeListFile(153) = "ct_sys_box11a_sex_2"
      .CodeListFile(155) = "ct_sys_box24g"
      .CodeListFile(156) = "ct_sys_cms1500_box27"
      .CodeListFile(158) = "ct_sys_box17b"
      .CodeListFile(159) = "ct_sys_cms1500_box24h_top"
      .CodeListFile(160) = "ct_sys_cms1500_box24h_bottom"
      .CodeListFile(161) = "ct_sys_ub92_fl51"
      .CodeListFile(162) = "ct_sys_ub04_fl57"
      .CodeListFile(163) = "ct_sys_ub04_loc1"
      .CodeListFile(164) = "ct_sys_ub04_loc2"
      .CodeListFile(165) = "ct_sys_ub04_fl64"
      ' Key 166 is skipped for the ADA admin-use indicator, and key 173 for the Box26 tooth system
      ' column, which is also formatted as an indicator.
      .CodeListFile(167) = "ct_sys_ada02_box4"
      .CodeListFile(168) = "ct_sys_ada02_box4_2"
      .CodeListFile(169) = "ct_sys_ada02_box8"
      .CodeListFile(170) = "ct_sys_ada02_box15"
      .CodeListFile(171) = "ct_sys_ada02_box23"
      .CodeListFile(172) = "ct_sys_ada02_box25"
      .CodeListFile(174) = "ct_sys_ada02_box27"
      .CodeListFile(175) = "ct_sys_ada02_box28"
      .CodeListFile(176) = "ct_sys_ada02_box49"
      .CodeListFile(177) = "ct_sys_ada02_box50"
      .CodeListFile(178) = "ct_sys_ada02_box51"
      .CodeListFile(179) = "ct_sys_ada02_box54"
      .CodeListFile(180) = "ct_sys_ada02_box56a"
      .CodeListFile(181) = "ct_sys_ada02_box57"
      .CodeListFile(182) = "ct_sys_ada02_box58"
      .CodeListFile(183) = "ct_sys_ada_box35"
      .CodeListFile(184) = "ct_sys_ada02_box52a"
      ' Key 185, the UB04 FL55 adjustment indicator, is skipped. Keys 186 to 206 map one-to-one
      ' onto the ADA 2012 slots, and slots 207 and 208 get no key.
      .CodeListFile(186) = "ct_sys_ada2012_Box2"
      .CodeListFile(187) = "ct_sys_ada2012_Box20"
      .CodeListFile(188) = "ct_sys_ada2012_Box29a"
      .CodeListFile(189) = "ct_sys_ada2012_Box29b"
      .CodeListFile(190) = "ct_sys_ada2012_Box31a_PTZeroAmt"
      .CodeListFile(191) = "ct_sys_ada2012_Box31a_STZeroAmt"
      .CodeListFile(192) = "ct_sys_ada2012_Box31a_TTZeroAmt"
      .CodeListFile(193) = "ct_sys_ada2012_Box31a_p"
      .CodeListFile(194) = "ct_sys_ada2012_Box31a_s"
      .CodeListFile(195) = "ct_sys_ada2012_Box31a_t"
      .CodeListFile(196) = "ct_sys_ada2012_Box32_PTZeroAmtFee"
      .CodeListFile(197) = "ct_sys_ada2012_Box32_STZeroAmtFee"
      .CodeListFile(198) = "ct_sys_ada2012_Box32_TTZeroAmtFee"
      .CodeListFile(199) = "ct_sys_ada2012_Box32_P"
      .CodeListFile(200) = "ct_sys_ada2012_Box32_S"
      .CodeListFile(201) = "ct_sys_ada2012_Box32_t"
      .CodeListFile(202) = "ct_sys_ada2012_Box31a32_Loc"
      .CodeListFile(203) = "ct_sys_ada2012_Box4_P"
      .CodeListFile(204) = "ct_sys_ada2012_Box4_s"
      .CodeListFile(205) = "ct_sys_ada2012_Box4_t"
      .CodeListFile(206) = "ct_sys_ada2012_Box34"
    End With

    ' COLUMN SECTION
    gacColumns = Nothing
    ' A bound of 208 gives slots 0 to 208, exactly one per block below. Adding a column without
    ' raising this bound makes the last block index past the end, and that error lands in
    ' ErrorHandler.
    ReDim gacColumns(208)
    ' Unlike the temp table and filter loops, this loop starts at 0, so every slot holds an object
    ' before any block sets its properties.
    For iIndex = 0 To UBound(gacColumns)
      gacColumns(iIndex) = New MITAREXReportColumns
      ' Every column starts with number filtering. Only slot 0 (single string) and slot 34 (number
      ' of dates) override it, so a new column keeps number filtering unless its block sets
      ' FilterType.
      gacColumns(iIndex).FilterType = NGEnums.CRptFilterType.CRPTFT_NUMBER
    Next iIndex

    ' Slot 0 is the library description. It is the only column given a SortOrder and the only one
    ' with SkipLine set.
    iCount = 0
    With gacColumns(iCount)
      .ColumnName = "Library Name"
      .ColumnWidth = 106
      .FilterColumn = "l.description"
      .SortOrder = 1
      .SkipLine = True
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_LIBRARYNAME
      ' Overrides the number default, so the library name is filtered as a single string.
      .FilterType = NGEnums.CRptFilterType.CRPTFT_SINGLESTRING
    End With

    ' Each later block first advances iCount, so block order alone decides slot numbers. Moving or
    ' inserting a block renumbers it and every block after it.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Extend Proc Code Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.all_extend_proc_code_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_EXTPROCCODEIND
    End With

    ' Slot 2 closes the run of three columns (slots 0 to 2) that have no CodeListFile key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "No Printing Addr on HCFA"
      .ColumnWidth = 120
      .FilterColumn = "cpm.not_print_addr_hcfa_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_NOPRINTADDRHCFAIND
    End With

    ' Slots 3 to 5 hold the Box4 primary, secondary and tertiary columns, matching CodeListFile
    ' keys 3 to 5. Their aliases use the NOPRINTADDRHCFAIND names as they stand.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box4 Ins Name (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insname_box4_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_NOPRINTADDRHCFAINDPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box4 Ins Name (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insname_box4_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_NOPRINTADDRHCFAINDSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box4 Ins Name (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insname_box4_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_NOPRINTADDRHCFAINDTER
    End With

    ' Slots 6 to 8 are the Box9c columns, and slots 9 to 11 follow with Box9d, in the same order
    ' as keys 6 to 11.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9c Oth Emp Name (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherempname_box9c_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHEMPNAMEPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9c Oth Emp Name (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherempname_box9c_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHEMPNAMESEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9c Oth Emp Name (Ter)"
      .ColumnWidth = 27
      .FilterColumn = "cpm.otherempname_box9c_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHEMPNAMETER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9d Oth Ins Plan (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsplan_box9d_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSPLANPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9d Oth Ins Plan (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsplan_box9d_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSPLANSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box9d Oth Ins Plan (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsplan_box9d_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSPLANTER
    End With

    ' Slot 12, an indicator column at width 120, is the first gap in the CodeListFile keys.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box10a WkrsCmp b&c blank"
      .ColumnWidth = 120
      .FilterColumn = "cpm.patworkerscomp_box10a_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_PATWORKERSCOMPIND
    End With

    ' Slots 13 to 15 are the Box11 policy group trio, paired with keys 13 to 15.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11 Policy Grp (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.inspolgrp_box11_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPOLGRPPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11 Policy Grp (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.inspolgrp_box11_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPOLGRPSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11 Policy Grp (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.inspolgrp_box11_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPOLGRPTER
    End With

    ' Slot 16 has key 16. Slot 17, the next block, is an indicator and has none.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11a DOB Format"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insureddob_box11a_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSUREDDOBFMT
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11a Print Sex"
      .ColumnWidth = 120
      .FilterColumn = "cpm.insuredsex_box11a_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSUREDSEX
    End With

    ' Slots 18 to 26 hold the Box11b, Box11c and Box11d trios, each primary, secondary, tertiary,
    ' matching keys 18 to 26.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11b Empl Name (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.empname_box11b_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_EMPNAMEPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11b Empl Name (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.empname_box11b_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_EMPNAMESEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11b Empl Name (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.empname_box11b_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_EMPNAMETER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11c Ins Plan (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insplan_box11c_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPLANPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11c Ins Plan (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insplan_box11c_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPLANSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11c Ins Plan (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insplan_box11c_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPLANTER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11d Another Plan (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.anotherplan_box11d_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ANOTHERPLANPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11d Another Plan (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.anotherplan_box11d_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ANOTHERPLANSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box11d Another Plan (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.anotherplan_box11d_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ANOTHERPLANTER
    End With

    ' Slots 27 to 33 run from Box15 to the Box24 narrative, each with a matching key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box15 Same/Similar Illness Dt"
      .ColumnWidth = 106
      .FilterColumn = "cpm.sameillness_box15_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_SAMESIMILARILLNESS
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box17 Referring Phys"
      .ColumnWidth = 106
      .FilterColumn = "cpm.referphys_box17_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_REFERRINGPHYS
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box17a Referring Phys Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.referphys_box17a_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_REFERRINGPHYSCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box21 DiagCode"
      .ColumnWidth = 106
      .FilterColumn = "cpm.diagcode_box21_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX21DIAGCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box22 MCD Resub Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.mcdresub_box22_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_MCDRESUBCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box22 Original Ref No"
      .ColumnWidth = 106
      .FilterColumn = "cpm.mcdorgref_box22_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_MCDORGREFCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24 SvcItm or Narr"
      .ColumnWidth = 106
      .FilterColumn = "cpm.desc_narr_box24_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B24ARDES
    End With

    ' Slot 34, the Box24a dates-of-service column.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24a Dates of Svc"
      .ColumnWidth = 106
      .FilterColumn = "cpm.dtl_datesvc_box24a_code"
      ' Besides slot 0, this is the only FilterType override: this column is filtered as a number
      ' of dates instead of a plain number.
      .FilterType = NGEnums.CRptFilterType.CRPTFT_NUMBEROFDATES
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_DETDATESVCCODE
    End With

    ' Slot 35, an indicator with no key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24a 2DigFileYr"
      .ColumnWidth = 120
      .FilterColumn = "cpm.dtl_2digyr_box24a_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_DTLDATESVC2DIGYR
    End With

    ' Slot 36 is Box24d, placed between Box24a and Box24e here even though the SELECT lists
    ' cms1500_box24d_code much later. CodeListFile key 36 follows this slot, not the SELECT
    ' position.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24d Modifiers"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box24d_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B24DMODIFIER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24e DiagCode"
      .ColumnWidth = 106
      .FilterColumn = "cpm.dtl_diagcode_box24e_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24EDIAGCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24g DaysUnits"
      .ColumnWidth = 120
      .FilterColumn = "cpm.dtl_daysunits_box24g_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24GDAYS
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24i EMG Indicator"
      .ColumnWidth = 106
      .FilterColumn = "cpm.dtl_emg_box24i_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24IEMG
    End With

    ' Slot 40 is the Box24k group-mode indicator and slot 41 the reserved code that key 41 covers.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24k Group Mode"
      .ColumnWidth = 120
      .FilterColumn = "cpm.reserved_box24k_grp_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KGRPMODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box24k Reserved"
      .ColumnWidth = 106
      .FilterColumn = "cpm.reserved_box24k_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KRESERVED
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box25 TaxID"
      .ColumnWidth = 106
      .FilterColumn = "cpm.fedtaxid_box25_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX25TAXID
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box25 TaxID Type"
      .ColumnWidth = 106
      .FilterColumn = "cpm.fedtaxidtype_box25_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX25TAXIDTYP
    End With

    ' Slots 44 to 46 are the Box29 primary, secondary and tertiary values, paired with keys 44 to
    ' 46.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Pri Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box29_pri_amt_pd_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29PRIVALUE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Sec Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box29_sec_amt_pd_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29SECVALUE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Ter Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box29_ter_amt_pd_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29TERVALUE
    End With

    ' Slot 47 is one of only two right-aligned columns; the other is the Hid column at slot 207.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Inc Adj Ind"
      .ColumnWidth = 24
      .ColumnAlign = NGEnums.CRptJustification.CRPTCJ_RIGHT
      .FilterColumn = "cpm.cms1500_box29_include_adj_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29INCADJIND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Zero Value Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box29_zero_value_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29ZEROVALUECODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29 Format Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box29_format_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29FORMATCODE
    End With

    ' Slots 50 to 54 hold the Box30 values, zero-value code and format code, with keys 50 to 54.
    ' Slot 55 is the Box29/30 total location.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box30 Pri Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box30_pri_bal_due_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX30PRIVALUE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box30 Sec Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box30_sec_bal_due_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX30SECVALUE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box30 Ter Value"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box30_ter_bal_due_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX30TERVALUE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box30 Zero Value Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box30_zero_value_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX30ZEROVALUECODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box30 Format Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box30_format_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX30FORMATCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box29/30 Total Loc"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_boxes29_30_totals_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX29_30TOTALLOC
    End With

    ' Slots 56 and 57 are the only columns with width 93.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box31 Sig"
      .ColumnWidth = 93
      .FilterColumn = "cpm.sig_box31_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX31SIG
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Pri Info"
      .ColumnWidth = 93
      .FilterColumn = "cpm.cob1_recent_paid_date_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32PRIINFO
    End With

    ' Slot 58, a 24-wide indicator, is followed by the four Box32 lines at slots 59 to 62.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Ucase Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.box32_ucase_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32UCASEIND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Line1"
      .ColumnWidth = 106
      .FilterColumn = "cpm.box32L1_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32LINE1
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Line2"
      .ColumnWidth = 106
      .FilterColumn = "cpm.box32L2_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32LINE2
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Line3"
      .ColumnWidth = 106
      .FilterColumn = "cpm.box32L3_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32LINE3
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box32 Line4"
      .ColumnWidth = 106
      .FilterColumn = "cpm.box32L4_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX32LINE4
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 Line1"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33L1_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33LINE1
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 Line2"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33L2_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33LINE2
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 Line3"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33L3_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33LINE3
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 Line5"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33L5_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33LINE5
    End With

    ' Group-mode indicators at slots 67 and 69 alternate with their value columns at 68 and 70.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 PIN Group Mode"
      .ColumnWidth = 120
      .FilterColumn = "cpm.docname_box33PIN_grp_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33PINGRPMODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 PIN"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33PIN_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33PIN
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 GRP Group Mode"
      .ColumnWidth = 120
      .FilterColumn = "cpm.docname_box33GRP_grp_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33GRPGRPMODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box33 GRP"
      .ColumnWidth = 106
      .FilterColumn = "cpm.docname_box33GRP_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX33GRP
    End With

    ' Slots 71 and 72 are the Field 59 code set and self code, with keys 71 and 72.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 59 Pat Rel Code Set"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl59_code_set_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_FL59CODESET
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 59 Pat Rel Self Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl59_self_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_FL59SELFCODE
    End With

    ' Slot 73 is the base Field 82 code. Its match and populate pairs follow.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_FL82ATTPHYS
    End With

    ' Slots 74 to 83 alternate match and populate for pairs 1 to 5. Match n sits at 72 + 2n and
    ' populate n at 73 + 2n, so pair 3 uses slots 78 and 79.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (match 1)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_m1"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_M1
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (populate 1)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_p1"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_P1
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (match 2)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_m2"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_M2
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (populate 2)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_p2"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_P2
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (match 3)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_m3"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_M3
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (populate 3)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_p3"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_P3
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (match 4)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_m4"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_M4
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (populate 4)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_p4"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_P4
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (match 5)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_m5"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_M5
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (populate 5)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_p5"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_P5
    End With

    ' Slot 84, the no-match column, ends the Field 82 group; slots 85 and 86 hold Fields 84 and
    ' 85.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 82 Attending Phys (no match)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.attphysid_loc82_nomatch"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ATTPHYSID_LOC82_NOMATCH
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 84 Payer Addr"
      .ColumnWidth = 106
      .FilterColumn = "cpm.remarks_loc84_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_REMARKSLOC84
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 85 Provider Rep"
      .ColumnWidth = 106
      .FilterColumn = "cpm.provrep_loc85_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_PROVREPLOC85
    End With

    ' Slots 87 to 89 are the first ADA columns, with keys 87 to 89.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Bx49 Pl Of Trtmnt"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box49_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX49_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box53 Rad/Mod"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box53_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX53_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA Replacement for Prosthesis"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box55_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADABOX55CODE
    End With

    ' Slot 90 is an indicator at width 106, unlike most indicators, which use 24 or 120.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box59 Description"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box59_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX59_IND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Boxes63-66 UCase Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ada1999_boxes63_66_ucase_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOXES63_66_UCASE_IND
    End With

    ' Slot 92 starts a run of keyed ADA columns through slot 95.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA Box 56 Address"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada1999_boxes63_66_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOXES63_66_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA Box 55 License Number"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box62_licenseNum_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADABOX62_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box 44 Provider ID "
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box44_providerID_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX44_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box 59 Surface Column "
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box59_surface_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX59_SURFACE
    End With


    ' Slots 96 to 98 cover the authorization number and the two payer-name columns, with keys 96
    ' to 98.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS 1500 Box 23 Authorization Number "
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box23_authnum_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500BOX23_AUTHNUM
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS 1500 Payer Name "
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_payername_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500PAYERNAME
    End With

    ''Claim Print Lib - UB92 Box 50 Payer Name (FL50-53) (aka Box 12)
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB 92 Box 50 Payer Name "
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_box50_payername_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92BOX50PAYERNAME
    End With

    ''Claim Print Lib - UB92 Line 23 Blank Lines Ind (FL42) (aka Box 12)
    iCount = iCount + 1
    ' Slot 99, an indicator without a key.
    With gacColumns(iCount)
      .ColumnName = "Field 42 Line23 Ind "
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_fl42_ln23_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_FL42LN23IND
    End With

    ''Claim Print Lib - Box 31 Line 2 (aka Box 13)
    iCount = iCount + 1
    ' Slots 100 to 106 are the only columns with width 73.
    With gacColumns(iCount)
      .ColumnName = "Box 31 Line 2"
      .ColumnWidth = 73
      .FilterColumn = "cpm.sig_box31_code_2"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B31LINE2
    End With

    ''Claim Print Lib - Box 31 Line 3 (aka Box 13)
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 31 Line 3"
      .ColumnWidth = 73
      .FilterColumn = "cpm.sig_box31_code_3"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B31LINE3
    End With

    ' Claim Print Lib - Box 10d Common
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 10d Common"
      .ColumnWidth = 73
      .FilterColumn = "cpm.cms1500_box10d_com_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B10DCOM
    End With

    'Claim Print Lib - Box 10d Line 1
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 10d Primary"
      .ColumnWidth = 73
      .FilterColumn = "cpm.cms1500_box10d_prim_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B10DPRIM
    End With

    'Claim Print Lib - Box 10d Line 2
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 10d Secondary"
      .ColumnWidth = 73
      .FilterColumn = "cpm.cms1500_box10d_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B10DSEC
    End With

    'Claim Print Lib - Box 10d Line 3
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 10d Tertiary"
      .ColumnWidth = 73
      .FilterColumn = "cpm.cms1500_box10d_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B10DTER
    End With

    ' Claim Print Lib - Box 19 Local Use
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Box 19 Local Use"
      .ColumnWidth = 73
      .FilterColumn = "cpm.local_box19_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_B19LOCAL
    End With

    ' Claim Print Lib - Box 19 Print in two lines if 132 chars exceeded
    iCount = iCount + 1
    ' Slots 107 to 110 form the run between keys 106 and 111 that has no code lists.
    With gacColumns(iCount)
      .ColumnName = "cms 1500 Box 19 Use Two Lines"
      .ColumnWidth = 24
      .FilterColumn = "cpm.cms1500_box19_UseTwoLines_ind"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX19_USE_TWO_LINES
    End With

    '     Claim Print Lib - Print OIC & EOB for COB # 2
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Print ICS EOB COB2"
      .ColumnWidth = 24
      .FilterColumn = "cpm.print_sec_eob_ind"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_PRINTSECEOBIND
    End With

    '    Claim Print Lib - Print OIC & EOB for COB # 3
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Print ICS EOB COB3"
      .ColumnWidth = 24
      .FilterColumn = "cpm.print_ter_eob_ind"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_PRINTTEREOBIND
    End With

    '    Claim Print Lib - All claim nbrs without suffix
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Claim Nbr Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.all_claim_id_nbr_ind"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ALLCLAIMIDNBRIND
    End With
    '' Claim Print Lib - Box 47 Licence Number
    iCount = iCount + 1
    ' Slots 111 to 113 hold the ADA Box47, Box61 and Box62 signed columns, with keys 111 to 113.
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box 47 Licence Number "
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box47_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX47_CODE
    End With

    '' Claim Print Lib - Box 61 Remarks for unusual services
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA 1999 Box 61 Rem for unusual svc "
      .ColumnWidth = 106
      .FilterColumn = "cpm.ada_box61_remarks_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX61_CODE
    End With

    '' Claim Print Lib - Box 62 Certificate Statement
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA Box 53 Certification"
      .ColumnWidth = 106
      .FilterColumn = " cpm.ada_box62_signed_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA1999BOX62_CODE
    End With
    ' UB04 Occurrence Fl Date
    iCount = iCount + 1
    ' Slots 114 and 115 are the secondary and tertiary FL55 columns, with keys 114 and 115.
    With gacColumns(iCount)
      .ColumnName = "FL55 Sec"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_box55_code_2"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92BOX55_2_CODE
    End With

    ' UB04 and CMS1500 2009 changes
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "FL55 Ter"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_box55_code_3"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92BOX55_3_CODE
    End With

    ' CMS1500 Box 24h EPSDT
    iCount = iCount + 1
    ' Slot 116, the Box24h EPSDT column, with key 116.
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24h EPSDT"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box24h_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500BOX24H_CODE
    End With

    ' Other Insured Name
    iCount = iCount + 1
    ' Slots 117 to 125 hold Box9, 9a and 9b, each as primary, secondary and tertiary.
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9 Other Ins Name (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsname_box9_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSNAMEPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9 Other Ins Name (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsname_box9_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSNAMESEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9 Other Ins Name (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsname_box9_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSNAMETER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9a Other Ins Grp Nbr (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsgroup_box9a_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSGRPNBRPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9a Other Ins Grp Nbr (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsgroup_box9a_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSGRPNBRSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9a Other Ins Grp Nbr (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsgroup_box9a_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSGRPNBRTER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9b Other Ins DOB (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsdob_box9b_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSDOBPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9b Other Ins DOB (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsdob_box9b_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSDOBSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box9b Other Ins DOB (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.otherinsdob_box9b_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_OTHERINSDOBTER
    End With

    ' Slot 126 is the secondary Box11a date-of-birth column, with key 126.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box11a Ins DOB (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insureddob_box11a_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500INSUREDDATEOFBIRTHSEC
    End With

    ' Slots 127 to 134 give Box1 and Box1a a general column followed by primary, secondary and
    ' tertiary variants.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1 Ins Program"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insprog_box1_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPROGRAM
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1 Ins Program (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insprog_box1_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPROGRAMPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1 Ins Program (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insprog_box1_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPROGRAMSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1 Ins Program (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insprog_box1_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSPROGRAMTER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1a Ins Id Nbr"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insid_box1a_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSIDNBR
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1a Ins Id Nbr (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insid_box1a_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSIDNBRPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1a Ins Id Nbr (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insid_box1a_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSIDNBRSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1a Ins Id Nbr (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.insid_box1a_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_INSIDNBRTER
    End With

    ' Slots 135 to 140 alternate a group-mode indicator at 135, 137 and 139 with a reserved code
    ' at 136, 138 and 140. Only the code slots have keys.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Group Mode Ind (Pri)"
      .ColumnWidth = 24
      .FilterColumn = "cpm.reserved_box24k_pri_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KGRPMODEPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Reserved (Pri)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.reserved_box24k_pri_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KRESERVEDPRI
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Group Mode Ind (Sec)"
      .ColumnWidth = 24
      .FilterColumn = "cpm.reserved_box24k_sec_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KGRPMODESEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Reserved (Sec)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.reserved_box24k_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KRESERVEDSEC
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Group Mode Ind (Ter)"
      .ColumnWidth = 24
      .FilterColumn = "cpm.reserved_box24k_ter_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KGRPMODETER
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24k Reserved (Ter)"
      .ColumnWidth = 106
      .FilterColumn = "cpm.reserved_box24k_ter_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24KRESERVEDTER
    End With

    ' Slot 141, the Field 31 delay code, is followed by the UB92 columns at slots 142 to 146, all
    ' keyed.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Field 31 Delay Reason Code"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl31_delay_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_FL31_DELAY_CD
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL83 Other Phys ID"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl83_otherphysid_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_OTHERPHYSID
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL46 Adjust"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl46_align_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_ADJUSTLINE46
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL47 Adjust"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl47_align_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_ADJUSTLINE47
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL48 Adjust"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl48_align_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_ADJUSTLINE48
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL23 Medical Record No"
      .ColumnWidth = 106
      .FilterColumn = "cpm.ub92_fl23_medrecno_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_FL23_MEDRECNO
    End With

    ' Slots 147 to 151 are five consecutive indicators, none with a key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 Boxes 50-66 Blank If MC Prim Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_medicare_prim_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92BOXES50_66BLANKIND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS Box 24f Suppress Comma Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.cms1500_box24f_supcomma_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX24F_SUP_COMMA_IND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 FL47 Suppress Comma Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_box47_supcomma_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_BOX47_SUP_COMMA_IND
    End With

    ' Admit Diag Ind
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 Admit Diag Ind"
      .ColumnWidth = 24
      .FilterColumn = "cpm.ub92_populate_fl76_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UBPOPULATE_FL76_IND
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box29 Refund Adjustment"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_box29_inc_refund_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX29_REFUND_ADJUSTMENT
    End With

    ' Slot 152 is the Box30 refund code and slot 153 the secondary Box11a gender column, both
    ' keyed.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box30 Refund Code"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_box30_inc_refunds_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500BOX30INCREFUNDSCODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box11a Disp Gender"
      .ColumnWidth = 120
      .FilterColumn = "cpm.insuredsex_box11a_sec_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX11a_DIS_SEX
    End With

    ' Slot 154, an indicator without a key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box1a Ucase ID Nbr"
      .ColumnWidth = 120
      .FilterColumn = "cpm.insured_id_box1a_ucase_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX1a_UCASE_ID_NBR
    End With

    ' Slot 155 (Box24g anesthesia days/units) and slot 156 (Box27) have keys; slot 157, the
    ' page-number indicator, does not.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24g Anes Days/Units"
      .ColumnWidth = 106
      .FilterColumn = "cpm.dtl_daysunits_box24g_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_BOX24GANESDAYSUNITS
    End With

    ' Claim print libraries - CMS 1500 Box 27
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box27 Accept Assignment WC"
      .ColumnWidth = 106
      .FilterColumn = "cpm.cms1500_box27_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_BOX27_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Page Nbrs on Claims"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_page_numbers_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500PAGENBRS_IND
    End With

    ' Slots 158 to 160 are Box17b and the two Box24h halves, with keys 158 to 160.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box17b NPI"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_box17b_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500BOX17B_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24h(top)EPSDT"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_24h_epsdt_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_24H_EPSDT_CODE
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "CMS1500 Box24h(btm)Fam Plan"
      .ColumnWidth = 120
      .FilterColumn = "cpm.cms1500_24h_fam_plan_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_CMS1500_24H_FAM_PLAN_CODE
    End With

    ' Slots 161 to 165 are the UB92 and UB04 location codes, with keys 161 to 165.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB92 Loc51 Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub92_loc51_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB92_LOC51_CD
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB04 Loc57 Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub04_loc57_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_LOC57_CD
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB04 Loc1 Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub04_loc1_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_LOC1_CD
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB04 Loc2 Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub04_loc2_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_LOC2_CD
    End With

    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB04 Loc64 Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub04_fl64_resub_code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_LOC64_CD
    End With

    ' Slot 166 is the ADA admin-use indicator and has no key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA Admin Use Ind"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada_admin_use_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA_ADMIN_USE_IND
    End With
    ' Slots 167 to 184 hold the ADA02 and ADA06 columns. All of them have keys except slot 173.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box4 Pri Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box4_oth_cvg_pri_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX4_OTH_CVG_PRI_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box4 Sec Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box4_oth_cvg_sec_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX4_OTH_CVG_SEC_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box8 Other Ins SubID Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box8_oth_ins_subid_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX8_OTH_INS_SUBID_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box15 Sub ID Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box15_sub_id_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX15_SUB_ID_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box23 PatID Act Nbr Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box23_patid_actnbr_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX23_PATID_ACTNBR_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box25 Area Of Oral Cav Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box25_areaoforal_cav_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX25_AREAOFORAL_CAV_CD
    End With
    ' Slot 173 is formatted as an indicator, which is why CodeListFile jumps from key 172 to key
    ' 174.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box26 Tooth System Ind"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box26_tooth_system_cd"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX26_TOOTH_SYSTEM_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box27 Tooth Nbr"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box27_tooth_nbr_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX27_TOOTH_NBR_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box28 Tooth Surf Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box28_tooth_surf_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX28_TOOTH_SURF_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box49 Prov NPI Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box49_providnpi_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX49_PROVIDNPI_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box50 Lic Nbr Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box50_lic_nbr_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX50_LIC_NBR_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box51 SSN TIN Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box51_ssn_tin_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX51_SSN_TIN_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box54 Prov NPI Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box54_provid_npi_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX54_PROVIDNPI_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box56a Prov Spc Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada06_box56a_prov_spc_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX56aPROVSPCCD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box57 Phone Nbr Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box57_phone_nbr_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX57_PHONE_NBR_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA06 Box58 Add Prov ID Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada06_box58_add_prov_id_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX58_ADD_PROV_ID_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box35 Remarks Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box35_remarks_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX35_REMARKS_CD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA02 Box52a Add Prov Id Cd"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada02_box52a_add_prov_id_cd"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA02_BOX52a_ADD_PROV_ID_CD
    End With
    ' Slot 185 is the UB04 FL55 adjustment indicator and the last gap before the ADA 2012 block.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "UB04 FL55 Include Adjustment Ind"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ub04_fl55_adj_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_UB04_FL55_ADJ_IND
    End With
    ' Slots 186 to 189 begin the ADA 2012 columns, each paired with the key of the same number.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box2 Preauthorization No"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box2_preauthorize_no"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX2_PREAUTH_NO
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box20 Patient Name & Address"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box20_PatNameAddress"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX20_PATNAMEADD
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box29a Diagnosis Pointer"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box29a_DiagPtr"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX29a_DIAGPTR
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box29b Quantity"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box29b_Quantity"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX29b_QTY
    End With
    ' Slots 190 to 192 are the Box31a zero-amount settings for primary, secondary and tertiary,
    ' with keys 190 to 192.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Zero Amt Fee (Pri)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_POtherZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31a_PRIZEROAMT
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Zero Amt Fee (Sec)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_SOtherZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31a_SECZEROAMT
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Zero Amt Fee (Ter)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_TOtherZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31a_TERZEROAMT
    End With
    ' Slots 193 to 195 are the Box31a fee codes by payer order, with keys 193 to 195.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Fee (Pri)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_pri_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31aPRIFEE
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Fee (Sec)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_sec_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31aSECFEE
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box31a Other Fee (Ter)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a_ter_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31aTERFEE
    End With
    ' Slots 196 to 198 are the Box32 zero-amount settings and slots 199 to 201 the Box32 fee
    ' codes.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Zero Amt Fee (Pri)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_PTotalZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32_PRIZEROAMT
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Zero Amt Fee (Sec)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_STotalZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32_SECZEROAMT
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Zero Amt Fee (Ter)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_TTotalZeroAmtFee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32_TERZEROAMT
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Fee (Pri)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_Pri_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32PRIFEE
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Fee (Sec)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_sec_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32SECFEE
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Fee (Ter)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box32_ter_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX32TERFEE
    End With
    ' Slot 202 is the combined Box31a/32 location column, with key 202.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box32 Total Loc Fee"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box31a32_TLoc_Fee"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX31_32LOC_FEE
    End With
    ' Slots 203 to 205 are the Box4 codes for primary, secondary and tertiary; slot 206, the Box34
    ' qualifier, closes the keyed range.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box4 Other Dental/Medical (Pri)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box4_Pri_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX4PRI
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box4 Other Dental/Medical (Sec)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box4_Sec_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX4SEC
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box4 Other Dental/Medical (Ter)"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box4_Ter_Code"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX4TER
    End With
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "ADA2012 Box34 Diagnosis Qualifier"
      .ColumnWidth = 120
      .FilterColumn = "cpm.ada2012_box34_Diag_Qualifier"
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_ADA2012BOX34_DIAGQUAL
    End With
    ' Slot 207 exposes l.delete_ind with alias CRPTCA_SKIP. It is the second right-aligned column
    ' and has no key.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Hid"
      .ColumnWidth = 24
      .ColumnAlign = NGEnums.CRptJustification.CRPTCJ_RIGHT
      .FilterColumn = "l.delete_ind"
      .FormatCol = NGEnums.CRptFormatColumns.CRPTFC_IND
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_SKIP
    End With

    ' The last increment reaches 208, the array's upper bound. This is the only column with width
    ' -1 and the only one with DrillColumn set. Its l.library_id is the column the filter field's
    ' temp-table join compares.
    iCount = iCount + 1
    With gacColumns(iCount)
      .ColumnName = "Library Id"
      .ColumnWidth = -1
      .FilterColumn = "l.library_id"
      .DrillColumn = True
      .ColumnAlias = NGEnums.CRptColAlias.CRPTCA_LIBRARYID
    End With

' A normal finish falls through the last End With into this label, so ReRaiseError runs after
' success as well as after ErrorHandler.
ExitHere:
    gcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    ' Logs the error with the module and routine names, then jumps back to ExitHere so both paths
    ' leave through the same exit.
    gcMisc.MMErrorMsg(Err, "modClaimPrintLib", "NGSetupClaimPrintLib")
    GoTo ExitHere
  End Sub

End Module
