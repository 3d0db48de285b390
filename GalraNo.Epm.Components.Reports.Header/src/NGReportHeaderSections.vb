''' <summary>The header parts under the names the report designer (010) sets; 134 ReportHeader.</summary>
Public Enum NGReportHeaderSections
    ngHeadMainTitle = 1         ' mmReportHdrMainTitle
    ngHeadReportTitle = 2       ' mmReportHdrReportTitle
    ngHeadSubTitle = 3          ' mmReportHdrSubTitle
    ngHeadDatePrepared = 4      ' mmReportHdrPrepDate
    ngHeadPageNumber = 5        ' mmReportHdrPageNum
    ngHeadPracticeName = 6      ' mmReportHdrPractice
    ngHeadPracticeLogo = 7      ' mmReportHdrLogo
End Enum
