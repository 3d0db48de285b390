Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' The report list's codes under another version's names (declared by no part). The report kinds are the
''' 134 ReportTypes codes whose rights the delete check asks for: the same rights the report copy
''' (frmReportCopy.MMCheckReportSecurity) asks for the same codes.
''' </summary>
Partial Friend Class frmRptList

    Private Enum NGEPMReportMasterTypes As Byte
        NGEPMContractReport = ReportTypes.mmReportATB                   ' Operation 128
        NGEPMCostReport = ReportTypes.mmReportAcctRec                   ' Operation 130
        NGEPMCustomTTContractDetailReport = ReportTypes.mmReportCollection ' Operation 130
        NGEPMCustDefClaimReport = ReportTypes.mmReportSched             ' Operation 131
        NGEPMCustDefAddledReport = ReportTypes.mmReportDaily            ' Operation 133
        NGEPMCustDefAnalysisReport = ReportTypes.mmReportMonthly        ' Operation 134
        NGEPMCustDefAccrualBuilder = ReportTypes.mmReportSystem         ' Operation 136
        NGEPMAnesAuditReport = ReportTypes.mmReportTasks                ' Operation 214
        NGEPMPlaybookReport = ReportTypes.mmReportICS                   ' Operation 646
        NGEPMReportMasterAssetReport = ReportTypes.mmReportCHC          ' Operation 807
    End Enum

    ''' <summary>frmReportCopy's modes: one report, or every report of a type.</summary>
    Private Enum NGEPMCopyReportsEnumType As Byte
        NGEPMSingleReport = 0   ' ngModeOneReport
        NGEPMAllReports = 1     ' ngModeReportType
    End Enum

    ''' <summary>The column of the report type combo's item data (the report type id), as the list reads it
    ''' elsewhere.</summary>
    Private Enum NGEPMComboFetchType
        NGEPMByItemData = 1
    End Enum

    ''' <summary>The message title of the list's other messages (none).</summary>
    Private Const vArgMsgGeneric As String = ""

End Class
