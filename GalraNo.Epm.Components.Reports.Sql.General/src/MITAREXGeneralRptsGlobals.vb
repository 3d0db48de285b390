Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' State shared by MITAREXGeneralRpts and the NGSetup* modules (the code names it as
''' MITAREXGeneralRptsGlobals.gcODBC): InitCom sets the helpers, each MMRpt call fills the arrays
''' and gcTrans, and the accessors read them back.
''' </summary>
Module MITAREXGeneralRptsGlobals
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
    Friend gcReportMisc As MITAREXReportMisc
    Friend gcTransMisc As MITAREXTransMisc
    Friend gcTrans As MITAREXTransType
    Friend gacTempTbls() As BelraVo
    Friend gacTransTS() As MITAREXTransTSType
    Friend gacColumns() As MITAREXReportColumns
    Friend gacFilterFields() As MITAREXRptFilterFields
    Friend gayFilterSQLType() As Byte

    ' Codes the referral and authorization setups name here (modReferral qualifies them with
    ' this module). Each value is the number the report host reads for that property; members
    ' marked unique have no source for their number: it only needs to be unique among that
    ' property's codes.

    ''' <summary>MITAREXReportColumns.FormatCol; 170 TransTypeFormat.</summary>
    Friend Const enumNameFormat As Short = 16       ' mmFormatFullName
    Friend Const enumDateFormat As Short = 2        ' mmFormatDate
    Friend Const enumDateTimeFormat As Short = 4    ' MMFormatDateTime
    Friend Const enumBooleanFormat As Short = 29    ' mmFormatYesNo

    ''' <summary>BelraVo.TempTblType and, as text, a filter's TabType; 134 ReportTempTbls.</summary>
    Friend Enum enumTempTable As Byte
        AUTHS = 1       ' mmCustomTempTbl: the report-rows table
        PROV = 2        ' mmAttendPhysTempTbl (the "AP" provider table)
        PRAC = 6        ' mmPracticeTempTbl
        PAYMST = 13     ' mmPayerTempTbl
    End Enum

    ''' <summary>MITAREXRptFilterFields.DataType; 134 ReportFilterFields.</summary>
    Friend Enum enumDBDataType As Short
        IsDate = 1                      ' mmDateFilter
        IsNonUpdateAbleCheckBox = 21    ' mmTabFilter: the temp-table filters
    End Enum

    ''' <summary>MITAREXRptFilterFields.SQLStatement: the step a filter is added to.</summary>
    Friend Enum enumSQLType As Short
        EndDate = 2     ' the insert whose rows carry the alias T
    End Enum

    ''' <summary>MITAREXRptFilterFields.DateType; 037 DateComboSelections.</summary>
    Friend Enum enumTodaysDts As Byte
        DateWOBias = 201    ' unique
    End Enum

    ''' <summary>MITAREXReportColumns.SortOrder: the sort position (the referral's one sort column).</summary>
    Friend Enum enumSortType As Short
        Ascending = 1
    End Enum

    ''' <summary>MITAREXReportColumns.ColumnAlign; 134 ReportAlignment.</summary>
    Friend Enum enumAlignmentType As Byte
        SCALeft = 0
        SCARight = 2
    End Enum

    ''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType.</summary>
    Friend Enum enumFilterStringType As Byte
        EndDate = 2                 ' mmReportDateType
        IsNumericPlus = 3           ' mmReportNumericType
        NonUpdateAbleCheckBox = 4   ' mmReportBooleanType
        ShowAllEntries = 6          ' mmReportCharType
    End Enum
End Module
