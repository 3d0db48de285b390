' Prepares reports for display. Each report method first runs one query method on the supplied SQL
' object to fill a working table. It then sets the report name, type, drill type, detail level and
' subtotal captions on the supplied properties object, and finally puts the mouse cursor back to
' the default. Every report method calls its query before it touches the properties.
' MMUseReportServer is separate from these: it counts report_server_reports rows for the current
' practice and report type, and when any exist it warns the user, or raises an error, saying the
' report must run on the Report Server.
Partial Friend Class RptMem
    Inherits Epm.Base.NGEPMBase
    ''' <summary>
    ''' Fills the working table through MMRptRefunds, then marks the result as an encounter-level
    ''' report of type 5 with drill type 9 and count subtotals. The Charges and MyDailyCharges
    ''' methods assign this same property set.
    ''' </summary>
    Sub MMRptMemRefunds(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTemp table
        With cRptSQL
            .MMRptRefunds()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Refunds"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 5
            .ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.lvlEncounter
        End With
        ' Setting Cursor.Current to Default brings back the normal pointer once the query and the
        ' property setup are done. Every report-preparing Sub in this class ends this way.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Returns True only when three things hold: the site uses a report server, at least one
    ''' report_server_reports row matches the current practice and iType, and the run is
    ''' interactive. In every other case the Boolean keeps its default of False.
    ''' </summary>
    Public Function MMUseReportServer(iType As Short, sName As String) As Boolean
        ' Any error jumps to ErrorHandler, including the one raised below for silent mode. The
        ' handler records the error and then rejoins the same cleanup that the normal path uses.
        On Error GoTo ErrorHandler

        Dim cSQL As New Epm.Components.Odbc.MITAREXTransType
        Dim avBuff(,) As String = Nothing
        Dim iTables As Short
        Dim iRows As Integer
        Dim sMessage As String
        Dim iCount As Short
        Dim vParams As Object

        ' When the site has no report server, no query is built and control falls straight through
        ' to ErrorExit, so the function returns False.
        If mcODBC.ReportServerSite Then
            With cSQL
                .Init()
                .Trans = "select"
                .Table = "report_server_reports"
                .Columns = "count(report_type)"
                ' Single quotes in the practice ID are doubled so the value stays inside its SQL
                ' literal. For example, practice ID AB'C with iType 5 gives: where practice_id =
                ' 'AB''C' and report_type = 5. iType is numeric, so it is added without quotes.
                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and report_type = " & CStr(iType)
            End With
            With mcMisc
                Dim iParams As Short
                ' DBLoadArray puts the query result into avBuff. The single count(report_type)
                ' value is then read back at position (1, 1).
                iParams = mcODBC.DBLoadArray(cSQL, avBuff, iTables, iRows, vParams)
                iCount = .Process(iParams)
                ' The count arrives as a string, so CShort converts it before the comparison; a
                ' count of 0 leaves the result False. If avBuff was never filled, this index
                ' raises an error, and the handler takes over.
                If CShort(avBuff(1, 1)) > 0 Then
                    sMessage = sName & " must be run from the Report Server."
                    If mcMisc.SilentMode Then
                        ' On Error GoTo is active, so this raise goes to ErrorHandler instead of
                        ' leaving the function at once. The message is therefore passed to
                        ' MMErrorMsg before ReRaiseError runs.
                        Err.Raise(vbObjectError, "modReportListings.MMUserReportServer", sMessage)
                    Else
                        mcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                        ' The result is set only on the interactive path, after the warning has
                        ' been shown.
                        MMUseReportServer = True
                    End If
                End If
            End With
        End If

' Reached on the normal path and also after an error. It releases the result array and the query
' object, then calls ReRaiseError.
ErrorExit:
        Erase avBuff
        cSQL = Nothing
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' Passes the current Err object, with a module name and a procedure name, to MMErrorMsg,
        ' then returns to the shared cleanup at ErrorExit.
        mcMisc.MMErrorMsg(Err, "modReportListings", "MMUseReportServer")
        GoTo ErrorExit

    End Function
    ''' <summary>
    ''' reportType selects the charges query variant. It defaults to an empty string, which runs the
    ''' standard charges query.
    ''' </summary>
    Public Sub MMRptMemCharges(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties, Optional reportType As String = "")
        'Populate txnTemp table
        With cRptSQL
            ' The match ignores case through LCase, but the caller's own text is passed on:
            ' MyDailyCharges and MYDAILYCHARGES each go through in their own spelling. Any other
            ' value, such as Weekly, is replaced by an empty string.
            If LCase(reportType) = "mydailycharges" Then
                .MMRptCharges(reportType)
            Else
                .MMRptCharges("")
            End If
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Charges"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 5
            .ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.lvlEncounter
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Calls no method on cRptSQL; it only sets the properties, making this a charge-level report
    ''' of type 7 with count subtotals. DrillType is not assigned, so it keeps whatever value the
    ''' properties object already holds.
    ''' </summary>
    Sub MMRptMemChargeLiability(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Charge Liability Movement"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 7
            .ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.lvlCharge
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Matches MMRptMemChargeLiability except for the report name: no query call on cRptSQL, charge
    ''' level, type 7, and no DrillType assignment.
    ''' </summary>
    Sub MMRptMemPayerLiability(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Payer Liability Movement"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 7
            .ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.lvlCharge
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs the same MMRptCharges query that MMRptMemCharges runs for a lowercase mydailycharges
    ''' selector. The two methods assign the same properties apart from ReportName.
    ''' </summary>
    Sub MMRptMyDailyCharges(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTemp table
        With cRptSQL
            .MMRptCharges("mydailycharges")
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "MyDailyCharges"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 5
            .ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.lvlEncounter
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Uses the general-reports SQL object and sets only type 7 and drill type 9, with no subtotal
    ''' captions and no detail level.
    ''' </summary>
    Sub MMRptMemDocuscan(cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .NGRptDocuscanList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Docuscan Status"
            .ReportType = 7
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The file-maintenance listings from here on use report type 10 and differ mainly in the query
    ''' they call and the drill type they assign.
    ''' </summary>
    Sub MMRptMemDocumentTypes(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptDocumentTypes()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 78
            .ReportName = "Document Types"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemDocumentFields(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptDocumentFields()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 79
            .ReportName = "Document Fields"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Contractual Analysis and the unapplied-amounts listing both use report type 3 with drill
    ''' type 9. Contractual Analysis also adds count subtotals.
    ''' </summary>
    Sub MMRptMemContractualAnalysis(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptContractualAnalysis()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Contractual Analysis"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 3
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' sValue both chooses the query and becomes the report name. The caller's title must therefore
    ''' equal the literal Qualified Encounter to get the qualified-encounter query.
    ''' </summary>
    Sub MMRptMemMonthlySIMAmountTransactions(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties, sValue As String)
        'Populate txnTotals table
        With cRptSQL
            ' Qualified Encounter runs MMRptQualifiedEncounter. Any other value, including an
            ' empty string, runs the monthly service-item query.
            If sValue = "Qualified Encounter" Then
                .MMRptQualifiedEncounter()
            Else
                .MMRptMonthlySIMAmountTransactions()
            End If
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = sValue
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            ' Repeats the test above so that the query and the report type stay paired: Qualified
            ' Encounter gets type 35 and every other title gets type 6. Changing one literal
            ' without the other would split that pairing.
            If sValue = "Qualified Encounter" Then
                .ReportType = 35
            Else
                .ReportType = 6
            End If
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The monthly summary methods from here through MMRptMemMonthlyTransSummary all set type 6
    ''' with count subtotals and assign no drill type. They differ only in the query they call and
    ''' the report name.
    ''' </summary>
    Sub MMRptMemMonthlySIMTransactionsSource(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTotals table
        With cRptSQL
            .MMRptMonthlySIMTransactionsSource()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Service Item Summary With Transactions Source"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 6
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemMonthlyTransDetail(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTotals table
        With cRptSQL
            .MMRptMonthlyTransDetail()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Transaction Summary With Transaction Code"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 6
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemMonthlyTransDetailPrimaryPayer(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTotals table
        With cRptSQL
            .MMRptMonthlyTransDetailPrimaryPayer()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Transaction Summary With Transaction Code - Primary Payer"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 6
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemMonthlyTransSummaryPrimaryPayer(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTotals table
        With cRptSQL
            .MMRptMonthlyTransSummaryPrimaryPayer()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Transaction Summary - Primary Payer"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 6
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemMonthlyTransSummary(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        'Populate txnTotals table
        With cRptSQL
            .MMRptMonthlyTransSummary()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Transaction Summary"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 6
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Assigns the same property values as the refunds and charges reports, except that no detail
    ''' level is set.
    ''' </summary>
    Sub MMRptMemActivityDetail(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptActivityDetail()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Activity Detail"
            .SubTotalCount = True
            .SubTotalText = "Totals for"
            .ReportTotalText = "TOTALS"
            .ReportType = 5
            .DrillType = 9
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The subtotal caption here keeps a trailing space, and the total caption reads
    ''' TOTALS/AVERAGES instead of the TOTALS used by the financial reports.
    ''' </summary>
    Sub MMRptMemStatAnalysisAppt(cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptStatAnalysisAppt()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Statistical Analysis of Appointments:  Cancelled, Kept, No-Shows, Expected and Pending"
            .SubTotalCount = True
            .SubTotalText = "Totals for "
            .ReportTotalText = "TOTALS/AVERAGES"
            .ReportType = 4
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Uses drill type 3 with report type 7 and sets no subtotal captions.
    ''' </summary>
    Sub MMRptMemDowntime(cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptDowntime()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 3
            .ReportName = "Downtime Patient Listing By Provider"
            .ReportType = 7
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Leaves DrillType as the properties object already has it, and sets only the pre-filter flag,
    ''' the name and type 7.
    ''' </summary>
    Sub MMRptMemDupHINs(cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptDupHins()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Potential Duplicate Listing"
            .ReportType = 7
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' One of the type 10 listings that assigns no drill type.
    ''' </summary>
    Sub MMRptMemUserList(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptUserList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "User Listing"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemContractList(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptContractList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 26
            .ReportName = "Contract Maintenance Listing"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Uses the claims SQL object but the same type 10 that the file-maintenance listings use.
    ''' </summary>
    Sub MMRptMemSubmitterProfile(cRptSQL As Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptSubmitterProfile()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 33
            .ReportName = "Submitter Profiles Listing"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemClaimEditMstr(cRptSQL As Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptClaimEditMstr()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 49
            .ReportName = "Claim Edits Listing"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemSlidingFeeMstr(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptSlidingFeeMstr()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 46
            .ReportName = "Sliding Fee Schedule Master"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemAuthorizations(cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptAuthorizations()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 47
            .ReportName = "Authorizations"
            .ReportType = 7
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' sTitle selects one of three data-integrity queries and also becomes the report name. A Data
    ''' Integrity title and a Data Maintenance title with the same suffix run the same query.
    ''' </summary>
    Sub MMRptMemDataIntegrity(cRptSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties, sTitle As String)
        With cRptSQL
            ' The two Misc titles run MMRptDataIntegrity and the two History Status titles run
            ' MMRptDataIntegrityHistoryStatus. Every other title, including one that matches
            ' neither pair, falls through to the non-history-status query.
            If sTitle = "Data Integrity Report - Misc" Or _
               sTitle = "Data Maintenance Report - Misc" Then
                .MMRptDataIntegrity()
            ElseIf sTitle = "Data Integrity Report - History Status" Or _
               sTitle = "Data Maintenance Report - History Status" Then
                .MMRptDataIntegrityHistoryStatus()
            Else
                .MMRptDataIntegrityNonHistoryStatus()
            End If
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = sTitle
            .ReportType = 8
            .DrillType = 85
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Shares report type 8 and drill type 85 with the data-integrity and transaction validation
    ''' reports.
    ''' </summary>
    Sub MMRptMemChargeBalance(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptChargeBalance()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Line Item/Bucket Charge Balance"
            .ReportType = 8
            .DrillType = 85
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Sub MMRptMemTransValidate(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptTransValidate()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Transaction Validation"
            .ReportType = 8
            .DrillType = 85
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Practice Summary is filled by MMRptBalancing. Unlike the other type 8 reports in this class,
    ''' it sets no drill type.
    ''' </summary>
    Sub MMRptMemPracticeSummary(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptBalancing()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Practice Summary"
            .ReportType = 8
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The only report method here that does not set ReportPreFilter, so that flag keeps whatever
    ''' value the properties object already holds.
    ''' </summary>
    Sub MMRptMemDunningMsgMst(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptDunningMsgMst()
        End With

        With cRptProperties
            .DrillType = 37
            .ReportName = "Dunning Message Master"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' The only method that sets DrillColumn, which it assigns alongside drill type 86 and
    ''' scheduling report type 4.
    ''' </summary>
    Sub MMRptMemWaitListMstr(cRptSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptWaitListMstr()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Appointment Wait List"
            .ReportType = 4
            .DrillType = 86
            .DrillColumn = 52
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Shares type 3 and drill type 9 with Contractual Analysis but sets no subtotal captions.
    ''' </summary>
    Sub MMRptMemUnappliedTrans(cRptSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptUnappliedTrans()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 9
            .ReportName = "Unapplied Amounts by Account, Invoice and Encounter"
            .ReportType = 3
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets drill type 28 on top of the type 10 listing setup, after MMRptSIMList has filled the
    ''' data.
    ''' </summary>
    Sub MMRptMemSimList(cRptSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts, cRptProperties As Epm.Components.Reports.Properties.MITAREXRptProperties)
        With cRptSQL
            .MMRptSIMList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = 28
            .ReportName = "Service Item Library Listing"
            .ReportType = 10
        End With
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

End Class
