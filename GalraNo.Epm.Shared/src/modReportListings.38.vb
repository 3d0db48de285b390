' Looks up the memorized report id and report type for a practice by joining its audit library,
' practice settings and report properties. DefaultAnesAuditRpt builds a select with a
' query-builder object, passes it to gcODBC.DBLoadArray to fill a two-dimensional string array,
' and reads only the first row into the ByRef arguments. Errors go to ErrLabel, which logs and
' resumes at ExitLabel, so cleanup and gcMisc.ReRaiseError run on every exit.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.MainApplication.Common
Public Module modReportListings
    '********************************************************
    'Description: This function retrieves the default
    '             report id and type for Anesthesia Audit
    'Parameters: PracticeID
    '            sReportID, sReportTypeID
    'Returns:
    Public Enum ReportMemorizedSystemLevel
        ''' <summary>
        ''' Values are explicit and run 0 to 20 without gaps, so reordering these lines would not
        ''' change any member's number.
        ''' </summary>
        mmMemReportClaimProductionStatus = 0
        mmMemReportERA = 1
        mmMemReportBatchListing = 2
        mmMemReportBadDebt = 3
        mmMemReportStatementRun = 4
        mmMemReportStatementLateFee = 5
        mmMemReportSIMGlobalUpdate = 6
        mmMemReportWaitlist = 7
        mmMemReportAddressChange = 8
        mmMemReportAcknowledgement = 9
        mmMemReportTransactionOverride = 10
        mmMemReportOutsource = 11
        mmMemReportSIMRVUUpd = 12
        mmMemReportContractGlobalUpd = 13
        mmMemReportClaimElectronicSend = 14
        mmMemReportBudgetStatementRun = 15
        mmMemReportBadAddress = 16
        'UPGRADE_NOTE: mmMemReportREVERSEAADJ was upgraded to mmMemReportReverseAADJ. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="828DF440-8AF8-49CE-BDCE-600F295160D8"'
        mmMemReportReverseAADJ = 17
        mmMemReportAdvSIMLibUpdate = 18
        mmMemReportConvertInProgress = 19
        mmMemReportConcurrencyAudit = 20
    End Enum
    Public Function DefaultAnesAuditRpt(ByVal PracticeID As String, ByRef sReportID As String, ByRef sReportTypeID As String) As Boolean
        Dim lMembersInList As Integer, lColumnsInList As Short
        Dim aMembers(,) As String
        Dim bResult As Boolean
        Dim tSQLQueryBuilder As New MITAREXTransType
        On Error GoTo ErrLabel
        ' Stays False unless a row is found, so no match and any error both return False.
        bResult = False
        aMembers = Nothing

        '   get the memorized report
        With tSQLQueryBuilder
            .Init()
            .Trans = "select"
            .Table = "ac_audit_lib_mstr alm inner join practice_misc pm on alm.ac_audit_lib_id = pm.ac_audit_lib_id inner join " & "report_properties rp on alm.mem_report_id = rp.report_id"
            .Columns = "alm.mem_report_id, rp.report_type_id"
            ' Single quotes are doubled to keep the value inside the SQL literal, e.g. ab'c
            ' becomes ab''c.
            .Where = "where pm.practice_id = '" & Replace(PracticeID, "'", "''") & "'"
        End With

        'retrieve the array into aMembers array

        gcMisc.Process((gcODBC.DBLoadArray(tSQLQueryBuilder, aMembers, lColumnsInList, lMembersInList, Nothing)))
        'UPGRADE_WARNING: Couldn't resolve default property of object aMembers(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If lMembersInList > 0 Then
            ' The first index selects the column in .Columns order and the second the row, so only
            ' row 1 is used.
            sReportID = Trim(aMembers(1, 1))
            sReportTypeID = Trim(aMembers(2, 1))
            bResult = True
        End If
ExitLabel:
        aMembers = Nothing
        tSQLQueryBuilder = Nothing
        gcMisc.ReRaiseError()
        DefaultAnesAuditRpt = bResult
        Exit Function
ErrLabel:
        gcMisc.MMErrorMsg(Err, "modReportListings", "DefaultAnesAuditRpt")
        Resume ExitLabel
    End Function

End Module
