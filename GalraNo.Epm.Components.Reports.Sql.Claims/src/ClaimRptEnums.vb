' Report codes the claim report setups name and no part declares. Each value is the number the
' report host reads for that property; where it comes from is noted on each member. Where no
' source gives the number and the host only needs it unique, the member takes a number of its own,
' and says so.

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
        ' The indicator columns: the other claim reports (modSubProfile, modRemitProfile,
        ' modEligibilityProfile...) set 45 on their _ind columns (170 TransTypeFormat.mmFormatNotYBlank).
        CRPTFC_IND = 45
    End Enum
    ''' <summary>
    ''' MITAREXReportColumns.ColumnAlias of the claim printing library's columns. No source numbers
    ''' them; the report designer only needs each alias positive and unique within the report (it
    ''' keys the columns, and the saved reports, by it), so they are numbered from 29001 up in the
    ''' order modClaimPrintLib uses them.
    ''' </summary>
    Public Enum CRptColAlias As Short
        CRPTCA_LIBRARYNAME = 29001
        CRPTCA_EXTPROCCODEIND = 29002
        CRPTCA_NOPRINTADDRHCFAIND = 29003
        CRPTCA_NOPRINTADDRHCFAINDPRI = 29004
        CRPTCA_NOPRINTADDRHCFAINDSEC = 29005
        CRPTCA_NOPRINTADDRHCFAINDTER = 29006
        CRPTCA_OTHEMPNAMEPRI = 29007
        CRPTCA_OTHEMPNAMESEC = 29008
        CRPTCA_OTHEMPNAMETER = 29009
        CRPTCA_OTHERINSPLANPRI = 29010
        CRPTCA_OTHERINSPLANSEC = 29011
        CRPTCA_OTHERINSPLANTER = 29012
        CRPTCA_PATWORKERSCOMPIND = 29013
        CRPTCA_INSPOLGRPPRI = 29014
        CRPTCA_INSPOLGRPSEC = 29015
        CRPTCA_INSPOLGRPTER = 29016
        CRPTCA_INSUREDDOBFMT = 29017
        CRPTCA_INSUREDSEX = 29018
        CRPTCA_EMPNAMEPRI = 29019
        CRPTCA_EMPNAMESEC = 29020
        CRPTCA_EMPNAMETER = 29021
        CRPTCA_INSPLANPRI = 29022
        CRPTCA_INSPLANSEC = 29023
        CRPTCA_INSPLANTER = 29024
        CRPTCA_ANOTHERPLANPRI = 29025
        CRPTCA_ANOTHERPLANSEC = 29026
        CRPTCA_ANOTHERPLANTER = 29027
        CRPTCA_SAMESIMILARILLNESS = 29028
        CRPTCA_REFERRINGPHYS = 29029
        CRPTCA_REFERRINGPHYSCODE = 29030
        CRPTCA_BOX21DIAGCODE = 29031
        CRPTCA_MCDRESUBCODE = 29032
        CRPTCA_MCDORGREFCODE = 29033
        CRPTCA_B24ARDES = 29034
        CRPTCA_DETDATESVCCODE = 29035
        CRPTCA_DTLDATESVC2DIGYR = 29036
        CRPTCA_B24DMODIFIER = 29037
        CRPTCA_BOX24EDIAGCODE = 29038
        CRPTCA_BOX24GDAYS = 29039
        CRPTCA_BOX24IEMG = 29040
        CRPTCA_BOX24KGRPMODE = 29041
        CRPTCA_BOX24KRESERVED = 29042
        CRPTCA_BOX25TAXID = 29043
        CRPTCA_BOX25TAXIDTYP = 29044
        CRPTCA_BOX29PRIVALUE = 29045
        CRPTCA_BOX29SECVALUE = 29046
        CRPTCA_BOX29TERVALUE = 29047
        CRPTCA_BOX29INCADJIND = 29048
        CRPTCA_BOX29ZEROVALUECODE = 29049
        CRPTCA_BOX29FORMATCODE = 29050
        CRPTCA_BOX30PRIVALUE = 29051
        CRPTCA_BOX30SECVALUE = 29052
        CRPTCA_BOX30TERVALUE = 29053
        CRPTCA_BOX30ZEROVALUECODE = 29054
        CRPTCA_BOX30FORMATCODE = 29055
        CRPTCA_BOX29_30TOTALLOC = 29056
        CRPTCA_BOX31SIG = 29057
        CRPTCA_BOX32PRIINFO = 29058
        CRPTCA_BOX32UCASEIND = 29059
        CRPTCA_BOX32LINE1 = 29060
        CRPTCA_BOX32LINE2 = 29061
        CRPTCA_BOX32LINE3 = 29062
        CRPTCA_BOX32LINE4 = 29063
        CRPTCA_BOX33LINE1 = 29064
        CRPTCA_BOX33LINE2 = 29065
        CRPTCA_BOX33LINE3 = 29066
        CRPTCA_BOX33LINE5 = 29067
        CRPTCA_BOX33PINGRPMODE = 29068
        CRPTCA_BOX33PIN = 29069
        CRPTCA_BOX33GRPGRPMODE = 29070
        CRPTCA_BOX33GRP = 29071
        CRPTCA_FL59CODESET = 29072
        CRPTCA_FL59SELFCODE = 29073
        CRPTCA_FL82ATTPHYS = 29074
        CRPTCA_ATTPHYSID_LOC82_M1 = 29075
        CRPTCA_ATTPHYSID_LOC82_P1 = 29076
        CRPTCA_ATTPHYSID_LOC82_M2 = 29077
        CRPTCA_ATTPHYSID_LOC82_P2 = 29078
        CRPTCA_ATTPHYSID_LOC82_M3 = 29079
        CRPTCA_ATTPHYSID_LOC82_P3 = 29080
        CRPTCA_ATTPHYSID_LOC82_M4 = 29081
        CRPTCA_ATTPHYSID_LOC82_P4 = 29082
        CRPTCA_ATTPHYSID_LOC82_M5 = 29083
        CRPTCA_ATTPHYSID_LOC82_P5 = 29084
        CRPTCA_ATTPHYSID_LOC82_NOMATCH = 29085
        CRPTCA_REMARKSLOC84 = 29086
        CRPTCA_PROVREPLOC85 = 29087
        CRPTCA_ADA1999BOX49_CODE = 29088
        CRPTCA_ADA1999BOX53_CODE = 29089
        CRPTCA_ADABOX55CODE = 29090
        CRPTCA_ADA1999BOX59_IND = 29091
        CRPTCA_ADA1999BOXES63_66_UCASE_IND = 29092
        CRPTCA_ADA1999BOXES63_66_CODE = 29093
        CRPTCA_ADABOX62_CODE = 29094
        CRPTCA_ADA1999BOX44_CODE = 29095
        CRPTCA_ADA1999BOX59_SURFACE = 29096
        CRPTCA_CMS1500BOX23_AUTHNUM = 29097
        CRPTCA_CMS1500PAYERNAME = 29098
        CRPTCA_UB92BOX50PAYERNAME = 29099
        CRPTCA_FL42LN23IND = 29100
        CRPTCA_B31LINE2 = 29101
        CRPTCA_B31LINE3 = 29102
        CRPTCA_B10DCOM = 29103
        CRPTCA_B10DPRIM = 29104
        CRPTCA_B10DSEC = 29105
        CRPTCA_B10DTER = 29106
        CRPTCA_B19LOCAL = 29107
        CRPTCA_CMS1500_BOX19_USE_TWO_LINES = 29108
        CRPTCA_PRINTSECEOBIND = 29109
        CRPTCA_PRINTTEREOBIND = 29110
        CRPTCA_ALLCLAIMIDNBRIND = 29111
        CRPTCA_ADA1999BOX47_CODE = 29112
        CRPTCA_ADA1999BOX61_CODE = 29113
        CRPTCA_ADA1999BOX62_CODE = 29114
        CRPTCA_UB92BOX55_2_CODE = 29115
        CRPTCA_UB92BOX55_3_CODE = 29116
        CRPTCA_CMS1500BOX24H_CODE = 29117
        CRPTCA_OTHERINSNAMEPRI = 29118
        CRPTCA_OTHERINSNAMESEC = 29119
        CRPTCA_OTHERINSNAMETER = 29120
        CRPTCA_OTHERINSGRPNBRPRI = 29121
        CRPTCA_OTHERINSGRPNBRSEC = 29122
        CRPTCA_OTHERINSGRPNBRTER = 29123
        CRPTCA_OTHERINSDOBPRI = 29124
        CRPTCA_OTHERINSDOBSEC = 29125
        CRPTCA_OTHERINSDOBTER = 29126
        CRPTCA_CMS1500INSUREDDATEOFBIRTHSEC = 29127
        CRPTCA_INSPROGRAM = 29128
        CRPTCA_INSPROGRAMPRI = 29129
        CRPTCA_INSPROGRAMSEC = 29130
        CRPTCA_INSPROGRAMTER = 29131
        CRPTCA_INSIDNBR = 29132
        CRPTCA_INSIDNBRPRI = 29133
        CRPTCA_INSIDNBRSEC = 29134
        CRPTCA_INSIDNBRTER = 29135
        CRPTCA_BOX24KGRPMODEPRI = 29136
        CRPTCA_BOX24KRESERVEDPRI = 29137
        CRPTCA_BOX24KGRPMODESEC = 29138
        CRPTCA_BOX24KRESERVEDSEC = 29139
        CRPTCA_BOX24KGRPMODETER = 29140
        CRPTCA_BOX24KRESERVEDTER = 29141
        CRPTCA_UB04_FL31_DELAY_CD = 29142
        CRPTCA_UB92_OTHERPHYSID = 29143
        CRPTCA_UB92_ADJUSTLINE46 = 29144
        CRPTCA_UB92_ADJUSTLINE47 = 29145
        CRPTCA_UB92_ADJUSTLINE48 = 29146
        CRPTCA_UB92_FL23_MEDRECNO = 29147
        CRPTCA_UB92BOXES50_66BLANKIND = 29148
        CRPTCA_CMS1500_BOX24F_SUP_COMMA_IND = 29149
        CRPTCA_UB92_BOX47_SUP_COMMA_IND = 29150
        CRPTCA_UBPOPULATE_FL76_IND = 29151
        CRPTCA_CMS1500_BOX29_REFUND_ADJUSTMENT = 29152
        CRPTCA_CMS1500BOX30INCREFUNDSCODE = 29153
        CRPTCA_CMS1500_BOX11a_DIS_SEX = 29154
        CRPTCA_CMS1500_BOX1a_UCASE_ID_NBR = 29155
        CRPTCA_BOX24GANESDAYSUNITS = 29156
        CRPTCA_CMS1500_BOX27_CODE = 29157
        CRPTCA_CMS1500PAGENBRS_IND = 29158
        CRPTCA_CMS1500BOX17B_CODE = 29159
        CRPTCA_CMS1500_24H_EPSDT_CODE = 29160
        CRPTCA_CMS1500_24H_FAM_PLAN_CODE = 29161
        CRPTCA_UB92_LOC51_CD = 29162
        CRPTCA_UB04_LOC57_CD = 29163
        CRPTCA_UB04_LOC1_CD = 29164
        CRPTCA_UB04_LOC2_CD = 29165
        CRPTCA_UB04_LOC64_CD = 29166
        CRPTCA_ADA_ADMIN_USE_IND = 29167
        CRPTCA_ADA02_BOX4_OTH_CVG_PRI_CD = 29168
        CRPTCA_ADA02_BOX4_OTH_CVG_SEC_CD = 29169
        CRPTCA_ADA02_BOX8_OTH_INS_SUBID_CD = 29170
        CRPTCA_ADA02_BOX15_SUB_ID_CD = 29171
        CRPTCA_ADA02_BOX23_PATID_ACTNBR_CD = 29172
        CRPTCA_ADA02_BOX25_AREAOFORAL_CAV_CD = 29173
        CRPTCA_ADA02_BOX26_TOOTH_SYSTEM_CD = 29174
        CRPTCA_ADA02_BOX27_TOOTH_NBR_CD = 29175
        CRPTCA_ADA02_BOX28_TOOTH_SURF_CD = 29176
        CRPTCA_ADA02_BOX49_PROVIDNPI_CD = 29177
        CRPTCA_ADA02_BOX50_LIC_NBR_CD = 29178
        CRPTCA_ADA02_BOX51_SSN_TIN_CD = 29179
        CRPTCA_ADA02_BOX54_PROVIDNPI_CD = 29180
        CRPTCA_ADA02_BOX56aPROVSPCCD = 29181
        CRPTCA_ADA02_BOX57_PHONE_NBR_CD = 29182
        CRPTCA_ADA02_BOX58_ADD_PROV_ID_CD = 29183
        CRPTCA_ADA02_BOX35_REMARKS_CD = 29184
        CRPTCA_ADA02_BOX52a_ADD_PROV_ID_CD = 29185
        CRPTCA_UB04_FL55_ADJ_IND = 29186
        CRPTCA_ADA2012BOX2_PREAUTH_NO = 29187
        CRPTCA_ADA2012BOX20_PATNAMEADD = 29188
        CRPTCA_ADA2012BOX29a_DIAGPTR = 29189
        CRPTCA_ADA2012BOX29b_QTY = 29190
        CRPTCA_ADA2012BOX31a_PRIZEROAMT = 29191
        CRPTCA_ADA2012BOX31a_SECZEROAMT = 29192
        CRPTCA_ADA2012BOX31a_TERZEROAMT = 29193
        CRPTCA_ADA2012BOX31aPRIFEE = 29194
        CRPTCA_ADA2012BOX31aSECFEE = 29195
        CRPTCA_ADA2012BOX31aTERFEE = 29196
        CRPTCA_ADA2012BOX32_PRIZEROAMT = 29197
        CRPTCA_ADA2012BOX32_SECZEROAMT = 29198
        CRPTCA_ADA2012BOX32_TERZEROAMT = 29199
        CRPTCA_ADA2012BOX32PRIFEE = 29200
        CRPTCA_ADA2012BOX32SECFEE = 29201
        CRPTCA_ADA2012BOX32TERFEE = 29202
        CRPTCA_ADA2012BOX31_32LOC_FEE = 29203
        CRPTCA_ADA2012BOX4PRI = 29204
        CRPTCA_ADA2012BOX4SEC = 29205
        CRPTCA_ADA2012BOX4TER = 29206
        CRPTCA_ADA2012BOX34_DIAGQUAL = 29207
        CRPTCA_SKIP = 29208
        CRPTCA_LIBRARYID = 29209
    End Enum
    ''' <summary>MITAREXReportColumns.ColumnAlign.</summary>
    Public Enum CRptJustification As Byte
        CRPTCJ_RIGHT = 2    ' 134 ReportAlignment.mmReportAlignRight
    End Enum
End Class

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the claim production status report (modClmProdSts). No
''' source numbers them; the report designer only needs each alias positive and unique within the
''' report, so they are numbered from 29301 up in the order modClmProdSts uses them (igLoc_Name
''' names one column set in either of two branches).
''' </summary>
Public Enum MITAREXTransColAliasType As Short
    igEnc_Nbr = 29301
    igForm_Typ = 29302
    igPat_Name = 29303
    igErr_Status = 29304
    igEdit_Id = 29305
    igError_Msg = 29306
    igHelp_Text = 29307
    igprovider_name = 29308
    igLoc_Name = 29309
    igPayer_Nam = 29310
    igpat_Ins = 29311
    igErr_Count = 29312
    igClm_Status = 29313
    igSeg = 29314
    igTask_ind = 29315
    igErr_Severity = 29316
    igClaim_Nbr = 29317
    igPractice_id = 29318
    igPerson_id = 29319
    igSourceId = 29320
    igSourceType = 29321
    igClaimEditURL = 29322
    igCOBSC = 29323
End Enum
