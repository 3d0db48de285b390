''' <summary>The statement type 043's medication reports set by name.</summary>
Partial Public Class MITAREXTransTSType

    ''' <summary>FilterSQLType (134 ReportSQL): 1, mmReportStandardSQL, as every statement of 043's reports.</summary>
    Public Enum eFilterSQLType As Byte
        eStandard = 1
    End Enum

    ''' <summary>modLocation's name for the same type.</summary>
    Public Const SQLSelectClauseColumnasExpression As Byte = 1

End Class
