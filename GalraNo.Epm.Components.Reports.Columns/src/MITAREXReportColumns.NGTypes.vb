''' <summary>The column codes the report designer (010) compares and sets by these names.</summary>
Partial Public Class MITAREXReportColumns

    ''' <summary>ColumnType; 134 ReportFields.</summary>
    Public Enum NGColumnTypes As Byte
        ngPracticeName = 4          ' mmReportPracticeName
        ' No source gives this code; ColumnType is a Byte, so it takes 255, which no report sets
        ' (only uniqueness matters).
        ngNotMultiPractice = 255
    End Enum

    ''' <summary>ColumnAlign; 134 ReportAlignment.</summary>
    Public Enum NGAlignTypes As Byte
        ngLeftAlign = 0             ' mmReportAlignLeft
    End Enum

End Class
