' Report codes the scheduling report setups name and no part declares. Each value is the number
' the report host reads for that property; where it comes from is noted on each member.

''' <summary>BelraVo.TempTblType / filter TabType (modWaitlist); 134 ReportTempTbls.</summary>
Public Enum TEMP_TABLE_TYPES As Byte
    ' modStatAnlsAppt (literals) sets 3 on its "RS", 4 on its "EV" and 6 on its "PR" table.
    Resource_Table = 3              ' mmResourceTempTbl
    Event_Table = 4                 ' mmEventTempTbl
    Practice_And_Clinic_Table = 6   ' mmPracticeTempTbl
End Enum

''' <summary>Codes modResourceList sets.</summary>
Friend NotInheritable Class NGEnum

    ''' <summary>BelraVo.TempTblType.</summary>
    Public Enum MITAREXRepTempTableType As Byte
        ' The report's own work tables: every other report of the part sets 1 on them.
        TempTblType_Report = 1
        ' The "RS" resource filter table: modStatAnlsAppt sets 3 (134 ReportTempTbls.mmResourceTempTbl).
        TempTblType_FilterID = 3
    End Enum

    ''' <summary>FilterSQLType of each statement: every other report of the part sets 1.</summary>
    Public Enum MITAREXReportFilterSQLType As Byte
        Reg_Report = 1
    End Enum

    ''' <summary>MITAREXRptFilterFields.DataType.</summary>
    Public Enum MITAREXReportFilterDataType As Short
        ' The temp-table filter (134 ReportFilterFields.mmTabFilter); the part's other temp-table filters set 21.
        ResourceID = 21
    End Enum

    ''' <summary>MITAREXRptFilterFields.TabType: the TempTblType of the table the filter joins (010 frmRptDesigner.20).</summary>
    Public Enum MITAREXRptFilterTabType As Byte
        RPT_TAB_HC_RES = MITAREXRepTempTableType.TempTblType_FilterID
    End Enum

    ''' <summary>
    ''' MITAREXRptFilterFields.SQLStatement: the index of the statement the filter is added to
    ''' (010 frmRptDesigner.25); each is the statement that defines the alias its TempTableSQL uses.
    ''' </summary>
    Public Enum MITAREXReportTransType As Short
        Master = 2            ' gacTransTS(2) selects FROM resources res
        Classification = 4    ' gacTransTS(4) selects FROM class_members cm
    End Enum

    ''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType.</summary>
    Public Enum MITAREXReportColumnFilterType As Byte
        ' The name column: modCategory sets 1 on its name column (010 shows type 1 as plain text).
        Text = 1
        ' Every column's default: the part's other reports set 6.
        List = 6
    End Enum

    ''' <summary>MITAREXReportColumns.FormatCol.</summary>
    Public Enum MITAREXReportColumnFormat As Short
        ' char(8) date columns: the part's other reports set 13 (170 TransTypeFormat.mmFormatDateChar8).
        MMDDCCYY = 13
    End Enum

    ''' <summary>Only the member's name is used (ToString), as the mstr_lists type.</summary>
    Public Enum PlaybookPreferenceMasterList
        provider_subgrouping
    End Enum

End Class

' modKeptApptNoChg's names.

''' <summary>MITAREXRptFilterFields.TabType: the TempTblType modKeptApptNoChg gives the joined table.</summary>
Public Enum TabValue As Byte
    Resource = 3    ' "RS" table
    [Event] = 4     ' "EV" table
    Prac = 6        ' "PR" table
    Loc = 12        ' "LO" table
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign; 134 ReportAlignment (designer MMSetupCellAlignment).</summary>
Public Enum CAlignValue As Byte
    Center = 1
    Right = 2
End Enum

''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType, by the same meaning.</summary>
Public Enum FilterType As Byte
    None = 1        ' mmReportNoFilterType
    DateRange = 2   ' mmReportDateType
    Numeric = 3     ' mmReportNumericType
    Currency = 5    ' mmReportMoneyType
    Alpha = 6       ' mmReportCharType
    ' The user-defined and last-visit-location columns: modDailyAppt sets 6 on the same columns.
    User = 6
    ' last_visit_date: modDailyAppt sets FilterTypeNum.FilterDate (2) on the same column.
    Date_8 = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnType; 134 ReportFields, as other reports set them on the same columns.</summary>
Public Enum DispColType As Byte
    MasterCode = 1  ' practice_id: mmReportPracticeID
    cString = 4     ' practice_name: mmReportPracticeName (17 other reports set 4)
    cLocation = 5   ' location_name: mmReportLocationName (11 other reports set 5)
    dPatient = 7    ' person_id: mmReportPersonID (11 other reports set 7)
    dLocation = 32  ' location_id: mmReportLocationID (14 other reports set 32)
    ' Appt ID and the hidden appointment-date column: no source gives a value (134 ReportFields has
    ' no appointment member), so these take 219 and 220, which only need to differ from the
    ' ReportFields codes (1-32) the host tests ColumnType against (ColumnType is a Byte).
    dAppointment = 219
    HiddenColumn = 220
End Enum

''' <summary>MITAREXRptFilterFields.DateType; 037 DateComboSelections.</summary>
Public Enum DateDisplay As Byte
    ' The appointment-date filter's own between range (first of the month to today) is its default:
    ' 18 (mmDtCustomDate) is the one DateType for which the host keeps DefaultData as given.
    Between = 18
End Enum

''' <summary>MITAREXReportColumns.FormatCol.</summary>
Public Enum FormatValue As Short
    ' char(8) date columns: the part's other reports set 13 (170 TransTypeFormat.mmFormatDateChar8).
    DD_YYYYMMDD = 13
End Enum

' modDailyAppt's names, by what the part's other reports set as numbers on the same temp table,
' statement, filter or column (modKeptApptNoChg builds the same appointment rows). Friend, so that
' DateFormat does not hide Microsoft.VisualBasic.DateFormat from the callers of this part.

''' <summary>BelraVo.TempTblType; 134 ReportTempTbls.</summary>
Friend Enum TempTableType As Byte
    FinalAppointments = 1   ' the report's own work tables (AS, OR, FA, NP): mmCustomTempTbl
    AttProviderMaster = 2   ' "AP", joined on rendering_provider_id: mmAttendPhysTempTbl
    ResourcesMaster = 3     ' "RS": mmResourceTempTbl
    EventsMaster = 4        ' "EV": mmEventTempTbl
    PracticeMaster = 6      ' "PR": mmPracticeTempTbl
    LocationMaster = 12     ' "LO": mmLocationTempTbl
    RefProviderMaster = 18  ' "RF", joined on refer_provider_id: mmReferPhysTempTbl
    VisitFilterTemp1 = 41   ' "L1": modKeptApptNoChg and modStatAnlsAppt set 41
    VisitFilterTemp2 = 42   ' "L2": they set 42
    MarketingPlan = 67      ' "MP", joined on mrkt_plan: mmMrktTempTbl
    CREATORMaster = 68      ' "CR", joined on created_by: mmCreatedByTempTbl
End Enum

''' <summary>MITAREXRptFilterFields.TabType: the TempTblType of the table the filter joins.</summary>
Friend Enum TabType As Byte
    AttProviderMaster = TempTableType.AttProviderMaster
    ResourcesMaster = TempTableType.ResourcesMaster
    EventsMaster = TempTableType.EventsMaster
    PracticeMaster = TempTableType.PracticeMaster
    LocationMaster = TempTableType.LocationMaster
    RefProviderMaster = TempTableType.RefProviderMaster
    MarketingPlan = TempTableType.MarketingPlan
    CreatorMaster = TempTableType.CREATORMaster
End Enum

''' <summary>gayFilterSQLType; 134 ReportSQL: every statement of the part's other reports is 1.</summary>
Friend Enum FILTERSQLTYPE As Byte
    SELECT1 = 1     ' mmReportStandardSQL
End Enum

''' <summary>MITAREXRptFilterFields.DataType; 134 ReportFilterFields.</summary>
Friend Enum FieldDataType As Short
    DateData = 1            ' mmDateFilter
    YesNo = 12              ' mmIndicatorFilter: the others' "Deleted" filter
    AppointmentStatus = 13  ' mmApptStatusFilter
    [Boolean] = 16          ' mmIDFilter: the others' "Linked Appt" and "Case" filters
    DatabaseLink = 21       ' mmTabFilter
    Number = 38             ' mmNumberFilter: the person number range
    Time = 40               ' mmTimeRangeFilter: the others' "Appt Time" filter
    IsBlank = 44            ' mmBookedFromNextMD: the "NextMD Booking" filter
End Enum

''' <summary>
''' MITAREXRptFilterFields.SQLStatement: the index of the statement the filter is added to, -1
''' for the main query (010 frmRptDesigner.25).
''' </summary>
Friend Enum SQLClauseType As Short
    WhereClause = 2     ' gacTransTS(2) joins the aliases ap, am, ev, per and umng
    OrderByClause = -1  ' the main query, whose table carries the alias fin
End Enum

''' <summary>MITAREXRptFilterFields.DateType; 037 DateComboSelections.</summary>
Friend Enum EnterpriseDateType As Byte
    ' The filter's own default range (today) stays as given only for 18 (mmDtCustomDate).
    UserSelectableDate = DateDisplay.Between
End Enum

''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType.</summary>
Friend Enum FilterTypeNum As Byte
    FilterDate = 2          ' mmReportDateType
    FilterInteger = 3       ' mmReportNumericType
    FilterCurrency = 5      ' mmReportMoneyType
    FilterString = 6        ' mmReportCharType
    FilterTimestamp = 9     ' mmReportDateTimeType: modWaitlist sets 9 on its timestamps
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign; 134 ReportAlignment.</summary>
Friend Enum ColumnAlignmentType As Byte
    ToTheLeft = 0       ' mmReportAlignLeft
    ToTheRight = 2      ' mmReportAlignRight
End Enum

''' <summary>MITAREXReportColumns.ColumnType; 134 ReportFields.</summary>
Friend Enum ColumnClassType As Byte
    Grouping = DispColType.cString          ' Prac Name: 4
    LinkColumn = DispColType.dLocation      ' location_id: 32
    DrillDown = DispColType.dAppointment    ' Appt ID, as modKeptApptNoChg names it
    SortKey = DispColType.HiddenColumn      ' the hidden yyyymmdd appointment date
End Enum

''' <summary>MITAREXReportColumns.FormatCol; 170 TransTypeFormat, as the other reports set them.</summary>
Friend Enum DateFormat As Short
    AsIs = 87                               ' med_rec_nbr: mmFormatMedRecNbr
    Phone = 5                               ' mmFormatPhone
    NumberNoComma = 9                       ' person numbers: mmFormatInt
    ShortDate = 13                          ' char(8) dates: mmFormatDateChar8
    TimeNoSeconds = 14                      ' begintime/endtime: mmFormatTimeChar4
    Name = 16                               ' last, first, middle: mmFormatFullName
    Age = 24                                ' mmFormatAge
    ShortDateLongTimeNoSeconds = 39         ' create/modify timestamps: mmFormatDateTimeMMDDYY
    ShortDateAndShortTimeNoSeconds = 43     ' check-in/out: mmFormatDateTimeDateTime2
    ShowAsCheckBox = 45                     ' _ind columns: mmFormatNotYBlank
    TotalCurrency = 59                      ' balances: mmFormatMoneyNullToZero
    TotalMinutes = 73                       ' elapsed time: mmFormatMinutesToTime
    ZipCode = 75                            ' zip, country_id: mmFormatZipCountry
End Enum
