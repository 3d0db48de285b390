' Configures individual listing reports in two steps: a report-specific SQL object is told to
' build its query, then a shared MITAREXRptProperties object is given the report's name, category,
' drill type, pre-filter flag and, for some reports, a detail level or subtotalling. Each Sub
' handles one report, and it works only through the two objects its caller passes in, the mcMisc
' helper and the form cursor. The SQL call always comes before any property is set, so a failure
' there leaves the properties object untouched. Any property a Sub does not assign keeps whatever
' value the caller's object already holds. Later Subs wrap the same steps in On Error handlers
' that report through mcMisc and then call mcMisc.ReRaiseError on the way out.
Imports GalraNo.Epm.Base
Imports GalraNo.[Shared].ReportSnapshot
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Functions

Partial Friend Class RptMem

    Inherits NGEPMBase

    ''' <summary>
    ''' Builds the plain diagnosis master listing; MMRptDiagnosis receives the same title that
    ''' becomes ReportName, and the next Sub passes a different title to the same builder, so that
    ''' string is the only input separating the two queries.
    ''' </summary>
    Sub MMRptMemDiagnosis(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptDiagnosis("Diagnosis Code Master")
        End With

        With cRptProperties
            ' Pre-filter is switched on here; several later Subs never assign it and so inherit
            ' whatever value the incoming properties object carries.
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.Diagnosis_3
            .ReportName = "Diagnosis Code Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        ' Restores the default pointer once setup finishes; in the Subs without an error handler
        ' this line is reached only when nothing above throws, because an exception goes straight
        ' to the caller.
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same builder, drill type and report type as the plain diagnosis listing; only the title
    ''' argument and ReportName differ.
    ''' </summary>
    Sub MMRptMemDiagnosisGnrl(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptDiagnosis("Diagnosis Code Master With General Mappings")
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.Diagnosis_3
            .ReportName = "Diagnosis Code Master With General Mappings"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Pre-filtered master listing with a place-of-service drill type, built by a parameterless
    ''' builder call.
    ''' </summary>
    Sub MMRptMemPlaceOfService(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPlaceOfService()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.Place_Of_Service_3
            .ReportName = "Place Of Service Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same pre-filtered master pattern as place of service, drilling by type of service instead.
    ''' </summary>
    Sub MMRptMemTypeOfService(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptTypeOfService()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.TypeOfService_3
            .ReportName = "Type Of Service Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Takes the claim SQL class rather than the file-maintenance one, yet is still filed under
    ''' FileMaintenance_10 and drills by account.
    ''' </summary>
    Sub MMRptMemClaimPrinting(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptClaimPrinting()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.Account_3
            .ReportName = "Claim Printing"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Pre-filtered master listing drilling by reason code, following the diagnosis pattern.
    ''' </summary>
    Sub MMRptMemReasonCode(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptReasonCodes()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = QuaraVik.REPORT_DRILLTYPES.ReasonCode
            .ReportName = "Reason Code Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' From here through the zip code listing no Sub assigns ReportPreFilter, so these reports
    ''' depend on the value already held by the caller's object.
    ''' </summary>
    Sub MMRptMemEmployer(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptEmployer()
        End With

        With cRptProperties
            .DrillType = QuaraVik.REPORT_DRILLTYPES.Employer
            .ReportName = "Employer"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    Sub MMRptMemLocation(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptLocation()
        End With

        With cRptProperties

            .DrillType = REPORT_DRILLTYPES.Location
            .ReportName = "Location"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Group listing; sets only drill type, name and category.
    ''' </summary>
    Sub MMRptMemGroup(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptGroup()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.Group
            .ReportName = "Group"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    Sub MMRptMemReportType(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptReportType()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.ReportType
            .ReportName = "Report Type"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Transaction code listing; its drill type is HISTransCode while the builder is
    ''' MMRptTransCodes.
    ''' </summary>
    Sub MMRptMemTransCodes(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptTransCodes()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.HISTransCode
            .ReportName = "Transaction Code"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    Sub MMRptMemZip(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptZip()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.Zip
            .ReportName = "Zip Code"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Financial listing: pre-filtered, Financials_11, Level1 detail and subtotal summing; the
    ''' detail report below differs only in its builder call and ReportName.
    ''' </summary>
    Sub MMRptMemInsuranceSummary(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptInsuranceSummary()
        End With
        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.InsurancePayers_4
            .ReportName = "Collections Insurance Summary"
            ' Turns on subtotal summing; only the two collections insurance reports in this class
            ' set this property.
            .SubTotalSum = True
            .ReportType = REPORT_TYPES.Financials_11
            .ReportLevel = ReportLevelOfDetail.Level1
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Mirror of the insurance summary setup, using the detail builder.
    ''' </summary>
    Sub MMRptMemInsuranceDetail(ByVal cRptSQL As MITAREXFinancialRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptInsuranceDetail()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.InsurancePayers_4
            .ReportName = "Collections Insurance Detail"
            .SubTotalSum = True
            .ReportType = REPORT_TYPES.Financials_11
            .ReportLevel = ReportLevelOfDetail.Level1
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets neither DrillType nor ReportPreFilter, so both carry over from the caller's properties
    ''' object.
    ''' </summary>
    Sub MMRptMemClaimsMediaType(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptClaimsMediaType()
        End With

        With cRptProperties
            .ReportName = "Claims Media Type"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Payer reports in this class all drill by Payers_3; this one and the listing below are
    ''' pre-filtered file-maintenance reports.
    ''' </summary>
    Sub MMRptMemPayerWithContractInfo(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPayerWithContractInfo()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Payers_3
            .ReportName = "Payer with Contract Information"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With
        Cursor.Current = Cursors.Default

    End Sub

    Sub MMRptMemPayerList(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPayerList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Payers_3
            .ReportName = "Payer Listing"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Uses the general SQL class but still files the report under FileMaintenance_10.
    ''' </summary>
    Sub MMRptMemPatientStatus(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPatientStatus()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.PatientStatusMaster
            .ReportName = "Patient Status Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Demographic report drilling by person; the name shown is the policy holder listing although
    ''' the builder is MMRptPersonPayerList.
    ''' </summary>
    Sub MMRptMemPersonPayerList(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPersonPayerList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Person_3
            .ReportName = "Policy Holder Listing"
            .ReportType = REPORT_TYPES.Demographic_7
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same demographic pattern, adding ReportLevel Level1 and drilling by patient.
    ''' </summary>
    Sub MMRptMemPatientInsuranceList(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPatientInsuranceList()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Patient_3
            .ReportName = "Patient Insurance Listing"
            .ReportType = REPORT_TYPES.Demographic_7
            .ReportLevel = ReportLevelOfDetail.Level1
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Assigns no DrillType, so it keeps the caller's value; sets Level5, the highest level value
    ''' set anywhere in this class.
    ''' </summary>
    Sub MMRptMemPatientRecall(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptPatientRecall()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Patient Recall"
            .ReportType = REPORT_TYPES.Demographic_7
            .ReportLevel = ReportLevelOfDetail.Level5
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Recall plan listing without a pre-filter assignment.
    ''' </summary>
    Sub MMRptMemRecallPlanMstr(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptRecallPlanMstr()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.RecallPlan
            .ReportName = "Recall Plan Master"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Revenue code listing; sets only drill type, name and category.
    ''' </summary>
    Sub MMRptMemRevenueCodes(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptRevenueCodes()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.RevenueCode
            .ReportName = "Revenue Code"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Market plan listing; sets only drill type, name and category.
    ''' </summary>
    Sub MMRptMemMarketPlans(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        With cRptSQL
            .MMRptMarketPlans()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.MarketPlan
            .ReportName = "Market Plans"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Payer reports built by the file-maintenance SQL class but filed as Demographic_7, now with
    ''' an error handler.
    ''' </summary>
    Sub MMRptMemPayerPracSecRefs(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        ' Any error in the builder call or the property assignments jumps to ErrorHandler,
        ' skipping every remaining step before it.
        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptPayerPracSecRefs()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Practice Payer Sec Refs"
            .DrillType = REPORT_DRILLTYPES.Payers_3
            .ReportType = REPORT_TYPES.Demographic_7
        End With

        ' Runs only on the success path: the handler re-enters at ExitHere, which is below this
        ' line, so after an error the cursor is left unchanged.
        Cursor.Current = Cursors.Default

ExitHere:
        ' Reached on both paths, after a normal fall-through and after the handler has reported an
        ' error.
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        ' Passes the Err object, a fixed "modReportListingsMem" source name and this Sub's name to
        ' the message routine, then jumps back with GoTo rather than Resume.
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemPayerPracSecRefs")
        GoTo ExitHere

    End Sub

    ''' <summary>
    ''' Same handler layout as the practice payer report; the order of property assignments differs
    ''' but every value is independent.
    ''' </summary>
    Sub MMRptMemPayerMstrSecRefs(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptPayerMstrSecRefs()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .ReportName = "Payer Master Sec Refs"
            .ReportType = REPORT_TYPES.Demographic_7
            .DrillType = REPORT_DRILLTYPES.Payers_3
        End With

        Cursor.Current = Cursors.Default

ExitHere:
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        ' Same reporting call as above with this Sub's own name, so the message identifies which
        ' report failed.
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemPayerMstrSecRefs")
        GoTo ExitHere

    End Sub

    ''' <summary>
    ''' The label layout here differs from the ExitHere Subs: the shared exit label sits above the
    ''' cursor reset.
    ''' </summary>
    Sub MMRptMemGeneralStatements(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties, Optional ByVal sMode As String = "", Optional ByVal sSource2ID As String = Nothing, Optional ByVal sSource3ID As String = Nothing)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptGeneralStatements()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Statement
            .ReportName = "Statements"
            .ReportType = REPORT_TYPES.Demographic_7
            .ReportLevel = ReportLevelOfDetail.Level3
        End With

' Both the success path and the handler's jump land here, so the pointer is restored before
' ReRaiseError in either case.
ShowReport:
        Cursor.Current = Cursors.Default
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        ' Reports the error, then returns to ShowReport so the cursor reset and ReRaiseError still
        ' run.
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemGeneralStatements")
        GoTo ShowReport

    End Sub

    ''' <summary>
    ''' Claim requests use the claim SQL class, drill type Statement and Level2 detail, with the
    ''' same ShowReport exit layout.
    ''' </summary>
    Sub MMRptMemClaimRequests(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptClaimRequests()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Statement
            .ReportName = "Claim Requests"
            .ReportType = REPORT_TYPES.Demographic_7
            .ReportLevel = ReportLevelOfDetail.Level2
        End With

ShowReport:
        Cursor.Current = Cursors.Default
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemClaimRequests")
        GoTo ShowReport

    End Sub

    ''' <summary>
    ''' Person employers report: pre-filtered, demographic, drilling by person, with the ShowReport
    ''' exit layout.
    ''' </summary>
    Sub MMRptMemPersonEmployers(ByVal cRptSQL As MITAREXGeneralRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptPersonEmployers()
        End With

        With cRptProperties
            .ReportPreFilter = True
            .DrillType = REPORT_DRILLTYPES.Person_3
            .ReportName = "Person Employers"
            .ReportType = REPORT_TYPES.Demographic_7
        End With

ShowReport:
        Cursor.Current = Cursors.Default
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemPersonEmployers")
        GoTo ShowReport

    End Sub

    ''' <summary>
    ''' sTitle is forwarded unchanged to the acknowledgement builder; bRunReport only controls the
    ''' pre-filter flag below.
    ''' </summary>
    Sub MMRptMemElectAcknowledgement(ByVal cRptSQL As MITAREXClaimRpts, ByVal cRptProperties As MITAREXRptProperties, ByVal sTitle As String, ByVal bRunReport As Boolean)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptElectAcknowledgementList(sTitle)
        End With

        With cRptProperties
            ' Inverts the caller's flag: bRunReport True gives ReportPreFilter False, and
            ' bRunReport False gives True, so the pre-filter is requested only when the report is
            ' not run directly.
            If bRunReport Then
                .ReportPreFilter = False
            Else
                .ReportPreFilter = True
            End If
            .ReportName = "Claims Acknowledgement Import"
            ' The only report in this class filed under FileImportExport_25.
            .ReportType = REPORT_TYPES.FileImportExport_25
            .ReportLevel = ReportLevelOfDetail.Level2
            .DrillType = REPORT_DRILLTYPES.NASA_Claims
        End With

ShowReport:
        Cursor.Current = Cursors.Default
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemElectAcknowledgement")
        GoTo ShowReport

    End Sub

    ''' <summary>
    ''' Allergy listing sets ReportPreFilter last, after the other properties; the reaction listing
    ''' below does not set it at all.
    ''' </summary>
    Sub MMRptMemAllergies(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptAllergyMst()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.Allergy
            .ReportName = "Allergy"
            .ReportType = REPORT_TYPES.FileMaintenance_10
            .ReportPreFilter = True
        End With

        ' As in the other ExitHere Subs, an error skips this reset because the handler returns
        ' below it.
        Cursor.Current = Cursors.Default

ExitHere:
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemAllergies")
        GoTo ExitHere

    End Sub

    ''' <summary>
    ''' Allergy reaction listing; same handler layout, without a pre-filter assignment.
    ''' </summary>
    Sub MMRptMemAllergyReactions(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptAllergyReactionMst()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.Allergy_Reaction
            .ReportName = "Allergy Reaction"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

ExitHere:
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemAllergyReactions")
        GoTo ExitHere

    End Sub

    ''' <summary>
    ''' Diagnosis category listing built by MMRptICDCategoryMst; same ExitHere error layout as the
    ''' allergy reports.
    ''' </summary>
    Sub MMRptMemDiagCategories(ByVal cRptSQL As MITAREXFileMaintRpts, ByVal cRptProperties As MITAREXRptProperties)

        On Error GoTo ErrorHandler

        With cRptSQL
            .MMRptICDCategoryMst()
        End With

        With cRptProperties
            .DrillType = REPORT_DRILLTYPES.Diagnosis_Cat
            .ReportName = "Diagnosis Categories"
            .ReportType = REPORT_TYPES.FileMaintenance_10
        End With

        Cursor.Current = Cursors.Default

ExitHere:
        mcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, "modReportListingsMem", "MMRptMemDiagCategories")
        GoTo ExitHere

    End Sub

End Class
