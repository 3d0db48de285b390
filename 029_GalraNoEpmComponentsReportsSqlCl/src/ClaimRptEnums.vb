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
''' Codes modClaimPrintLib sets. Only members with a source are here: CRptColAlias (the column
''' aliases, ~190 members), CRptFormatColumns.CRPTFC_IND, CRptFilterType.CRPTFT_SINGLESTRING and
''' CRPTFT_NUMBEROFDATES have none in the host or in a literal copy.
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
    End Enum
    ''' <summary>MITAREXReportColumns.ColumnAlign.</summary>
    Public Enum CRptJustification As Byte
        CRPTCJ_RIGHT = 2    ' 134 ReportAlignment.mmReportAlignRight
    End Enum
End Class
