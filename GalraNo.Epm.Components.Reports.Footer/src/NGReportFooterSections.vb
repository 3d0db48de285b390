''' <summary>The footer parts under the names the report designer (010) sets; 134 ReportFooter.</summary>
Public Enum NGReportFooterSections
    ngFootFreeForm = 1          ' mmReportFootFreeForm
    ngFootDatePrepared = 2      ' mmReportFootPrepDate
    ngFootPageNumber = 3        ' mmReportFootPageNum
End Enum
