' Copies an incoming procedure record held in mcPatProc onto a charge object (mcCharge) attached
' to the current encounter. In update mode it refreshes an existing charge; otherwise it builds a
' new one. LoadChargeFromPatProc first loads or creates the charge and encounter, then uses
' DetermineAccessLevel to decide whether financial fields may be overwritten. It then copies
' descriptive, date, diagnosis, drug-code and anesthesia/behavioral data, and for new charges
' settles closing dates, payer and amount destination. A source value of "~" means the field was
' not supplied and the charge keeps its current value. The function returns True only when it
' reaches the end; every early exit and every runtime error returns False, with mcPayer cleared.
Imports GalraNo.Epm.Components.App
Imports System.Math
Imports System.Data

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Contract.AccountReceivable
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Manager.Audit.Client
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components.Insurance.AuthMaint

Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Contract.FinancialTransaction
Imports System.Windows.Forms
Imports GalraNo.Shared.Concurrency.Common
Imports System.Linq
Imports GalraNo.Manager.Claims
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXBizModel


    Private Function LoadChargeFromPatProc() As Boolean
        ' Prefix for every debug-log line this function writes, so its entries can be picked out
        ' of the shared log file.
        Const frame_title As String = "      In MITAREXBizModel::LoadChargeFromPatProc"
        Dim mcPayer As MITAREXPayer
        Dim sPayerID As String
        Dim AnesID As String
        Dim accessLevel As String
        Dim pDefaultClosingDate As String
        Dim sClosingDate As String = String.Empty
        Dim closingDateToCheckAgainst As String = String.Empty
        Dim dDiagDate As String
        Dim DiagCodeID As String
        ' The result starts False and is set True only at the bottom, so each GoTo L0 and the
        ' error handler report failure; runtime errors jump to L1.
        LoadChargeFromPatProc = False
        On Error GoTo L1

        gcMisc.WriteToDebugLogFile(frame_title & " -- Top of Procedure ")

        ' Update mode works on an existing charge. For one source application its id comes from
        ' msChargeID; otherwise it is looked up from the record's UniqID. A failed load ends the
        ' call with False.
        If meAction = ActionModes.ngActionUpdate Then
            Dim sChargeId As String
            If geSource = CType(4, SourceApplication) Then
                sChargeId = msChargeID
            Else
                sChargeId = GetChargeInfo(mcPatProc.UniqID)
            End If
            If Not LoadChargeObject(mcPatProc.EncID, sChargeId) Then
                LoadChargeFromPatProc = False
                GoTo L0
            End If
        Else
            ' Outside update mode no charge is loaded here; SetPatientAndEncounter is called with
            ' the record's encounter id, and the Nothing check below stops the run if no encounter
            ' is available afterwards.
            SetPatientAndEncounter(mcPatProc.EncID)
        End If

        If mcEncounter Is Nothing Then GoTo L0

        ' A charge loaded in update mode is reused; otherwise a fresh one is created and filled in
        ' below.
        If mcCharge Is Nothing Then
            mcCharge = New MITAREXCharge
        End If
        GetSimData()
        ' The payer id is captured before the insert branch can replace mcPatProc.PayerID with the
        ' encounter's first payer, so the anesthesia and behavioral routines use the payer from
        ' the incoming record.
        sPayerID = mcPatProc.PayerID
        With mcCharge
            .Parent = mcEncounter
            .EnterpriseID = mcPatProc.EnterpriseID
            .EMRUniqID = mcPatProc.UniqID
            .PracticeID = mcPatProc.PracticeID
            .LocationID = mcPatProc.LocationID

            'Sim Attributes access level is overridden depending on PatProcUpdateBySIM practice preference
            '-1) Updates are allowed                                                                                       
            ' 0) Updates are not allowed, it will be determined by changes
            ' 1) Updates are not allowed

            accessLevel = DetermineAccessLevel()

            ' Level "1" leaves before any field is copied, so the charge is untouched and the
            ' function returns False.
            If accessLevel = "1" Then 'If Update Not Allowed, Leave This Charge As Is
                GoTo L0

            ElseIf accessLevel = "-1" Then 'If Update Allowed, Blast Over Everything
                ' Full-overwrite level: each supplied financial field replaces the charge's value.
                ' With level "0" on insert, neither this branch nor the comparison below runs, so
                ' SIM, CPT4, quantity, amount and unit price are not taken from the record at all.
                If mcPatProc.ServiceItemID <> "~" Then .SIM = mcPatProc.ServiceItemID
                If mcPatProc.ServiceItemLibID <> "~" Then .SIMLibraryID = mcPatProc.ServiceItemLibID
                If mcPatProc.CPT4CodeID <> "~" Then .CPT4 = mcPatProc.CPT4CodeID
                If mcPatProc.Units <> "~" Then
                    ' An empty unit count defaults to 1 on both the charge and the record, so
                    ' later arithmetic using mcPatProc.Units works with a number.
                    If mcPatProc.Units = vbNullString Then
                        .Quantity = "1"
                        mcPatProc.Units = "1"
                    Else
                        .Quantity = mcPatProc.Units
                    End If
                End If
                If mcPatProc.Amount <> "~" Then
                    ' An empty amount is only normalized to "0" on the record here; the
                    ' unconditional amount copy after the override check then puts that "0" onto
                    ' the charge.
                    If mcPatProc.Amount = vbNullString Then
                        mcPatProc.Amount = CStr(0)
                    Else
                        .Amount = mcPatProc.Amount
                    End If
                End If
                If mcPatProc.UnitPrice <> "~" Then
                    If mcPatProc.UnitPrice = vbNullString Then
                        mcPatProc.UnitPrice = CStr(0)
                        .UnitPrice = CStr(0)
                    Else
                        .UnitPrice = mcPatProc.UnitPrice
                    End If
                End If
                ' PriceOverride flags a charge whose amount is not unit price times units. With
                ' unit price "10" and units "3" the product is 30, so amount "30" leaves it False
                ' and amount "35" sets it True. It is recomputed only when all three values were
                ' supplied.
                If (mcPatProc.Amount <> "~") And (mcPatProc.UnitPrice <> "~") And _
                (mcPatProc.Units <> "~") Then
                    .PriceOverride = Not ((Val(mcPatProc.UnitPrice) * mcPatProc.Units) = Val(mcPatProc.Amount))
                End If
                If mcPatProc.Amount <> "~" Then .Amount = mcPatProc.Amount

                If mcPatProc.UserDefined1UnitPrice <> "~" Then
                    ' A supplied user-defined price also becomes the amount and clears that
                    ' field's override flag, so any earlier override on it is dropped.
                    .UserDefined1UnitPrice = CDec(mcPatProc.UserDefined1UnitPrice)
                    .UserDefined1Amt = .UserDefined1UnitPrice
                    .UserDefined1PriceOverride = False
                End If

                If mcPatProc.UserDefined2UnitPrice <> "~" Then
                    .UserDefined2UnitPrice = CDec(mcPatProc.UserDefined2UnitPrice)
                    .UserDefined2Amt = .UserDefined2UnitPrice
                    .UserDefined2PriceOverride = False
                End If

            ElseIf accessLevel = "0" And _
               meAction = ActionModes.ngActionUpdate Then 'Ensure No Changes Have Been Made Prior To Allowing Updates

                ' Level "0" in update mode allows the rest of the copy only when the record's
                ' financial values match the stored charge. Amounts and unit prices compare
                ' through Val, so "30" and "30.00" match, while units compare as text against
                ' CStr(.Quantity). Any difference appends a message to gsErrorMessage and returns
                ' False without touching further fields.
                If Not ((mcPatProc.ServiceItemID = .SIM) And (mcPatProc.ServiceItemLibID = .SIMLibraryID) And _
                (mcPatProc.CPT4CodeID = .CPT4) And (mcPatProc.Units = CStr(.Quantity)) And _
                (Val(mcPatProc.Amount) = Val(.Amount)) And (Val(mcPatProc.UnitPrice) = Val(.UnitPrice))) Then
                    gsErrorMessage = gsErrorMessage & vbCrLf & "Financial data for this charge cannot be updated because the process date has changed (24 hour rule)."
                    GoTo L0
                End If

            End If

            ' Place of service stores both the code and its description, read from the
            ' ct_place_serv code file.
            If mcPatProc.PlaceOfService <> "~" Then
                .PlaceOfServiceCode = mcPatProc.PlaceOfService
                .PlaceOfService = gcODBC.DBGetCodeFileDesc("ct_place_serv", mcPatProc.PlaceOfService, 0, Nothing)
            End If

            ' The description comes from the record's CPT4 code id even where the access level
            ' kept the charge's own CPT4 value, as with level "0" on insert.
            If mcPatProc.CPT4CodeID <> "~" Then
                .CPT4Description = gcODBC.DBGetCodeFileDesc("mf_cpt4_code_mstr,description,cpt4_code_id", mcPatProc.CPT4CodeID, 0, Nothing)
            End If

            If mcPatProc.OptikOrderID <> "~" Then .OptikOrderId = mcPatProc.OptikOrderID
            If mcPatProc.ModifierID1 <> "~" Then .CPT4Modifier1 = mcPatProc.ModifierID1
            If mcPatProc.ModifierID2 <> "~" Then .CPT4Modifier2 = mcPatProc.ModifierID2
            If mcPatProc.ModifierID3 <> "~" Then .CPT4Modifier3 = mcPatProc.ModifierID3
            If mcPatProc.ModifierID4 <> "~" Then .CPT4Modifier4 = mcPatProc.ModifierID4
            ' Service dates are normalized through gcODBC.DBFormat before being stored on the
            ' charge.
            If mcPatProc.ServiceDate <> "~" Then .BeginServiceDate = gcODBC.DBFormat(mcPatProc.ServiceDate, 13, True)
            ' On insert a missing or empty end date takes the begin date. On update "~" keeps the
            ' stored end date, and only an explicit empty value resets it to the begin date.
            If meAction = ActionModes.ngActionInsert Then
                If (mcPatProc.EndServiceDate = "~") Or (mcPatProc.EndServiceDate = vbNullString) Then
                    .EndServiceDate = .BeginServiceDate
                Else
                    .EndServiceDate = gcODBC.DBFormat(mcPatProc.EndServiceDate, 13, True)
                End If
            Else
                If mcPatProc.EndServiceDate <> "~" Then
                    If mcPatProc.EndServiceDate = vbNullString Then
                        .EndServiceDate = .BeginServiceDate
                    Else
                        .EndServiceDate = gcODBC.DBFormat(mcPatProc.EndServiceDate, 13, True)
                    End If
                End If
            End If

            ' For rental charges on a rental encounter, quantity and amount are recomputed from
            ' the service dates. This replaces any quantity or amount copied earlier and clears
            ' PriceOverride.
            If .RentalInd = "Y" Then
                If .Parent IsNot Nothing Then
                    If TypeOf .Parent Is MITAREXEncounter Then
                        Dim oEnc As MITAREXEncounter
                        oEnc = .Parent
                        If oEnc.RentalInd Then
                            Dim i As Integer = 0
                            If mcCharge.RentalDurationPerUnit = "1" Then
                                ' Daily rental counts both ends of the range: 01/15 to 01/17 gives
                                ' 2 days plus 1, quantity 3.
                                i = DateDiff(DateInterval.Day, CDate(VB6.Format(.BeginServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(.EndServiceDate, "mm/dd/yyyy"))) + 1
                            ElseIf mcCharge.RentalDurationPerUnit = "2" Then
                                Dim iMonths, iDays As Integer
                                Dim dTempDate As Date
                                ' Monthly rental counts whole calendar months and adds one more
                                ' when the end date runs past the day before the same
                                ' day-of-month. Begin 01/15 and end 03/20 give 2 months, a cut-off
                                ' of 03/14, a day difference of -6 and quantity 3; an end of 03/14
                                ' gives a difference of 0 and quantity 2.
                                iMonths = DateDiff(DateInterval.Month, CDate(VB6.Format(.BeginServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(.EndServiceDate, "mm/dd/yyyy")))
                                dTempDate = DateAdd(DateInterval.Month, iMonths, .BeginServiceDate)
                                dTempDate = DateAdd(DateInterval.Day, -1, dTempDate)
                                iDays = DateDiff(DateInterval.Day, CDate(VB6.Format(.EndServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(dTempDate, "mm/dd/yyyy")))
                                If iDays >= 0 Then
                                    i = iMonths
                                Else
                                    i = 1 + iMonths
                                End If
                            End If
                            ' If RentalDurationPerUnit is neither "1" nor "2", i stays 0, so
                            ' quantity and amount become 0. Otherwise, for example, unit price 20
                            ' with quantity 3 gives amount 60.
                            .Quantity = i
                            .Amount = Val(.UnitPrice) * CDbl(mcCharge.Quantity)
                            .PriceOverride = False
                        End If
                    End If
                End If
            End If

            If mcPatProc.Quadrant <> "~" Then .Quadrant = mcPatProc.Quadrant
            ' The EDR surface descriptor uses -1 rather than "~" to mean not supplied.
            If mcPatProc.EDRSurfaceDescriptor <> -1 Then .EDRSurfaceDescriptor = mcPatProc.EDRSurfaceDescriptor
            If mcPatProc.IsSupernumerary <> "~" Then .IsSupernumerary = mcPatProc.IsSupernumerary
            If mcPatProc.IsDefective <> "~" Then .IsDefective = mcPatProc.IsDefective
            If mcPatProc.NotApplicableDate <> "~" Then .NotApplicableDate = mcPatProc.NotApplicableDate
            If mcPatProc.ApprovedDate <> "~" Then .ApprovedDate = mcPatProc.ApprovedDate
            If mcPatProc.IsDental <> "~" Then .IsDental = mcPatProc.IsDental
            If mcPatProc.Tooth <> "~" Then .Tooth = mcPatProc.Tooth
            If mcPatProc.Surface <> "~" Then .Surface = mcPatProc.Surface
            If mcPatProc.ProviderID <> "~" Then .RenderingID = mcPatProc.ProviderID
            ' Referring provider id and name are copied only when the practice preference read
            ' here is on; otherwise the charge keeps its referring values.
            If CBool(gcODBC.GetPracticePref(CType(1744, PreferenceKeyID), False)) AndAlso mcPatProc.ReferringProviderID <> "~" Then .ReferringID = mcPatProc.ReferringProviderID
            If CBool(gcODBC.GetPracticePref(CType(1744, PreferenceKeyID), False)) AndAlso mcPatProc.ReferringProviderName <> "~" Then .ReferringName = mcPatProc.ReferringProviderName
            If mcPatProc.MidLevelID <> "~" Then .MidLevelID = mcPatProc.MidLevelID
            If mcPatProc.BatchInfo <> "~" Then .BatchInfo = mcPatProc.BatchInfo
            If mcPatProc.SurfaceDescription <> "~" Then .SurfaceDescription = mcPatProc.SurfaceDescription
            If mcPatProc.Narrative <> "~" Then .Narrative = mcPatProc.Narrative
            If mcPatProc.Note <> "~" Then .Note = mcPatProc.Note
            ' When this practice preference is on and a note was supplied, the note becomes the
            ' narrative and the charge's note is cleared, overriding the narrative copied just
            ' above.
            If gcODBC.GetPracticePref(CType(1941, PreferenceKeyID), False) And mcPatProc.Note <> vbNullString And mcPatProc.Note <> "~" Then
                .Narrative = mcPatProc.Note
                .Note = Nothing
            End If
            If mcPatProc.RevenueCode <> "~" Then .RevenueCode = mcPatProc.RevenueCode

            ' Exception origin joins the record's location, provider, payer and exception values
            ' with slashes, so "L1", "P2", "Y3" and "E" give "L1/P2/Y3/E". An empty exception
            ' leaves the stored origin as is.
            If Not mcPatProc.SIMException = "~" Then
                If Not mcPatProc.SIMException = vbNullString Then
                    .ExceptionOrigin = CStr(mcPatProc.LocationID & "/" & mcPatProc.ProviderID & "/" & mcPatProc.PayerID & "/" & mcPatProc.SIMException)
                End If
            End If

            'Set charge diagnosis and encounter diagnosis, this is first time diags get set
            mcEncounter.Diagnoses.Load(mcEncounter)
            ' Both the encounter and the charge diagnosis lists are loaded before any slot is
            ' applied, so ProcessDiagnosis works against the current lists.
            mcCharge.Diagnoses.Load(mcCharge)
            '--Diagnosis 1
            If Trim(mcPatProc.DiagnosisCodeID1) <> "~" Then
                ' Each slot clears the out values first, so a lookup that returns nothing cannot
                ' reuse the previous slot's code and date.
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID1, Trim(mcPatProc.DiagnosisCodeID1), DiagCodeID, dDiagDate)
                ' Slots are zero-based: DiagnosisCodeID1 goes to position 0 and DiagnosisCodeID12
                ' to position 11. A slot is applied only when both a code id and a date came back
                ' from GetDiagDesc; Len of Nothing is 0.
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 0, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 2
            If Trim(mcPatProc.DiagnosisCodeID2) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID2, Trim(mcPatProc.DiagnosisCodeID2), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 1, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 3
            If Trim(mcPatProc.DiagnosisCodeID3) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID3, Trim(mcPatProc.DiagnosisCodeID3), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 2, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 4
            If Trim(mcPatProc.DiagnosisCodeID4) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID4, Trim(mcPatProc.DiagnosisCodeID4), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 3, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 5
            If Trim(mcPatProc.DiagnosisCodeID5) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID5, Trim(mcPatProc.DiagnosisCodeID5), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 4, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 6
            If Trim(mcPatProc.DiagnosisCodeID6) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID6, Trim(mcPatProc.DiagnosisCodeID6), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 5, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 7
            If Trim(mcPatProc.DiagnosisCodeID7) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID7, Trim(mcPatProc.DiagnosisCodeID7), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 6, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 8
            If Trim(mcPatProc.DiagnosisCodeID8) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID8, Trim(mcPatProc.DiagnosisCodeID8), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 7, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 9
            If Trim(mcPatProc.DiagnosisCodeID9) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID9, Trim(mcPatProc.DiagnosisCodeID9), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 8, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 10
            If Trim(mcPatProc.DiagnosisCodeID10) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID10, Trim(mcPatProc.DiagnosisCodeID10), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 9, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 11
            If Trim(mcPatProc.DiagnosisCodeID11) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID11, Trim(mcPatProc.DiagnosisCodeID11), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 10, DiagCodeID, dDiagDate)
            End If

            '--Diagnosis 12
            If Trim(mcPatProc.DiagnosisCodeID12) <> "~" Then
                dDiagDate = Nothing
                DiagCodeID = Nothing
                GetDiagDesc(mcPatProc.DiagnosisCodeLibID12, Trim(mcPatProc.DiagnosisCodeID12), DiagCodeID, dDiagDate)
                If Len(dDiagDate) > 0 And Len(DiagCodeID) > 0 Then ProcessDiagnosis(mcCharge, mcEncounter, 11, DiagCodeID, dDiagDate)
            End If
            'END--Set charge diagnosis and encounter diagnosis, this is first time diags get set

            If mcPatProc.StartTime <> "~" Then .StartTime = mcPatProc.StartTime
            If mcPatProc.StopTime <> "~" Then .StopTime = mcPatProc.StopTime
            If mcPatProc.TotalTime <> "~" Then .TotalTime = mcPatProc.TotalTime
            If mcPatProc.BaseUnit <> "~" Then .BaseUnit = mcPatProc.BaseUnit
            If mcPatProc.AltCode <> "~" Then .AltCode = mcPatProc.AltCode
            If mcPatProc.AnesthesiaBillingInd <> "~" Then .AnesthesiaBillingInd = mcPatProc.AnesthesiaBillingInd
            If mcPatProc.BHBillingInd <> "~" Then .BHBillingInd = mcPatProc.BHBillingInd
            If mcPatProc.RxOnFileInd <> "~" Then .RxOnFileInd = mcPatProc.RxOnFileInd
            If mcPatProc.NationalDrugCode <> "~" Then .NationalDrugCode = mcPatProc.NationalDrugCode
            ' When no drug code is present (empty, not "~"), a default is derived from the
            ' record's CPT4 code id and written back to both the record and the charge.
            If String.IsNullOrEmpty(mcPatProc.NationalDrugCode) Then
                mcPatProc.NationalDrugCode = GetDefaultNDC(mcPatProc.CPT4CodeID)
                .NationalDrugCode = mcPatProc.NationalDrugCode
            End If

            If mcPatProc.SurgicalCPT4Cd <> "~" Then .SurgicalCPT4Cd = mcPatProc.SurgicalCPT4Cd
            If mcPatProc.SurgicalCPT4Desc <> "~" Then .SurgicalCPT4Desc = mcPatProc.SurgicalCPT4Desc
            If mcPatProc.ASACrosswalkLibId <> "~" Then .ASACrosswalkLibId = mcPatProc.ASACrosswalkLibId
            If mcPatProc.MDAProviderID <> "~" Then .MDAProviderID = mcPatProc.MDAProviderID

            If mcPatProc.NDC_Basis_Of_Measure <> "~" Then .BasisOfMeasure = mcPatProc.NDC_Basis_Of_Measure
            If mcPatProc.NDC_Unit_Count <> "~" Then .DrugUnitCount = mcPatProc.NDC_Unit_Count
            ' When a drug code exists but the basis of measure or unit count is still empty,
            ' GetNDCDetails supplies them: element 0 is the basis and element 1 the unit count.
            ' Only the empty ones are filled.
            If Not String.IsNullOrEmpty(.NationalDrugCode) AndAlso (String.IsNullOrEmpty(.BasisOfMeasure) Or String.IsNullOrEmpty(.DrugUnitCount)) Then
                Dim strNDCResults() As String = GetNDCDetails(.NationalDrugCode, .CPT4)
                If String.IsNullOrEmpty(.BasisOfMeasure) Then
                    .BasisOfMeasure = strNDCResults(0)
                End If
                If String.IsNullOrEmpty(.DrugUnitCount) Then
                    .DrugUnitCount = strNDCResults(1)
                End If
            End If

            'If practice pref 122 is set to split anesthesia units, add rows to pat proc
            If .AnesthesiaBillingInd = "Y" Or .BHBillingInd = "Y" Then
                ' The block is entered on the charge's indicators, which may come from a stored
                ' charge when the record sent "~". Which routine runs depends on the record's own
                ' indicators; if neither is "Y", only the totals are copied back.
                gcMisc.WriteToDebugLogFile(frame_title & " -- Anes_flag = Y")
                gcMisc.WriteToDebugLogFile(frame_title & " -- sPayerID " & sPayerID)
                AnesID = GetAnesModifierLibId(sPayerID)
                gcMisc.WriteToDebugLogFile(frame_title & " -- AnesID " & AnesID)
                ' Val drops trailing non-numeric text and turns an empty time into "0", so "45
                ' min" becomes "45" before the anesthesia or behavioral routine uses it.
                mcPatProc.TotalTime = CStr(Val(mcPatProc.TotalTime))
                If mcPatProc.AnesthesiaBillingInd = "Y" Then
                    ProcessAnesthesiaChargeChange(Val(mcPatProc.BaseUnit), _
                    (mcPatProc.UnitPrice), sPayerID, mcPatProc.ServiceDate, _
                    mcPatProc.StartTime, mcPatProc.StopTime, mcPatProc.TotalTime, _
                    mcPatProc.Amount, AnesID, mcPatProc.ModifierID1, _
                    mcPatProc.ModifierID2, mcPatProc.ModifierID3, _
                    mcPatProc.ModifierID4, mcPatProc.AnesthesiaModifierUnit, _
                    mcPatProc.AnesthesiaTimeBasedUnit, _
                    mcPatProc.AnesthesiaTimeBasedUnit, mcPatProc.ServiceItemID, _
                    mcCharge, mcEncounter, mcPatProc.ProviderID, _
                    "N")
                ElseIf mcPatProc.BHBillingInd = "Y" Then
                    ' The behavioral routine gets no base unit, and afterwards the quantity
                    ' follows the same empty-to-1 rule as the full-overwrite branch.
                    Call ProcessBehavioralChargeChange( _
                    mcPatProc.UnitPrice, sPayerID, mcPatProc.ServiceDate, _
                    mcPatProc.StartTime, mcPatProc.StopTime, mcPatProc.TotalTime, _
                    mcPatProc.Amount, AnesID, mcPatProc.ModifierID1, _
                    mcPatProc.ModifierID2, mcPatProc.ModifierID3, _
                    mcPatProc.ModifierID4, mcPatProc.ServiceItemID, _
                    mcPatProc.ServiceItemLibID, 0, mcPatProc.Units)
                    If mcPatProc.Units <> "~" Then
                        If mcPatProc.Units = vbNullString Then
                            .Quantity = "1"
                            mcPatProc.Units = "1"
                        Else
                            .Quantity = mcPatProc.Units
                        End If
                    End If
                End If
                ' Total time and amount are taken from the record after the routine has run,
                ' replacing what was copied to the charge earlier.
                .TotalTime = mcPatProc.TotalTime
                .Amount = mcPatProc.Amount
                gcMisc.WriteToDebugLogFile(frame_title & " -- StartTime " & mcPatProc.StartTime & " StopTime " & mcPatProc.StopTime)
                gcMisc.WriteToDebugLogFile(frame_title & " -- Total Time " & .TotalTime)
                gcMisc.WriteToDebugLogFile(frame_title & " -- Total Amount " & .Amount)
            End If

            If meAction = ActionModes.ngActionInsert Then
                ' New charges get a fresh GUID. In-progress encounters keep the charge in
                ' progress, with empty closing and override dates.
                .Id = gcODBC.CreateGUID
                If mcEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress Then
                    .ClosingDate = mmEmptyDate
                    .OverrideClosingDate = mmEmptyDate
                    .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress
                Else
                    ' For one source application with a supplied closing date, the date is raised
                    ' to the practice minimum from preference when it is earlier. A supplied 01/05
                    ' with a minimum of 01/10 stores 01/10 and sets gsErrorMessage.
                    ' OverrideClosingDate then records the practice default closing date whenever
                    ' the stored closing date differs from it.
                    If (geSource = CType(7, SourceApplication)) And (Len(Trim(mcPatProc.ClosingDate)) > 0) Then
                        sClosingDate = CDate(gcODBC.DBFormat(mcPatProc.ClosingDate, 13, True))
                        If Len(gcODBC.GetPracticePref(CType(1757, PreferenceKeyID), False)) > 0 Then
                            closingDateToCheckAgainst = gcODBC.DBFormat(CStr(gcODBC.GetPracticePref(CType(1757, PreferenceKeyID), False)), 13, True)
                            If CDate(sClosingDate) < CDate(closingDateToCheckAgainst) Then
                                gcMisc.WriteToDebugLogFile("      Charge Override Date was ignored for Date. Minimum date of " & closingDateToCheckAgainst & " was used instead of " & sClosingDate & ".")
                                gsErrorMessage = "Charge Override Date was ignored for Date. Minimum date of " & closingDateToCheckAgainst & " was used instead of " & sClosingDate & "."
                                sClosingDate = closingDateToCheckAgainst
                            End If
                        End If
                        If IsDate(sClosingDate) Then
                            .ClosingDate = sClosingDate
                        End If
                        pDefaultClosingDate = gcODBC.DBFormat(GetPracClosingDate(Nothing), 13, True)
                        If (.ClosingDate <> pDefaultClosingDate) Then
                            .OverrideClosingDate = pDefaultClosingDate
                        End If
                    ElseIf Len(gsSessionSettingsClosingDate) > 0 Then
                        ' A session closing date takes priority over the record's; the override
                        ' date then holds the practice closing date in MM/DD/YYYY form.
                        .ClosingDate = gsSessionSettingsClosingDate
                        .OverrideClosingDate = GetPracClosingDate("MM/DD/YYYY")
                    Else
                        'If closing date is null set it to the default closing date
                        pDefaultClosingDate = gcODBC.DBFormat(GetPracClosingDate(Nothing), 13, True)
                        ' Without a session date, an empty record closing date falls back to the
                        ' practice default. A supplied one is kept, and the default goes to the
                        ' override date when the two differ.
                        If mcPatProc.ClosingDate = vbNullString Then
                            .ClosingDate = pDefaultClosingDate
                        Else
                            .ClosingDate = gcODBC.DBFormat(mcPatProc.ClosingDate, 13, True)
                            If (.ClosingDate <> pDefaultClosingDate) Then
                                .OverrideClosingDate = pDefaultClosingDate
                            End If
                        End If
                    End If
                End If
                ' The encounter's first payer becomes the primary payer and also replaces the
                ' record's PayerID, which decides the amount destination below. With no payers
                ' loaded, the primary payer is cleared but the record's PayerID is left as it was.
                If mcCharge.Parent.Payers.Load(mcCharge.Parent) Then
                    mcPayer = mcCharge.Parent.Payers.First
                    If mcPayer IsNot Nothing Then
                        mcPatProc.PayerID = mcPayer.Id
                        .PrimaryPayer = mcPatProc.PayerID
                    Else
                        .PrimaryPayer = Nothing
                    End If
                Else
                    .PrimaryPayer = Nothing
                End If

                ' With no payer, or with patient responsibility set to "Y", the amount goes to the
                ' patient; otherwise it goes to the first coordination-of-benefits amount.
                If (mcPatProc.PayerID = vbNullString) Or (mcPatProc.PatRespInd = "Y") Then
                    .PatientAmount = mcPatProc.Amount
                    .AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationPatient
                Else
                    .COB1Amount = mcPatProc.Amount
                    .AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault
                End If

                .NewCharge = True
                .Creator = gcMisc.User
                .CreateDate = gcODBC.DBGetDateTime("NOW")

            Else
                ' Existing charges are only flagged as not new; closing dates, payer and amounts
                ' are not reset in update mode.
                .NewCharge = False
            End If

            If mcPatProc.SIMForm <> "~" Then .SIMForm = mcPatProc.SIMForm

            ' Signature and modification time are stamped on every run that reaches this point,
            ' insert or update.
            .Signature = gcMisc.User
            .ModDate = gcODBC.DBGetDateTime("NOW")
        End With
        LoadChargeFromPatProc = True
        gcMisc.WriteToDebugLogFile(frame_title & " -- Bottom of Procedure ")

L0:
        ' Common exit, reached from success, every early return and the error handler, so the
        ' payer reference is cleared on each path.
        mcPayer = Nothing
        Exit Function

L1:
        ' Runtime errors are reported through MMErrorMsg and appended to gsErrorMessage with the
        ' class and function name. The function then returns False through the common exit.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadChargeFromPatProc")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LoadChargeFromPatProc"
        GoTo L0
    End Function

End Class
