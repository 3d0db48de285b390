' The names 043's file maintenance reports (Reports.Sql.FileMaintenance) give the column codes
' through this class. Each stands for the 134/170 code its name says, or, for a format or filter
' name, the code 043's reports that write numbers set on the same kind of column.
Partial Public Class MITAREXReportColumns

    ' Column aliases: the number 043's reports that write numbers give the same column; for the
    ' rest no source gives one, and the report designer only needs each to be positive and unique
    ' within the report, so they take new numbers after 043's own (FileMaintRptAliases.vb, 4301
    ' up); ColumnAlias is a Short.
    Public Enum ColAliases As Short
        Hide = 492    ' as the part's reports that write numbers give the same column
        Description = 4819
        RevenueCodeID = 4820
        OccurCode = 4821
        ValueCodeDescription = 4822
        ReportTypeID = 4823
        PracticeName = 1    ' as the part's reports that write numbers give the same column
        RecallPlanDays = 4825
        StartEvent = 4826
        EventPrompt = 4827
        ResourceName = 4828
        ResourcePrompt = 4829
        LocationName = 4830
        LocationPrompt = 4831
        RecallPlanCancel = 4832
        FormID1 = 4833
        FormIntervalDays1 = 4834
        FormLabelFlag1 = 4835
        FormID2 = 4836
        FormIntervalDays2 = 4837
        FormLabelFlag2 = 4838
        FormID3 = 4839
        FormIntervalDays3 = 4840
        FormLabelFlag3 = 4841
        CreatorName = 65    ' as the part's reports that write numbers give the same column
        CreateTs = 64    ' as the part's reports that write numbers give the same column
        SigName = 67    ' as the part's reports that write numbers give the same column
        SigTs = 66    ' as the part's reports that write numbers give the same column
        AET = 4846
        PracID = 4847
        RemoteBlockSize = 4848
        RemoteTransferInterval = 4849
        Notes = 154    ' as the part's reports that write numbers give the same column
    End Enum

    Public Enum NGHorizontalAlignConstants As Byte
        NGColumnLeft = 0   ' 134 ReportAlignment.mmReportAlignLeft
        NGColumnCenter = 1   ' mmReportAlignCenter
    End Enum

    Public Const AlignRight As Byte = 2   ' mmReportAlignRight

    Public Enum eFilterBoxTypes As Byte
        eFilterTextBox = 6   ' 134 ReportFilterType.mmReportCharType
        eFilterDateRange = 9   ' mmReportDateTimeType
    End Enum

    Public Const TypeColumnQty As Byte = 3   ' mmReportNumericType
    Public Const TypeColumnInteger As Byte = 3   ' mmReportNumericType
    Public Const TypeColumnValue As Byte = 3   ' mmReportNumericType
    Public Const TypeColumnDate As Byte = 2   ' mmReportDateType
    Public Const TypeColumnDateTime As Byte = 9   ' mmReportDateTimeType

    Public Enum FormatColTypes As Short
        ADate = 13   ' 170 TransTypeFormat.mmFormatDateChar8
        CityStateZipCombined = 77   ' mmFormatStateCityZipOriginal
        Fax = 5   ' mmFormatPhone
        HideTxt = 45   ' mmFormatNotYBlank
        NameCombined = 16   ' mmFormatFullName
        PhoneExtn = 12   ' mmFormatPhoneWExt
    End Enum

    Public Enum eFormatColType As Short
        eDate = 39   ' mmFormatDateTimeMMDDYY
        eName = 16   ' mmFormatFullName
    End Enum

    Public Enum NGDataColumnFormat As Short
        NGColumnFormatCityStateZip = 77   ' mmFormatStateCityZipOriginal
        NGColumnFormatDelHide = 45   ' mmFormatNotYBlank
        NGColumnFormatPhone = 5   ' mmFormatPhone
    End Enum

    Public Const TypeColumnCodeId As Byte = 6        ' set-up loop default: mmReportCharType
    Public Const TypeContractException As Byte = 1   ' the hidden exception id, as 043 sets sim_exception_id

    Public Enum NGColumnFilterType As Byte
        NGColFilterTypeNone = 1      ' mmReportNoFilterType
    End Enum

    ' ColumnType (134 ReportFields): a drill column mmReportDrillExtraData; a state name no role (0).
    Public Enum NGDataColumnTypeConstants As Byte
        NGColumnTypeGroupedStateName = 0
        NGColumnTypeDrill = 3
    End Enum

    ' SortOrder: the reports that write numbers set 1 for the first sort level.
    Public Enum SortOrders As Short
        Ascending = 1
    End Enum

End Class
