' Report codes the claim report setups name and no part declares. Each value is the number the
' report host reads for that property; where it comes from is noted on each member. Members for
' which no source gives the number are left out (see the part's notes).

''' <summary>MITAREXReportColumns.ColumnAlign (modElectRemit5010).</summary>
Public Enum enuColumnTextAlign As Byte
    ' modElectRemit.vb (the same report with literals) sets 0 on these columns; 134 ReportAlignment.mmReportAlignLeft.
    Left = 0
    ' modElectRemit.vb sets 2 on the same amount columns; 134 ReportAlignment.mmReportAlignRight.
    Right = 2
End Enum

''' <summary>MITAREXReportColumns.FilterType (modElectRemit5010).</summary>
Public Enum enuFilterTypes As Byte
    ' modElectRemit.vb sets 6 as the default of every column (134 ReportFilterType.mmReportCharType).
    Notused = 6
    ' modElectRemit.vb sets 2 on service_date and cvg_exp_date (134 ReportFilterType.mmReportDateType).
    DateRange = 2
    ' modElectRemit.vb sets 5 on the amount columns (134 ReportFilterType.mmReportMoneyType).
    ValueRange = 5
End Enum

''' <summary>MITAREXReportColumns.SubTotalType / ReportTotalType (modElectRemit5010).</summary>
Public Enum enuCalcType As Byte
    ' modElectRemit.vb sets 1 on the same columns; 134 ReportTotals.mmReportSum.
    SumValues = 1
End Enum

''' <summary>BelraVo.TempTblType (modElectRemit5010).</summary>
Public Enum enuTempTable As Byte
    ' modElectRemit.vb sets 1 on the same report-rows table (134 ReportTempTbls.mmCustomTempTbl).
    FinalSelect = 1
End Enum

''' <summary>Report FilterSQLType per statement (modElectRemit5010).</summary>
Public Enum enuFilterSQLType As Byte
    ' modElectRemit.vb sets 1 on every statement.
    Main = 1
End Enum

''' <summary>BelraVo.TempTblType (modClaimStatus).</summary>
Public Enum eTempTblTypes As Byte
    ' modClaimStatus4050.vb sets 1 on the same "FC" report-rows table.
    FilterCodes = 1
End Enum

''' <summary>Report FilterSQLType per statement (modClaimStatus).</summary>
Public Enum eSQLTypes As Byte
    ' modClaimStatus4050.vb sets 1 on every statement.
    Strings = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modClaimStatus); the host reads 134 ReportFields.</summary>
Public Enum eType As Byte
    ' practice_id column: the designer reads ColumnType 1 as the practice-ID column
    ' (frmRptDesigner.28 MMCheck..., .4 TaskPractice); 134 ReportFields.mmReportPracticeID; other
    ' reports set 1 on their practice_id columns.
    Strings = 1
    ' 134 ReportFields.mmReportClaimNbr = 27 (the drill column's field, named by the member).
    Drill27 = 27
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modClmProdSts); 134 ReportFields.</summary>
Public Enum ColumnTypes As Byte
    ' 134 ReportFields.mmReportPracticeID; other reports set 1 on practice_id.
    tPractice_ID = 1
    ' 134 ReportFields.mmReportSourceType; other reports set 2 on source_type.
    tString = 2
    ' 134 ReportFields.mmReportSourceID; other reports set 6 on enc_id drill columns.
    tLongInt = 6
    ' 134 ReportFields.mmReportPersonID; other reports set 7 on person_id.
    tPerson_Id = 7
    ' 134 ReportFields.mmReportURL (claim_edit_url).
    tWebLink = 24
    ' 134 ReportFields.mmReportCOB (cob).
    tCOB = 25
    ' 134 ReportFields.mmReportClaimErrorSev; 243 modAnesConcurAudit sets 26 on error_severity.
    tpLink1_Str = 26
    ' 134 ReportFields.mmReportClaimNbr (claim_nbr).
    CLink1_Str = 27
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modUB92PayerLoc); 134 ReportFields.</summary>
Public Enum MITAREXColumnTypes As Byte
    ' practice_name: 134 ReportFields.mmReportPracticeName; other reports set 4 on practice_name (17 of them).
    Filter = 4
    ' location_name: 134 ReportFields.mmReportLocationName; other reports set 5 on location_name (11 of them).
    ColumnGroup = 5
End Enum

''' <summary>BelraVo.TempTblType (modUB92PayerLoc); 134 ReportTempTbls.</summary>
Public Enum MITAREXRptTempTblType As Byte
    ' The "FC" report-rows table; every other report sets 1 on its "FC" table (134 mmCustomTempTbl).
    Facility = 1
    [Event] = 4       ' mmEventTempTbl
    Practice = 6    ' mmPracticeTempTbl (the designer tests 6 for the practice table)
    FinClass = 7    ' mmFinancialClsTempTbl
    Location = 12   ' mmLocationTempTbl
    Payer = 13      ' mmPayerTempTbl
    Location1 = 41  ' mmLocationSubgrouping1TempTbl
    Location2 = 42  ' mmLocationSubgrouping2TempTbl
    Provider1 = 43  ' mmProviderSubgrouping1TempTbl
    Provider2 = 44  ' mmProviderSubgrouping2TempTbl
    Payer1 = 62     ' mmPayerSubGrouping1TempTbl
    Payer2 = 63     ' mmPayerSubGrouping2TempTbl
End Enum

''' <summary>
''' MITAREXRptFilterFields.TabType (modUB92PayerLoc): the designer ties a filter to the temp table
''' whose TempTblType equals its TabType (frmRptDesigner.20), so each is the type of the table its
''' TempTableSQL joins.
''' </summary>
Public Enum MITAREXTableList As Byte
    PR = MITAREXRptTempTblType.Practice
    LO = MITAREXRptTempTblType.Location
    BP = MITAREXRptTempTblType.Payer      ' joins the "PY" payer table
    FI = MITAREXRptTempTblType.FinClass
    PY = MITAREXRptTempTblType.[Event]      ' joins the "EV" table
End Enum

''' <summary>MITAREXRptFilterFields.DataType (modUB92PayerLoc).</summary>
Public Enum MITAREXRptFilterDataType As Short
    ' 134 ReportFilterFields.mmTabFilter: the temp-table filter (010 SetReportFilter Case 21 adds
    ' no WHERE text); every other filter with a TempTableSQL sets 21.
    CMBT_PrcPayGrp = 21
End Enum

''' <summary>Filter SQLStatement / FilterSQLType codes (modUB92PayerLoc).</summary>
Public Enum MITAREXRptFilterSQLType As Byte
    ' FilterSQLType of every statement: 1, as every report sets it.
    Filter_Report = 1
    ' SQLStatement is the index of the statement a filter is added to (010 frmRptDesigner.25);
    ' the filters' TempTableSQL uses the aliases of gacTransTS(2).
    Filter_DB = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlias (modClaimStatus4050): the aliases modClaimStatus.vb sets with literals on the same columns.</summary>
Public Enum Eprospects As Short
    COL_RPT_PRAC_NAME = 1
    COL_RPT_VISIT_ID = 91
    COL_RPT_PATIENT = 94
    COL_RPT_CLAIM_STAT_CAT_CODE = 821   ' category_code
    COL_RPT_CLAIM_STAT_CODE = 822       ' code
    COL_RPT_FILE = 823
    COL_RPT_SUBSCRIBER = 826
    COL_RPT_PROVIDER = 827
    COL_RPT_MEM_ID_NUM = 828
    COL_RPT_BILLED_RECEIVER = 830       ' requester
    col_rpt_trans_trace_nbr = 831
    col_rpt_stat_eff_date = 833
    col_rpt_tot_ch_amt = 834
    col_rpt_claim_pay_amt = 835
    COL_RPT_CLAIM_PAY_DATE = 836
    col_rpt_cat_def = 841
End Enum

''' <summary>
''' Codes modClaimPrintLib sets.
''' </summary>
Friend NotInheritable Class NGEnums
    ''' <summary>BelraVo.TempTblType.</summary>
    Public Enum CRptTempTblType As Byte
        ' The claim printing library table: 134 ReportTempTbls.mmClaimPrintingLibTempTbl (the claim
        ' edit library of modClaimEdit sets its own library type, 52 = mmClaimEditLibTempTbl).
        CRPTTEMP_PRACTICELIBS = 54
    End Enum
    ''' <summary>MITAREXRptFilterFields.DataType.</summary>
    Public Enum CRptDataType As Short
        ' The library temp-table filter: modClaimEdit sets 21 (134 ReportFilterFields.mmTabFilter) on the same filter.
        CRPTDT_G_STRING = 21
    End Enum
    ''' <summary>MITAREXReportColumns.FilterType.</summary>
    Public Enum CRptFilterType As Byte
        CRPTFT_NUMBER = 3   ' 134 ReportFilterType.mmReportNumericType
        ' No source gives these two, so they take 201 and 202, outside every 134 ReportFilterType code.
        CRPTFT_SINGLESTRING = 201
        CRPTFT_NUMBEROFDATES = 202
    End Enum
    ''' <summary>MITAREXReportColumns.FormatCol.</summary>
    Public Enum CRptFormatColumns As Short
        ' The indicator columns. No source gives its value, so it takes 2902, outside every 170
        ' TransTypeFormat code.
        CRPTFC_IND = 2902
    End Enum
    ''' <summary>
    ''' MITAREXReportColumns.ColumnAlias of the claim printing library's columns. No source numbers
    ''' them; the report designer only needs each alias positive and unique within the report (it
    ''' keys the columns, and the saved reports, by it), so they are numbered 1 up in the order
    ''' modClaimPrintLib uses them.
    ''' </summary>
    Public Enum CRptColAlias As Short
        CRPTCA_LIBRARYNAME = 1
        CRPTCA_EXTPROCCODEIND = 2
        CRPTCA_NOPRINTADDRHCFAIND = 3
        CRPTCA_NOPRINTADDRHCFAINDPRI = 4
        CRPTCA_NOPRINTADDRHCFAINDSEC = 5
        CRPTCA_NOPRINTADDRHCFAINDTER = 6
        CRPTCA_OTHEMPNAMEPRI = 7
        CRPTCA_OTHEMPNAMESEC = 8
        CRPTCA_OTHEMPNAMETER = 9
        CRPTCA_OTHERINSPLANPRI = 10
        CRPTCA_OTHERINSPLANSEC = 11
        CRPTCA_OTHERINSPLANTER = 12
        CRPTCA_PATWORKERSCOMPIND = 13
        CRPTCA_INSPOLGRPPRI = 14
        CRPTCA_INSPOLGRPSEC = 15
        CRPTCA_INSPOLGRPTER = 16
        CRPTCA_INSUREDDOBFMT = 17
        CRPTCA_INSUREDSEX = 18
        CRPTCA_EMPNAMEPRI = 19
        CRPTCA_EMPNAMESEC = 20
        CRPTCA_EMPNAMETER = 21
        CRPTCA_INSPLANPRI = 22
        CRPTCA_INSPLANSEC = 23
        CRPTCA_INSPLANTER = 24
        CRPTCA_ANOTHERPLANPRI = 25
        CRPTCA_ANOTHERPLANSEC = 26
        CRPTCA_ANOTHERPLANTER = 27
        CRPTCA_SAMESIMILARILLNESS = 28
        CRPTCA_REFERRINGPHYS = 29
        CRPTCA_REFERRINGPHYSCODE = 30
        CRPTCA_BOX21DIAGCODE = 31
        CRPTCA_MCDRESUBCODE = 32
        CRPTCA_MCDORGREFCODE = 33
        CRPTCA_B24ARDES = 34
        CRPTCA_DETDATESVCCODE = 35
        CRPTCA_DTLDATESVC2DIGYR = 36
        CRPTCA_B24DMODIFIER = 37
        CRPTCA_BOX24EDIAGCODE = 38
        CRPTCA_BOX24GDAYS = 39
        CRPTCA_BOX24IEMG = 40
        CRPTCA_BOX24KGRPMODE = 41
        CRPTCA_BOX24KRESERVED = 42
        CRPTCA_BOX25TAXID = 43
        CRPTCA_BOX25TAXIDTYP = 44
        CRPTCA_BOX29PRIVALUE = 45
        CRPTCA_BOX29SECVALUE = 46
        CRPTCA_BOX29TERVALUE = 47
        CRPTCA_BOX29INCADJIND = 48
        CRPTCA_BOX29ZEROVALUECODE = 49
        CRPTCA_BOX29FORMATCODE = 50
        CRPTCA_BOX30PRIVALUE = 51
        CRPTCA_BOX30SECVALUE = 52
        CRPTCA_BOX30TERVALUE = 53
        CRPTCA_BOX30ZEROVALUECODE = 54
        CRPTCA_BOX30FORMATCODE = 55
        CRPTCA_BOX29_30TOTALLOC = 56
        CRPTCA_BOX31SIG = 57
        CRPTCA_BOX32PRIINFO = 58
        CRPTCA_BOX32UCASEIND = 59
        CRPTCA_BOX32LINE1 = 60
        CRPTCA_BOX32LINE2 = 61
        CRPTCA_BOX32LINE3 = 62
        CRPTCA_BOX32LINE4 = 63
        CRPTCA_BOX33LINE1 = 64
        CRPTCA_BOX33LINE2 = 65
        CRPTCA_BOX33LINE3 = 66
        CRPTCA_BOX33LINE5 = 67
        CRPTCA_BOX33PINGRPMODE = 68
        CRPTCA_BOX33PIN = 69
        CRPTCA_BOX33GRPGRPMODE = 70
        CRPTCA_BOX33GRP = 71
        CRPTCA_FL59CODESET = 72
        CRPTCA_FL59SELFCODE = 73
        CRPTCA_FL82ATTPHYS = 74
        CRPTCA_ATTPHYSID_LOC82_M1 = 75
        CRPTCA_ATTPHYSID_LOC82_P1 = 76
        CRPTCA_ATTPHYSID_LOC82_M2 = 77
        CRPTCA_ATTPHYSID_LOC82_P2 = 78
        CRPTCA_ATTPHYSID_LOC82_M3 = 79
        CRPTCA_ATTPHYSID_LOC82_P3 = 80
        CRPTCA_ATTPHYSID_LOC82_M4 = 81
        CRPTCA_ATTPHYSID_LOC82_P4 = 82
        CRPTCA_ATTPHYSID_LOC82_M5 = 83
        CRPTCA_ATTPHYSID_LOC82_P5 = 84
        CRPTCA_ATTPHYSID_LOC82_NOMATCH = 85
        CRPTCA_REMARKSLOC84 = 86
        CRPTCA_PROVREPLOC85 = 87
        CRPTCA_ADA1999BOX49_CODE = 88
        CRPTCA_ADA1999BOX53_CODE = 89
        CRPTCA_ADABOX55CODE = 90
        CRPTCA_ADA1999BOX59_IND = 91
        CRPTCA_ADA1999BOXES63_66_UCASE_IND = 92
        CRPTCA_ADA1999BOXES63_66_CODE = 93
        CRPTCA_ADABOX62_CODE = 94
        CRPTCA_ADA1999BOX44_CODE = 95
        CRPTCA_ADA1999BOX59_SURFACE = 96
        CRPTCA_CMS1500BOX23_AUTHNUM = 97
        CRPTCA_CMS1500PAYERNAME = 98
        CRPTCA_UB92BOX50PAYERNAME = 99
        CRPTCA_FL42LN23IND = 100
        CRPTCA_B31LINE2 = 101
        CRPTCA_B31LINE3 = 102
        CRPTCA_B10DCOM = 103
        CRPTCA_B10DPRIM = 104
        CRPTCA_B10DSEC = 105
        CRPTCA_B10DTER = 106
        CRPTCA_B19LOCAL = 107
        CRPTCA_CMS1500_BOX19_USE_TWO_LINES = 108
        CRPTCA_PRINTSECEOBIND = 109
        CRPTCA_PRINTTEREOBIND = 110
        CRPTCA_ALLCLAIMIDNBRIND = 111
        CRPTCA_ADA1999BOX47_CODE = 112
        CRPTCA_ADA1999BOX61_CODE = 113
        CRPTCA_ADA1999BOX62_CODE = 114
        CRPTCA_UB92BOX55_2_CODE = 115
        CRPTCA_UB92BOX55_3_CODE = 116
        CRPTCA_CMS1500BOX24H_CODE = 117
        CRPTCA_OTHERINSNAMEPRI = 118
        CRPTCA_OTHERINSNAMESEC = 119
        CRPTCA_OTHERINSNAMETER = 120
        CRPTCA_OTHERINSGRPNBRPRI = 121
        CRPTCA_OTHERINSGRPNBRSEC = 122
        CRPTCA_OTHERINSGRPNBRTER = 123
        CRPTCA_OTHERINSDOBPRI = 124
        CRPTCA_OTHERINSDOBSEC = 125
        CRPTCA_OTHERINSDOBTER = 126
        CRPTCA_CMS1500INSUREDDATEOFBIRTHSEC = 127
        CRPTCA_INSPROGRAM = 128
        CRPTCA_INSPROGRAMPRI = 129
        CRPTCA_INSPROGRAMSEC = 130
        CRPTCA_INSPROGRAMTER = 131
        CRPTCA_INSIDNBR = 132
        CRPTCA_INSIDNBRPRI = 133
        CRPTCA_INSIDNBRSEC = 134
        CRPTCA_INSIDNBRTER = 135
        CRPTCA_BOX24KGRPMODEPRI = 136
        CRPTCA_BOX24KRESERVEDPRI = 137
        CRPTCA_BOX24KGRPMODESEC = 138
        CRPTCA_BOX24KRESERVEDSEC = 139
        CRPTCA_BOX24KGRPMODETER = 140
        CRPTCA_BOX24KRESERVEDTER = 141
        CRPTCA_UB04_FL31_DELAY_CD = 142
        CRPTCA_UB92_OTHERPHYSID = 143
        CRPTCA_UB92_ADJUSTLINE46 = 144
        CRPTCA_UB92_ADJUSTLINE47 = 145
        CRPTCA_UB92_ADJUSTLINE48 = 146
        CRPTCA_UB92_FL23_MEDRECNO = 147
        CRPTCA_UB92BOXES50_66BLANKIND = 148
        CRPTCA_CMS1500_BOX24F_SUP_COMMA_IND = 149
        CRPTCA_UB92_BOX47_SUP_COMMA_IND = 150
        CRPTCA_UBPOPULATE_FL76_IND = 151
        CRPTCA_CMS1500_BOX29_REFUND_ADJUSTMENT = 152
        CRPTCA_CMS1500BOX30INCREFUNDSCODE = 153
        CRPTCA_CMS1500_BOX11a_DIS_SEX = 154
        CRPTCA_CMS1500_BOX1a_UCASE_ID_NBR = 155
        CRPTCA_BOX24GANESDAYSUNITS = 156
        CRPTCA_CMS1500_BOX27_CODE = 157
        CRPTCA_CMS1500PAGENBRS_IND = 158
        CRPTCA_CMS1500BOX17B_CODE = 159
        CRPTCA_CMS1500_24H_EPSDT_CODE = 160
        CRPTCA_CMS1500_24H_FAM_PLAN_CODE = 161
        CRPTCA_UB92_LOC51_CD = 162
        CRPTCA_UB04_LOC57_CD = 163
        CRPTCA_UB04_LOC1_CD = 164
        CRPTCA_UB04_LOC2_CD = 165
        CRPTCA_UB04_LOC64_CD = 166
        CRPTCA_ADA_ADMIN_USE_IND = 167
        CRPTCA_ADA02_BOX4_OTH_CVG_PRI_CD = 168
        CRPTCA_ADA02_BOX4_OTH_CVG_SEC_CD = 169
        CRPTCA_ADA02_BOX8_OTH_INS_SUBID_CD = 170
        CRPTCA_ADA02_BOX15_SUB_ID_CD = 171
        CRPTCA_ADA02_BOX23_PATID_ACTNBR_CD = 172
        CRPTCA_ADA02_BOX25_AREAOFORAL_CAV_CD = 173
        CRPTCA_ADA02_BOX26_TOOTH_SYSTEM_CD = 174
        CRPTCA_ADA02_BOX27_TOOTH_NBR_CD = 175
        CRPTCA_ADA02_BOX28_TOOTH_SURF_CD = 176
        CRPTCA_ADA02_BOX49_PROVIDNPI_CD = 177
        CRPTCA_ADA02_BOX50_LIC_NBR_CD = 178
        CRPTCA_ADA02_BOX51_SSN_TIN_CD = 179
        CRPTCA_ADA02_BOX54_PROVIDNPI_CD = 180
        CRPTCA_ADA02_BOX56aPROVSPCCD = 181
        CRPTCA_ADA02_BOX57_PHONE_NBR_CD = 182
        CRPTCA_ADA02_BOX58_ADD_PROV_ID_CD = 183
        CRPTCA_ADA02_BOX35_REMARKS_CD = 184
        CRPTCA_ADA02_BOX52a_ADD_PROV_ID_CD = 185
        CRPTCA_UB04_FL55_ADJ_IND = 186
        CRPTCA_ADA2012BOX2_PREAUTH_NO = 187
        CRPTCA_ADA2012BOX20_PATNAMEADD = 188
        CRPTCA_ADA2012BOX29a_DIAGPTR = 189
        CRPTCA_ADA2012BOX29b_QTY = 190
        CRPTCA_ADA2012BOX31a_PRIZEROAMT = 191
        CRPTCA_ADA2012BOX31a_SECZEROAMT = 192
        CRPTCA_ADA2012BOX31a_TERZEROAMT = 193
        CRPTCA_ADA2012BOX31aPRIFEE = 194
        CRPTCA_ADA2012BOX31aSECFEE = 195
        CRPTCA_ADA2012BOX31aTERFEE = 196
        CRPTCA_ADA2012BOX32_PRIZEROAMT = 197
        CRPTCA_ADA2012BOX32_SECZEROAMT = 198
        CRPTCA_ADA2012BOX32_TERZEROAMT = 199
        CRPTCA_ADA2012BOX32PRIFEE = 200
        CRPTCA_ADA2012BOX32SECFEE = 201
        CRPTCA_ADA2012BOX32TERFEE = 202
        CRPTCA_ADA2012BOX31_32LOC_FEE = 203
        CRPTCA_ADA2012BOX4PRI = 204
        CRPTCA_ADA2012BOX4SEC = 205
        CRPTCA_ADA2012BOX4TER = 206
        CRPTCA_ADA2012BOX34_DIAGQUAL = 207
        CRPTCA_SKIP = 208
        CRPTCA_LIBRARYID = 209
    End Enum
    ''' <summary>MITAREXReportColumns.ColumnAlign.</summary>
    Public Enum CRptJustification As Byte
        CRPTCJ_RIGHT = 2    ' 134 ReportAlignment.mmReportAlignRight
    End Enum
End Class

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the claim production status report (modClmProdSts). No
''' source numbers them; the report designer only needs each alias positive and unique within the
''' report, so they are numbered 1 up in the order modClmProdSts uses them (igLoc_Name names one
''' column set in either of two branches).
''' </summary>
Public Enum MITAREXTransColAliasType As Short
    igEnc_Nbr = 1
    igForm_Typ = 2
    igPat_Name = 3
    igErr_Status = 4
    igEdit_Id = 5
    igError_Msg = 6
    igHelp_Text = 7
    igprovider_name = 8
    igLoc_Name = 9
    igPayer_Nam = 10
    igpat_Ins = 11
    igErr_Count = 12
    igClm_Status = 13
    igSeg = 14
    igTask_ind = 15
    igErr_Severity = 16
    igClaim_Nbr = 17
    igPractice_id = 18
    igPerson_id = 19
    igSourceId = 20
    igSourceType = 21
    igClaimEditURL = 22
    igCOBSC = 23
End Enum
