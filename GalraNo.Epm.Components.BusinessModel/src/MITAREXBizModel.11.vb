' Decides, from the application mode and the insert or update action, whether a charge is saved to
' billing and whether an EMR patient procedure is added or updated. ProcessCharge gates
' SaveCharge, and ProcessPatProc gates SavePatientProcedure. SavePatientProcedure either builds
' mcPatProc from mcCharge through PopulatePatientProc or fills it with GetSimData, then calls
' AddEMRPatProc or UpdateEMRPatProc. These methods share meAppMode, meAction, mcCharge, mcPatProc,
' mbLinkedProc and meReturn. GetNDCDetails is a separate lookup of an NDC's basis of measure and
' drug unit count.
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Licensing
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports Account = GalraNo.Contract.FinancialTransaction.Account
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.EncounterSearch
Imports GalraNo.Epm.Components.InsuranceCheck
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.App
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports CommonData = GalraNo.Contract.FinancialTransaction.CommonData
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.Crypto
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXBizModel

    ''' <summary>
    ''' Returns a three-slot array: slot 0 holds the basis of measure and slot 1 the drug unit
    ''' count, both trimmed. Slot 2 is never filled, and when no matching row exists all slots stay
    ''' Nothing.
    ''' </summary>
    Private Function GetNDCDetails(ByVal NDCID As String, ByVal CPTCode As String) As String()
        Dim oDB As MITAREXTransType = New MITAREXTransType
        ' DBLoadArray fills this array. The reads below take first index 1 and 2 for the two
        ' selected columns in order, with second index 1 for the first row.
        Dim mvarNDCArray(2, 0) As String
        Dim mvarReturnArray(2) As String
        Dim mvarRows As Integer
        Dim mvarCol As Short
        Dim mvarReturn As Short
        'Init Transaction type
        With oDB
            .Init()
            .Trans = " select top 1 "
            .Table = " ndc_mstr "
            .Columns = " basis_of_measure,drug_unit_count "
            ' Single quotes in the CPT and NDC values are doubled so they stay inside the SQL
            ' literals. The library is the practice's default NDC library, and "top 1" with the
            ' descending create_timestamp order keeps only the newest matching row.
            .Where = " Where  cpt4_code_id ='" & Replace(CPTCode, "'", "''") & "' and  ndc_id = '" & Replace(NDCID, "'", "''") & "' AND library_id = '" & gcODBC.GetPracticePref(PreferenceKeyID.ngPracticeDefaultNDCLibraryId, False) & "' " & _
                " order by  create_timestamp desc"
        End With
        'DB Call1
        mvarReturn = gcMisc.Process(gcODBC.DBLoadArray(oDB, mvarNDCArray, mvarCol, mvarRows))

        ' Without a row, the array is returned untouched, so callers must allow for Nothing
        ' entries.
        If mvarRows > 0 Then
            mvarReturnArray(0) = Trim(mvarNDCArray(1, 1))
            mvarReturnArray(1) = Trim(mvarNDCArray(2, 1))

        End If
        oDB = Nothing
        Return mvarReturnArray
    End Function

    ''' <summary>
    ''' In Both mode, SaveCharge is skipped only when there is no charge and the patient procedure
    ''' suppresses billing. EPMOnly always saves, and EMROnly never does. When nothing is saved,
    ''' meReturn keeps its prior value.
    ''' </summary>
    Private Sub ProcessCharge()

        If meAppMode = BizModelApplicationMode.ngBizAppModeBoth Then
            If mcCharge Is Nothing Then
                ' Reaching this line requires mcPatProc to be set, because mcCharge is Nothing
                ' here.
                If mcPatProc.SuppressBilling <> "Y" Then
                    meReturn = SaveCharge()
                End If
            Else
                meReturn = SaveCharge()

            End If

        End If

        If meAppMode = BizModelApplicationMode.ngBizAppModeEPMOnly Then
            meReturn = SaveCharge()
        End If
    End Sub
    Private Sub ProcessPatProc()

        ' Reset first so that a return code left by earlier work does not leak out when no patient
        ' procedure is saved.
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeResume
        'CH01
        If meAppMode = BizModelApplicationMode.ngBizAppModeBoth Then
            ' In Both mode, a procedure is saved when there is no charge, or when the charge is
            ' flagged as an EMR procedure. EPMOnly mode never saves one.
            If mcCharge Is Nothing Then
                SavePatientProcedure()
            Else
                If mcCharge.EMRPatProc Then
                    SavePatientProcedure()
                End If
            End If
        End If
        If meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly Then
            SavePatientProcedure()
        End If
    End Sub
    Private Sub SavePatientProcedure()
        Dim mbBillable As Boolean
        'CH02
        If meAction = ActionModes.ngActionInsert Then
            ' This branch builds the procedure from the charge. In the Else branch mcPatProc must
            ' already exist, because it is dereferenced directly.
            If Not mcCharge Is Nothing And mcPatProc Is Nothing Then
                'Under this circumstance a patient procedure needs to be on the business object...
                PopulatePatientProc()
            Else
                ' VB treats a Nothing string as equal to "", so a blank, whitespace-only or "~"
                ' group name triggers the service item lookup.
                If Trim(mcPatProc.ServiceItemGroupName) = Nothing Or mcPatProc.ServiceItemGroupName = "~" Then 'CH07
                    GetSimData()
                End If
            End If
            AddEMRPatProc()
        ElseIf meAction = ActionModes.ngActionUpdate Then
            ' On update, a charge without a procedure is rebuilt only when it is linked, and it is
            ' then marked not billable. Otherwise the method returns with nothing written.
            If Not mcCharge Is Nothing And mcPatProc Is Nothing Then
                'Patient Procedure should already have been populated in the CheckoutEncounter method
                If mbLinkedProc Then
                    mbBillable = False
                    PopulatePatientProc()
                Else
                    Exit Sub 'CD remains unbillable 
                End If
            Else
                ' Billable is False only for a linked procedure whose billing is not suppressed.
                ' For example, linked with SuppressBilling "Y" gives True, and unlinked gives
                ' True.
                If Not mcPatProc.SuppressBilling = "Y" And mbLinkedProc Then
                    mbBillable = False
                Else
                    mbBillable = True
                End If
                If meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly Then 'CH01
                    mbBillable = True
                End If
                GetSimData()
            End If
            ' The update runs only when the procedure carries a unique ID, so a procedure without
            ' one is silently left as is.
            If Not mcPatProc.UniqID = Nothing Then 'CH07 - if emr6000 flag then mcPatProc.UniqID would be set

                UpdateEMRPatProc(mbBillable)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the charge's fields onto mcPatProc, creating it when absent. When the charge has no
    ''' service item library, it resolves one first.
    ''' </summary>
    Private Sub PopulatePatientProc()
        Dim etlSourceProductID As CommonData.ServiceItemLibrarySource
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::PopulatePatientProc -- BizGetSimLibIdForEncounter: Begin")
        Dim myDiagnosisCodeID As String = String.Empty
        Dim i As Short
        Dim myRenderingID As System.Guid
        Dim myDiag As MITAREXDiagnosis
        Dim myPrimaryPayerGuid As System.Guid
        Dim myLocationGuid As System.Guid
        Dim myPatientGuid As System.Guid
        Dim myDOS As DateTime = DateTime.MinValue

        Dim mySuffix As String

        If mcPatProc Is Nothing Then
            mcPatProc = New MITAREXPatProc

        End If

        With mcPatProc
            .EnterpriseID = mcCharge.EnterpriseID
            .PersonID = mcCharge.Parent.PersonID
            .EncID = mcCharge.Parent.EncounterID
            .CPT4CodeID = mcCharge.CPT4
            .ServiceItemID = mcCharge.SIM
            .ServiceItemDesc = mcCharge.SIMDescription

            If mcCharge.SIMLibraryID = Nothing Then
                ' A parse that fails leaves the Guid as Guid.Empty, and that value is then passed
                ' on to the lookups.
                Guid.TryParse(mcCharge.Parent.EncounterID, myPatientGuid)
                Guid.TryParse(mcCharge.RenderingID, myRenderingID)
                Guid.TryParse(mcCharge.PrimaryPayer, myPrimaryPayerGuid)
                Guid.TryParse(mcCharge.LocationID, myLocationGuid)
                ' A missing begin date falls back to the database's current date.
                If String.IsNullOrEmpty(mcCharge.BeginServiceDate) Then
                    myDOS = VB6.Format(gcODBC.DBGetDateTime("mm/dd/yyyy"))
                Else
                    myDOS = mcCharge.BeginServiceDate
                End If
                ' Without an encounter ID, the library is chosen from enterprise, practice,
                ' rendering provider, payer, location and date of service. With one, it is chosen
                ' by encounter.
                If String.IsNullOrEmpty(mcCharge.Parent.EncounterID) Then
                    .ServiceItemLibID = BizGetSimLibIdForEncounter(myPatientGuid, gcMisc.EnterpriseID, gcMisc.PracticeID, myRenderingID, myPrimaryPayerGuid, myLocationGuid, Guid.Empty, myDOS, etlSourceProductID, "").ToString.ToUpper
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::PopulatePatientProc -- BizGetSimLibIdForEncounter:  ServiceItemLibID = " & .ServiceItemLibID)
                Else
                    ' Explicit credentials are passed only when user, password and DSN are all
                    ' non-blank.
                    If String.IsNullOrWhiteSpace(gsDBUser) OrElse String.IsNullOrWhiteSpace(gsDBPassword) Then
                        .ServiceItemLibID = BizGetSimLibIdByEncounter(myPatientGuid, etlSourceProductID).ToString.ToUpper
                    ElseIf String.IsNullOrWhiteSpace(gsDSN) Then
                        .ServiceItemLibID = BizGetSimLibIdByEncounter(myPatientGuid, etlSourceProductID).ToString.ToUpper
                    Else
                        .ServiceItemLibID = BizGetSimLibIdByEncounter(myPatientGuid, etlSourceProductID, gsDBUser, gsDBPassword, gsDSN).ToString.ToUpper
                    End If

                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::PopulatePatientProc --  BizGetSimLibIdByEncounter:  ServiceItemLibID = " & .ServiceItemLibID)
                End If
            Else
                .ServiceItemLibID = mcCharge.SIMLibraryID
            End If

            ' The resolved IDs are upper-cased so they can match this upper-case empty Guid. On a
            ' match, only the enterprise, person, encounter, CPT, service item and library fields
            ' have been set when the method exits.
            If .ServiceItemLibID = Guid.Empty.ToString.ToUpper Then
                Exit Sub
            End If

            .PracticeID = mcCharge.PracticeID
            .LocationID = mcCharge.LocationID
            ' The payer is kept only when its trimmed text is 36 characters long, the length of a
            ' hyphenated Guid. For example, "ABC" becomes Nothing.
            If Len(Trim(mcCharge.PrimaryPayer)) = 36 Then
                .PayerID = mcCharge.PrimaryPayer
            Else
                .PayerID = Nothing
            End If
            .Note = mcCharge.Note
            .Units = mcCharge.Quantity
            .Amount = mcCharge.Amount
            .ModifierID1 = mcCharge.CPT4Modifier1
            .ModifierID2 = mcCharge.CPT4Modifier2
            .ModifierID3 = mcCharge.CPT4Modifier3
            .ModifierID4 = mcCharge.CPT4Modifier4
            .PlaceOfService = mcCharge.PlaceOfServiceCode
            ' The begin date is normalised to mm/dd/yyyy before the database date formatting is
            ' applied.
            .ServiceDate = gcODBC.DBFormat(VB6.Format(mcCharge.BeginServiceDate, "mm/dd/yyyy"), GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False)
            .Quadrant = mcCharge.Quadrant
            .EDRSurfaceDescriptor = mcCharge.EDRSurfaceDescriptor
            .IsSupernumerary = mcCharge.IsSupernumerary
            .IsDefective = mcCharge.IsDefective
            .NotApplicableDate = mcCharge.NotApplicableDate
            .ApprovedDate = mcCharge.ApprovedDate
            .IsDental = mcCharge.IsDental
            .Tooth = mcCharge.Tooth
            .Surface = mcCharge.Surface
            .ProviderID = mcCharge.RenderingID 'CH04
            .ReferringProviderID = mcCharge.ReferringID
            .ReferringProviderName = mcCharge.ReferringName
            .AssistingProviderID = mcCharge.MidLevelID
            .UniqID = mcCharge.EMRUniqID
            .StartTime = mcCharge.StartTime ' CH06
            .StopTime = mcCharge.StopTime 'CH06
            .TotalTime = mcCharge.TotalTime 'CH06
            .BaseUnit = mcCharge.BaseUnit
            .AltCode = mcCharge.AltCode
            .AnesthesiaBillingInd = mcCharge.AnesthesiaBillingInd 'CH10
            .BHBillingInd = mcCharge.BHBillingInd 'CH12
            .RxOnFileInd = mcCharge.RxOnFileInd 'CH10

            .NationalDrugCode = mcCharge.NationalDrugCode
            .NDC_Basis_Of_Measure = mcCharge.BasisOfMeasure 'CH12
            ' An empty unit count leaves any value already on mcPatProc unchanged.
            If Not String.IsNullOrEmpty(mcCharge.DrugUnitCount) Then  'CH12
                .NDC_Unit_Count = mcCharge.DrugUnitCount
            End If   'CH12

            If meAction = ActionModes.ngActionInsert Then 'CH08  Never set these two fields on updates!
                .ServiceItemGroupName = mcCharge.ServiceItemGroupName
                .ServiceItemGroupSeqNbr = mcCharge.ServiceItemGroupSeqNbr
                .SourceProductID = "EPM"
            End If

            ' Only the first four diagnoses map to slots; any beyond four match no Case and are
            ' ignored.
            For i = 1 To mcCharge.Diagnoses.Count
                Select Case i
                    Case 1
                        mySuffix = Nothing
                    Case 2 To 4
                        mySuffix = "_" & i
                End Select
                ' Cleared on each pass, so a Nothing diagnosis writes an empty code to its slot
                ' rather than the previous diagnosis's code.
                myDiagnosisCodeID = String.Empty
                myDiag = mcCharge.Diagnoses(i)
                If Not myDiag Is Nothing Then
                    With myDiag
                        myDiagnosisCodeID = .ICD9
                    End With
                End If

                Select Case i
                    Case 1
                        .DiagnosisCodeID1 = myDiagnosisCodeID
                        ' Every diagnosis slot uses the practice's default problem library,
                        ' whatever the source of the code.
                        .DiagnosisCodeLibID1 = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ngPracticeDefaultProblemLibraryId, False)
                    Case 2
                        .DiagnosisCodeID2 = myDiagnosisCodeID
                        .DiagnosisCodeLibID2 = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ngPracticeDefaultProblemLibraryId, False)
                    Case 3
                        .DiagnosisCodeID3 = myDiagnosisCodeID
                        .DiagnosisCodeLibID3 = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ngPracticeDefaultProblemLibraryId, False)
                    Case 4
                        .DiagnosisCodeID4 = myDiagnosisCodeID
                        .DiagnosisCodeLibID4 = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ngPracticeDefaultProblemLibraryId, False)
                End Select
            Next

        End With
        ' The whole procedure is rebuilt from the charge each time, so a caller must run this
        ' before AddEMRPatProc or UpdateEMRPatProc reads mcPatProc.
        myDiag = Nothing
    End Sub

End Class
