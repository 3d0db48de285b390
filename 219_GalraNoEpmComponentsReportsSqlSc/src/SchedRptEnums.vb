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

' modKeptApptNoChg's names. Left out for want of a source: FilterType.User and Date_8,
' DispColType.dAppointment and HiddenColumn, DateDisplay.Between.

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
End Enum

''' <summary>MITAREXReportColumns.ColumnType; 134 ReportFields, as other reports set them on the same columns.</summary>
Public Enum DispColType As Byte
    MasterCode = 1  ' practice_id: mmReportPracticeID
    cString = 4     ' practice_name: mmReportPracticeName (17 other reports set 4)
    cLocation = 5   ' location_name: mmReportLocationName (11 other reports set 5)
    dPatient = 7    ' person_id: mmReportPersonID (11 other reports set 7)
    dLocation = 32  ' location_id: mmReportLocationID (14 other reports set 32)
End Enum

''' <summary>MITAREXReportColumns.FormatCol.</summary>
Public Enum FormatValue As Short
    ' char(8) date columns: the part's other reports set 13 (170 TransTypeFormat.mmFormatDateChar8).
    DD_YYYYMMDD = 13
End Enum
