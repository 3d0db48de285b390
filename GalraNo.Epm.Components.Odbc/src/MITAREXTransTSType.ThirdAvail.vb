''' <summary>The statement types the third-available report (219 modThirdAvail) sets by name.</summary>
Partial Public Class MITAREXTransTSType

    ''' <summary>The report's FilterSQLType of a statement; 134 ReportSQL.</summary>
    Public Enum SQLTypeENUM As Byte
        FILTER = 1                  ' mmReportStandardSQL
        EXTENDED_STORED_PROC = 33   ' mmReportThirdAvailStoredProc
    End Enum

End Class
