''' <summary>The column codes the third-available report (219 modThirdAvail) sets by name.</summary>
Partial Public Class MITAREXReportColumns

    ''' <summary>FilterType; 134 ReportFilterType.</summary>
    Public Enum ENUMFilterType As Byte
        NUMERIC_TYPE = 3    ' mmReportNumericType
        LIST_TYPE = 6       ' mmReportCharType: the part's other reports set 6 on every column
    End Enum

    ''' <summary>ColumnType; 134 ReportFields, as the part's other reports set them on the same columns.</summary>
    Public Enum NGEnumColumnType As Byte
        [OPTIONAL] = 5      ' Loc Name: mmReportLocationName
        HIDDEN = 32         ' the hidden location_id: mmReportLocationID
    End Enum

    ''' <summary>ColumnAlign; 134 ReportAlignment.</summary>
    Public Enum NGAlignType As Byte
        LEFT_JUSTIFY = 0    ' mmReportAlignLeft
    End Enum

End Class
