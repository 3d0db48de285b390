''' <summary>
''' Supplies two fixed, read-only caption strings, one for users and one for security groups, for
''' report code to use.
''' </summary>
Public Module modReportMisc

    Public ReadOnly Property ReportUsersDesc() As String
        Get
            ReportUsersDesc = "Users"
        End Get
    End Property

    Public ReadOnly Property ReportSecurityGroupsDesc() As String
        Get
            ReportSecurityGroupsDesc = "Security Groups"
        End Get
    End Property

End Module
