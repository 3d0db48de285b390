#Region "Imports Statements"
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Claims
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.Components.Tasks
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Shared.Concurrency
Imports GalraNo.Contract.FinancialTransaction
Imports Microsoft.VisualBasic.Compatibility

#End Region

Public Class NGEPMEncounterChange
#Region "Declarations"
	Private mdtServiceDate As Date
	Private msLocation As String
	Private msEncounterID As String
	Private msPrimaryPayerID As String
	Private mobjCurrentPatient As MITAREXPatient
	Private WithEvents mobjCurrentEncounter As MITAREXEncounter
	Private mbEditServiceDate As Boolean
	Private mbEditLocation As Boolean
	Private mbEditPrimaryPayer As Boolean
	Private mbApprovalRequired As Boolean
	Private mbCalledFromTasking As Boolean = False
	Private sServiceDate, sLocation, sProvider, sPrimaryPayer As String
	Private msPrimPersonPayerId As String
	Private msPrimPayerId As String
	Private msSecPersonPayerId As String
	Private msSecPayerId As String
	Private msTerPersonPayerId As String
	Private msTerPayerId As String
	Private WithEvents mobjCurrentCharge As MITAREXCharge
	Private mobjSaveCharge As MITAREXCharge
	Private msPrimInsPersonPayerId As String
	Private msSecInsPersonPayerId As String
	Private msTerInsPersonPayerId As String
	Private mclsEncounterPayers As MITAREXEncounterPayers = New MITAREXEncounterPayers()
	Private msPersonId As String
	Private msEncPriCopayAmt As String
	Private msEncSecCopayAmt As String
	Private msEncTerCopayAmt As String
    Private colChargeSeqNum As New Collection
    Private acTransEnc(3) As MITAREXTransTSType
    Private cServerDT As GalraNo.Data.ServerDateTime = New GalraNo.Data.ServerDateTime
#End Region
#Region "Public Properties"
	''' <summary>Is this a service date to be edited.</summary>
	Public Property EditServiceDate() As Boolean
		Get
			EditServiceDate = mbEditServiceDate
		End Get
		Set(ByVal Value As Boolean)
			mbEditServiceDate = Value
		End Set
	End Property

	Public Property ServiceDate() As Date
		Get
			ServiceDate = mdtServiceDate
		End Get
		Set(ByVal Value As Date)
			mdtServiceDate = Value
		End Set
	End Property

	''' <summary>Is this a location to be edited.</summary>
	Public Property EditLocation() As Boolean
		Get
			EditLocation = mbEditLocation
		End Get
		Set(ByVal Value As Boolean)
			mbEditLocation = Value
		End Set
	End Property

	''' <summary>Is this a primary payer ID to be edited.</summary>
	Public Property EditPrimaryPayer() As Boolean
		Get
			EditPrimaryPayer = mbEditPrimaryPayer
		End Get
		Set(ByVal Value As Boolean)
			mbEditPrimaryPayer = Value
		End Set
	End Property

	''' <summary>Is this approval is required.</summary>
	Public Property ApprovalRequired() As Boolean
		Get
			ApprovalRequired = mbApprovalRequired
		End Get
		Set(ByVal Value As Boolean)
			mbApprovalRequired = Value
		End Set
	End Property

	Public WriteOnly Property CalledFromTasking() As Boolean
		Set(ByVal Value As Boolean)
			mbCalledFromTasking = Value
		End Set
	End Property

	''' <summary>The location that we are going to switch to.</summary>
	Public Property Location() As String
		Get
			Location = msLocation
		End Get
		Set(ByVal Value As String)
			msLocation = Value
		End Set
	End Property

	''' <summary>The encounter Id.</summary>
	Public Property EncounterID() As String
		Get
			EncounterID = msEncounterID
		End Get
		Set(ByVal Value As String)
			msEncounterID = Value
		End Set
	End Property

	''' <summary>The primary payer ID.</summary>
	Public Property PrimPayerID() As String
		Get
			PrimPayerID = msPrimaryPayerID
		End Get
		Set(ByVal Value As String)
			msPrimaryPayerID = Value
		End Set
	End Property

	''' <summary>The primary person payer Id.</summary>
	Public Property PrimPersonPayerId() As String
		Get
			PrimPersonPayerId = msPrimPersonPayerId
		End Get
		Set(ByVal Value As String)
			msPrimPersonPayerId = Value
		End Set
	End Property

	Public Property SecPayerId() As String
		Get
			SecPayerId = msSecPayerId
		End Get
		Set(ByVal Value As String)
			msSecPayerId = Value
		End Set
	End Property

	''' <summary>The secondary person payer Id.</summary>
	Public Property SecPersonPayerId() As String
		Get
			SecPersonPayerId = msSecPersonPayerId
		End Get
		Set(ByVal Value As String)
			msSecPersonPayerId = Value
		End Set
	End Property

	Public Property TerPayerId() As String
		Get
			TerPayerId = msTerPayerId
		End Get
		Set(ByVal Value As String)
			msTerPayerId = Value
		End Set
	End Property

	''' <summary>The tertiary person payer Id.</summary>
	Public Property TerPersonPayerId() As String
		Get
			TerPersonPayerId = msTerPersonPayerId
		End Get
		Set(ByVal Value As String)
			msTerPersonPayerId = Value
		End Set
	End Property

	Public Property PrimInsPersonPayerId() As String
		Get
			PrimInsPersonPayerId = msPrimInsPersonPayerId
		End Get
		Set(ByVal Value As String)
			msPrimInsPersonPayerId = Value
		End Set
	End Property

	Public Property SecInsPersonPayerId() As String
		Get
			SecInsPersonPayerId = msSecInsPersonPayerId
		End Get
		Set(ByVal Value As String)
			msSecInsPersonPayerId = Value
		End Set
	End Property

	Public Property TerInsPersonPayerId() As String
		Get
			TerInsPersonPayerId = msTerInsPersonPayerId
		End Get
		Set(ByVal Value As String)
			msTerInsPersonPayerId = Value
		End Set
	End Property

	''' <summary>The encounter changed copay amt for primary payer.</summary>
	Public Property EncPriCopayAmt() As String
		Get
			EncPriCopayAmt = msEncPriCopayAmt
		End Get
		Set(ByVal Value As String)
			msEncPriCopayAmt = Value
		End Set
	End Property

	''' <summary>The encounter changed copay amt for sec payer.</summary>
	Public Property EncSecCopayAmt() As String
		Get
			EncSecCopayAmt = msEncSecCopayAmt
		End Get
		Set(ByVal Value As String)
			msEncSecCopayAmt = Value
		End Set
	End Property

	''' <summary>The encounter changed copay amt for ter payer.</summary>
	Public Property EncTerCopayAmt() As String
		Get
			EncTerCopayAmt = msEncTerCopayAmt
		End Get
		Set(ByVal Value As String)
			msEncTerCopayAmt = Value
		End Set
	End Property

	Public Property PersonId() As String
		Get
			PersonId = msPersonId
		End Get
		Set(ByVal Value As String)
			msPersonId = Value
		End Set
	End Property

	''' <summary>The current charge that we are creating actions for.</summary>
	Public Property CurrentCharge() As MITAREXCharge
		Get
			CurrentCharge = mobjCurrentCharge
		End Get
		Set(ByVal Value As MITAREXCharge)
			mobjCurrentCharge = Value
		End Set
	End Property

	''' <summary>The encounter object.</summary>
	Public Property CurrentEncounter() As MITAREXEncounter
		Get
			CurrentEncounter = mobjCurrentEncounter
		End Get
		Set(ByVal Value As MITAREXEncounter)
			mobjCurrentEncounter = Value
			LoadChargeDetails()
		End Set
	End Property

	''' <summary>The current patient.</summary>
	Public Property CurrentPatient() As MITAREXPatient
		Get
			CurrentPatient = mobjCurrentPatient
		End Get
		Set(ByVal Value As MITAREXPatient)
			mobjCurrentPatient = Value
		End Set
	End Property
#End Region
#Region "Load Functions"
	Private Sub LoadChargeDetails()
		If CurrentEncounter Is Nothing Then
			Exit Sub
		End If
		With CurrentEncounter
			If .Charges.Load(CurrentEncounter, Nothing, "", False, "", True) Then
				If .Charges.Count > 0 Then
					If .Transactions.Load(CurrentEncounter, False) Then
						CurrentCharge = .Charges.Current
					End If
				End If
			End If
		End With
	End Sub
	''' <summary>Retrieves the current encounter.</summary>
	Public Sub GetCurrentEncounter(ByVal sSourceID As String)
		If CurrentEncounter Is Nothing Then
			CurrentPatient = New MITAREXPatient
			CurrentPatient.LoadGeographicInfo(sSourceID)
			CurrentPatient.Encounters.Clear()
			LoadEncounters()
			CurrentEncounter = CurrentPatient.Encounters(sSourceID)

		End If
	End Sub
	Private Sub LoadEncounters()
		If CurrentPatient Is Nothing Then
			Exit Sub
		End If
		With CurrentPatient
			If .Encounters.Load(gcMisc.PracticeID, CurrentPatient, Nothing, True, "") Then
				CurrentEncounter = .Encounters.Current
			Else
				CurrentEncounter = Nothing
			End If
		End With
	End Sub
	''' <summary>Determines whether the service month has changed.</summary>
	Public Function CheckServiceDateMonth(ByVal OldServiceDate As Date, ByVal NewServiceDate As Date) As Boolean
		CheckServiceDateMonth = False
		If Month(OldServiceDate) <> Month(NewServiceDate) OrElse Year(OldServiceDate) <> Year(NewServiceDate) Then
			CheckServiceDateMonth = True
		End If
	End Function

    ''' <summary>Updates the dates of an encounter.</summary>
    Private Sub UpdateServiceDates()
        Dim oTrans As New MITAREXTransType

        If EncounterID.Length > 0 Then
            With oTrans
                .Init()
                .Trans = "update"
                .Table = "patient_encounter"
                .VarColumns = "billable_timestamp"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' "
                .Vars(1) = ServiceDate
                .VarFormat(1) = TransTypeFormat.TypeEncDate
                .Signature = SignatureFormat.SigTimeRightNow
                .GenSQL = True
            End With

            Me.acTransEnc(1) = New MITAREXTransTSType
            Me.acTransEnc(1).Sql = oTrans.Sql

            With oTrans
                .Init()
                .Trans = "update"
                .Table = "charges"
                .VarColumns = "begin_date_of_service, end_date_of_service "
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & EncounterID & "' and link_id is null "
                .Vars(1) = ServiceDate.ToString("yyyyMMdd")
                .Vars(2) = ServiceDate.ToString("yyyyMMdd")
                .Signature = SignatureFormat.SigTimeRightNow
                .GenSQL = True
            End With

            Me.acTransEnc(2) = New MITAREXTransTSType
            Me.acTransEnc(2).Sql = oTrans.Sql

        End If

        oTrans = Nothing

    End Sub
#End Region
#Region " Change Process "

    ''' <summary>
    ''' Process to approve the encounter change
    ''' </summary>
    ''' <returns></returns>
    Public Function ApprovalEncChangeProcess() As Boolean

        Try
            Dim sSQL As String = Nothing
            Dim TranSparray() As MITAREXTransTSType
            Dim sLinkID As String = Nothing
            Dim SeqArr(,) As String = Nothing
            Dim oTransType As New MITAREXTransType
            Dim clsEncMgdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
            Dim lrowCount As Integer
            Dim blnPayerUpdateSucess As Boolean = False
            Dim strNewServiceDate As String = String.Empty
            Dim hshDiscountedEnc As New Collection
            Dim counterTran As Short
            Dim objCurrentCharge As New MITAREXCharge
            Dim objSaveCharge As New MITAREXCharge
            Dim objEncounter As New MITAREXEncounter
            Dim objTransaction As New MITAREXTransaction
            Dim objDetails As New MITAREXTransDetail
            Dim lprimPayer As Integer = 0
            Dim MgdCarePatient As New MITAREXPatient
            Dim bServiceDateChgForChgPeriod As Boolean = False
            Dim oFinancialManager As New GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager()
            Dim encIds As New List(Of Guid)
            ApprovalEncChangeProcess = False

            GetCurrentEncounter((EncounterID))

            If Not CurrentEncounter Is Nothing Then

                counterTran = 1

                ReDim TranSparray(1)
                lrowCount = 0

                If EditLocation = True Then
                    ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                    TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    TranSparray(counterTran).Sql = "UPDATE patient_encounter SET location_id = '" & Location & "' WHERE enc_id = '" & msEncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
                    TranSparray(counterTran).Signature = SignatureFormat.SigTimeRightNow
                    counterTran = counterTran + 1
                End If
                If EditServiceDate = True Then
                    ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                    cServerDT = GalraNo.Data.ServerDateTime.FromWallTime(Date.Parse(ServiceDate))
                    TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    TranSparray(counterTran).Sql = "UPDATE patient_encounter SET billable_timestamp = CONVERT(DATETIME,'" & cServerDT.ServerTime & "') WHERE enc_id = '" & msEncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
                    TranSparray(counterTran).Signature = SignatureFormat.SigTimeRightNow
                    counterTran = counterTran + 1
                End If

                If EditPrimaryPayer = True Then
                    UpdatePayers()
                End If

                lrowCount = gcMisc.Process(gcODBC.DBExecManyTS(TranSparray, False, False))

                '****  Encounter changes 
                If lrowCount = -1 Then

                    With clsEncMgdCare
                        .EncChgModeCopay = True
                        .SuppressAlerts = True
                        .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
                        .ProrateEncounter(Me.msEncounterID, Nothing, EditPrimaryPayer)
                    End With
                    ApprovalEncChangeProcess = True
                End If

            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "ApprovalEncChangeProcess")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  EncounterChange.ApprovalEncChangeProcess"
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

#Region "Void Process"
    Public Function VoidProcess(ByRef sEncounterAuditTempTbl As String, ByRef bReapplyDiscounts As Boolean, Optional ByVal sMode As String = Nothing, Optional ByVal strpayer As String = Nothing, Optional ByVal bEncChangesPayer As Boolean = False) As Boolean
        Return VoidAndEncChangeProcess(sEncounterAuditTempTbl, bReapplyDiscounts, sMode, strpayer, bEncChangesPayer)
    End Function
    Private Sub PopulateEncounterAuditTempTableForRecalculate(ByVal recalcResults As List(Of GalraNo.Contract.FinancialTransaction.FinancialTransactionResult), ByRef sEncounterAuditTempTbl As String)
        Dim oSQL As String = String.Empty
        Dim transTs() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim lastRow As Integer
        Try
            Dim ilctr As Integer = 0
            For Each result As GalraNo.Contract.FinancialTransaction.FinancialTransactionResult In recalcResults
                ilctr += 1
                If ilctr = 1 Then
                    sEncounterAuditTempTbl = "#" & gcODBC.DBGetKey2("IN")
                    oSQL = gcODBC.CreateTempTableConversion(sEncounterAuditTempTbl, "EncAudit")
                    oSQL &= "(enc_id uniqueidentifier NOT NULL) "
                    oSQL &= gcODBC.CreateTempTableOnCommitPreserveRows()
                    ReDim Preserve transTs(ilctr)
                    transTs(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    transTs(1).Sql = oSQL
                    ilctr = ilctr + 1
                End If
                ReDim Preserve transTs(ilctr)
                transTs(ilctr) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                transTs(ilctr).Sql = "INSERT INTO " & sEncounterAuditTempTbl & " VALUES ('" & result.SourceId.ToString() & "')"

            Next
            If ilctr > 0 Then
                lastRow = gcMisc.Process(gcODBC.DBExecManyTS(transTs, False, False))
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "EncounterChanges", "PopulateEncounterAuditTempTableForRecalculate")
        Finally
            If Not transTs Is Nothing Then
                transTs = Nothing
            End If
        End Try
    End Sub
    ''' <summary>Determines whether any of the payers sends the authorization and referral on the line items.</summary>
    Public Function GetPayerLineItemAuthRef(ByVal sPayerID As String) As Boolean
        Dim aResults(,) As String = Nothing
        GetPayerLineItemAuthRef = False
        On Error GoTo ERROR_

        Dim rownum As Short
        Dim lrownum As Integer
        Dim lrowCount As Integer
        Dim oTrans As MITAREXTransType
        If Trim(sPayerID) <> Nothing Then

            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "select"
                .Columns = "AltClmSendAuthRef"
                .Table = "payer_mstr "
                .Where = "where payer_id in (" & sPayerID & ") and (AltClmSendAuthRef = '1' or AltClmSendAuthRef = '2')"
            End With
            rownum = gcMisc.Process(gcODBC.DBLoadArray(oTrans, aResults, lrowCount, lrownum))

            If lrownum > 0 Then
                GetPayerLineItemAuthRef = True
            End If
        End If
SKIP_ERROR_:
        oTrans = Nothing
        aResults = Nothing
        Exit Function
ERROR_:
        gcMisc.MMErrorMsg(Err, "NGEncounterChanges", "GetPayerLineItemAuthRef")
        Resume SKIP_ERROR_
    End Function

    ''' <summary>Returns the original primary payer in COB #1 prior to the approval of an encounter change.</summary>    
    Public Function GetEncChangeOriginalPriPayer() As String

        Dim result(,) As String = Nothing
            Dim oTransTypePayer As New MITAREXTransType
            Dim rownum As Short
            Dim lrowCount As Integer
            Dim lrownum As Short

            With oTransTypePayer
                .Init()
                .Trans = "Select"
                .Table = "encounter_payer"
                .Columns = "payer_id"
                .Where = "Where practice_id = '" & gcMisc.PracticeID & "' and enc_id = (select enc_changes_appr_enc_id from patient_encounter where enc_id = '" & msEncounterID & "') and cob = 1"
            End With
        lrownum = gcMisc.Process(gcODBC.DBLoadArray(oTransTypePayer, result, rownum, lrowCount))

        If lrowCount > 0 Then
            GetEncChangeOriginalPriPayer = result(1, 1)
        Else
            GetEncChangeOriginalPriPayer = Nothing
        End If

    End Function

    ''' <summary>Performs the processing steps for the void or encounter change.</summary>
    Private Function VoidAndEncChangeProcess(ByRef sEncounterAuditTempTbl As String, ByRef bReapplyDiscounts As Boolean, Optional ByVal sMode As String = Nothing, Optional ByVal strpayer As String = Nothing, Optional ByVal bEncChangesPayer As Boolean = False) As Boolean
        Try
            Dim sSQL As String = Nothing
            Dim TranSparray() As MITAREXTransTSType
            Dim sAcctID As String = Nothing
            Dim arrResults(,) As String = Nothing
            Dim SeqArr(,) As String = Nothing
            Dim arrChargeLinks(,) As String
            Dim oTransType As New MITAREXTransType
            Dim clsEncMgdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
            Dim lrowCount As Integer
            Dim iRowNum As Short
            Dim iRowCount As Short
            Dim bServiceMonthChanged As Boolean = False
            Dim sFrwdBatchItemNbr As String = String.Empty
            Dim sAdisBatchItemNbr As String = String.Empty
            Dim bAdisBatchCreated As Boolean = False
            Dim hshNewChargeIds As New Collection
            Dim bNoOtherTrans As Boolean = False
            Dim bChargeNotCopied As Boolean = False
            Dim bChargeCopied As Boolean = False
            Dim objCurrentCharge As New MITAREXCharge
            Dim objSaveCharge As New MITAREXCharge
            Dim objEncounter As New MITAREXEncounter
            Dim objTransaction As New MITAREXTransaction
            Dim objDetails As New MITAREXTransDetail
            Dim lprimPayer As Integer = 0
            Dim MgdCarePatient As New MITAREXPatient
            Dim bServiceDateChgForChgPeriod As Boolean = False
            Dim bSystemChargeCode As Boolean = False
            Dim oFinancialManager As New GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager()
            Dim encIds As New List(Of Guid)
            Dim counterTran As Short
            Dim lctr As Short
            Dim iLinkCount As Short
            Dim objNewCharge As MITAREXCharge
            Dim strAuthRefInfo As String
            Dim strChargeUpdate As String
            Dim acVoidTrans() As MITAREXTransTSType
            Dim iVoidCount As Short
            Dim iTransCount As Short
            Dim sBatchSql As String
            Dim sBatchItemSql As String
            Dim sDiscBatchSql As String
            Dim sDiscBatchItemSql As String
            Dim bReverseOk As Boolean
            Dim strCOB As String
            Dim strChgSql As String
            Dim recalcResults As List(Of FinancialTransactionResult)
            Dim bRecalcFailed As Boolean
            VoidAndEncChangeProcess = False

            ' set charge status to B before processing a void to ensure that the charge is not layed away.
            FlipEncChargeStatus()

            GetCurrentEncounter((EncounterID))

            If Not CurrentEncounter Is Nothing Then

                counterTran = 1
                lctr = 1

                ReDim TranSparray(1)
                iLinkCount = 0

                ' copy each open charge to a new charge with the changed values
                For Each objSaveCharge In CurrentEncounter.Charges
                    ReDim Preserve SeqArr(1, lctr)
                    SeqArr(1, lctr) = objSaveCharge.Id
                    lctr += 1
                    If Not objSaveCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull And (IsNothing(objSaveCharge.LinkID) Or objSaveCharge.LinkID = "") Then
                        objNewCharge = New MITAREXCharge
                        CurrentEncounter.Charges.Copy(objSaveCharge, objNewCharge)
                        objNewCharge.Id = gcODBC.CreateGUID()
                        objNewCharge.Diagnoses.Load(CurrentEncounter)
                        objNewCharge.Diagnoses.Parent = objNewCharge
                        If String.IsNullOrEmpty(objNewCharge.ParentTaxLinkID) Then
                            ReDim Preserve arrChargeLinks(1, iLinkCount)
                            arrChargeLinks(0, iLinkCount) = objSaveCharge.Id
                            arrChargeLinks(1, iLinkCount) = objNewCharge.Id
                            iLinkCount += 1
                        Else
                            For iLink As Short = 0 To arrChargeLinks.GetUpperBound(1)
                                If arrChargeLinks(0, iLink).ToUpper().Trim() = objNewCharge.ParentTaxLinkID.ToUpper().Trim() Then
                                    objNewCharge.ParentTaxLinkID = arrChargeLinks(1, iLink)
                                End If
                            Next
                        End If
                        objNewCharge.NewCharge = True
                        If EditServiceDate Then
                            If CheckServiceDateMonth(objNewCharge.BeginServiceDate, ServiceDate) Then
                                bServiceMonthChanged = True
                            End If
                            objNewCharge.BeginServiceDate = ServiceDate
                            objNewCharge.EndServiceDate = ServiceDate
                        End If
                        If EditLocation Then
                            objNewCharge.LocationID = Location
                        End If
                        If EditPrimaryPayer Then
                            objNewCharge.PrimaryPayer = PrimPayerID
                        End If
                        objNewCharge.ClosingDate = mmEmptyDate
                        objNewCharge.OverrideClosingDate = mmEmptyDate
                        objNewCharge.EMRUniqID = String.Empty
                        objNewCharge.SQL.Trans = "INSERT"
                        objNewCharge.Process(False, True)
                        hshNewChargeIds.Add(objNewCharge.Id, objSaveCharge.Id)
                        colChargeSeqNum.Add(objNewCharge.Id, objSaveCharge.Id)
                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                        TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        TranSparray(counterTran).Sql = objNewCharge.SQL.Sql
                        TranSparray(counterTran).Signature = objNewCharge.SQL.Signature
                        counterTran += 1
                        With oTransType
                            .GenSQL = 2
                            .Sql = "SELECT cob1_auth_code_id, cob2_auth_code_id, cob3_auth_code_id, cob1_ref_code_id, cob2_ref_code_id, cob3_ref_code_id, cob1_auth_code, cob2_auth_code, cob3_auth_code, cob1_ref_code, cob2_ref_code, cob3_ref_code FROM charges WHERE charge_id = '" & objSaveCharge.Id & "'"
                        End With
                        lrowCount = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, iRowNum, iRowCount))
                        If iRowCount > 0 Then
                            strAuthRefInfo = String.Empty
                            strAuthRefInfo = " SET cob1_auth_code_id = " & IIf(arrResults(1, 1) = Nothing, "null", "'" & arrResults(1, 1) & "'") & ", cob2_auth_code_id= " & IIf(arrResults(2, 1) = Nothing, "null", "'" & arrResults(2, 1) & "'") & ",  cob3_auth_code_id= " & IIf(arrResults(3, 1) = Nothing, "null", "'" & arrResults(3, 1) & "'") & ","
                            strAuthRefInfo = strAuthRefInfo & " cob1_ref_code_id = " & IIf(arrResults(4, 1) = Nothing, "null", "'" & arrResults(4, 1) & "'") & ", cob2_ref_code_id= " & IIf(arrResults(5, 1) = Nothing, "null", "'" & arrResults(5, 1) & "'") & ",  cob3_ref_code_id= " & IIf(arrResults(6, 1) = Nothing, "null", "'" & arrResults(6, 1) & "'") & ","
                            strAuthRefInfo = strAuthRefInfo & " cob1_auth_code = " & IIf(arrResults(7, 1) = Nothing, "null", "'" & arrResults(7, 1) & "'") & ", cob2_auth_code= " & IIf(arrResults(8, 1) = Nothing, "null", "'" & arrResults(8, 1) & "'") & ",  cob3_auth_code= " & IIf(arrResults(9, 1) = Nothing, "null", "'" & arrResults(9, 1) & "'") & ","
                            strAuthRefInfo = strAuthRefInfo & " cob1_ref_code = " & IIf(arrResults(10, 1) = Nothing, "null", "'" & arrResults(10, 1) & "'") & ", cob2_ref_code= " & IIf(arrResults(11, 1) = Nothing, "null", "'" & arrResults(11, 1) & "'") & ",  cob3_ref_code= " & IIf(arrResults(12, 1) = Nothing, "null", "'" & arrResults(12, 1) & "'") & ""
                            ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                            TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            TranSparray(counterTran).Sql = "UPDATE charges " & strAuthRefInfo & " WHERE charge_id = '" & objNewCharge.Id & "'"
                            TranSparray(counterTran).Signature = SignatureFormat.SigTimeRightNow
                            counterTran += 1
                        End If
                    ElseIf String.IsNullOrEmpty(objSaveCharge.LinkID) Then
                        strChargeUpdate = String.Empty
                        If EditServiceDate Then
                            strChargeUpdate = " SET begin_date_of_service = '" & VB6.Format(ServiceDate, "YYYYMMDD") & "', end_date_of_service = '" & VB6.Format(ServiceDate, "YYYYMMDD") & "'"
                        End If
                        If EditLocation Then
                            If strChargeUpdate = String.Empty Then
                                strChargeUpdate = " SET location_id = '" & Location & "'"
                            Else
                                strChargeUpdate = strChargeUpdate & ", location_id = '" & Location & "'"
                            End If
                        End If
                        If strChargeUpdate <> String.Empty Then
                            ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                            TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            TranSparray(counterTran).Sql = "UPDATE charges " & strChargeUpdate & " WHERE charge_id = '" & objSaveCharge.Id & "'"
                            TranSparray(counterTran).Signature = SignatureFormat.SigTimeRightNow
                            counterTran += 1
                        End If
                    End If
                Next

                If Not mbCalledFromTasking Then
                    If EditServiceDate And Not EditLocation And Not EditPrimaryPayer AndAlso (Not bServiceMonthChanged And Not mbApprovalRequired) Then
                        UpdateServiceDates()
                    End If
                    If EditLocation Then
                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                        TranSparray(counterTran) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        TranSparray(counterTran).Sql = "UPDATE patient_encounter SET location_id = '" & Location & "' WHERE enc_id = '" & msEncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
                        TranSparray(counterTran).Signature = SignatureFormat.SigTimeRightNow
                        counterTran += 1
                    End If
                    If EditServiceDate Then
                        cServerDT = GalraNo.Data.ServerDateTime.FromWallTime(Date.Parse(ServiceDate))
                        acTransEnc(3) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        acTransEnc(3).Sql = "UPDATE patient_encounter SET billable_timestamp = CONVERT(DATETIME,'" & cServerDT.ServerTime & "') WHERE enc_id = '" & msEncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
                        acTransEnc(3).Signature = SignatureFormat.SigTimeRightNow
                    End If
                End If

                ' void the original charges
                iLinkCount = 0
                ReDim arrChargeLinks(1, 0)
                For Each objSaveCharge In CurrentEncounter.Charges
                    If Not objSaveCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull And (IsNothing(objSaveCharge.LinkID) Or objSaveCharge.LinkID = "") Then
                        ReDim acVoidTrans(1)
                        If String.IsNullOrEmpty(objSaveCharge.ParentTaxLinkID) Then
                            ReDim Preserve arrChargeLinks(1, iLinkCount)
                            arrChargeLinks(0, iLinkCount) = objSaveCharge.Id
                            iLinkCount += 1
                        End If
                        If Not objSaveCharge.Void(arrChargeLinks, False, False, acVoidTrans, True, EditLocation) Then
                            BizUpdateEncounterInvoiceStatus(CurrentEncounter.EncounterID, "V", "Billed", Nothing, Nothing, False)
                            VoidAndEncChangeProcess = False
                            Exit Function
                        End If
                        iVoidCount = UBound(acVoidTrans)
                        iTransCount = UBound(TranSparray)
                        ReDim Preserve TranSparray(iTransCount + iVoidCount)
                        counterTran = 1
                        For iVoid As Short = iTransCount + 1 To iVoidCount + iTransCount
                            TranSparray(iTransCount + counterTran) = acVoidTrans(counterTran)
                            counterTran += 1
                        Next
                    End If
                Next

                If CurrentEncounter.Transactions.Count > 0 Then
                    sBatchSql = String.Empty
                    sBatchItemSql = String.Empty
                    BizAutoAdjCreateBatch("FRWD", sBatchSql, sBatchItemSql, "Encounter change auto-copy forward system batch")
                    If sBatchSql Is Nothing Then
                        sBatchSql = String.Empty
                    End If
                    If sBatchSql.Length > 0 Then
                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                        TranSparray(UBound(TranSparray)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        TranSparray(UBound(TranSparray)).Sql = sBatchSql
                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                        TranSparray(UBound(TranSparray)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        TranSparray(UBound(TranSparray)).Sql = sBatchItemSql
                    End If
                    sFrwdBatchItemNbr = MMGetNextBatchItemNbr(CDate(gcODBC.DBGetDateTime("MM/DD/YYYY")), "FRWD")
                End If

                ' copy the posted transactions forward to the new charges and reverse the originals
                For Each objTrans As MITAREXTransaction In CurrentEncounter.Transactions
                    If objTrans.Posted And Not VerifyAdjAndReversalTransInd(objTrans.Id, CurrentEncounter.EncounterID) And (EditPrimaryPayer And (Not objTrans.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Or objTrans.BatchNbr = "ADIS") Or Not EditPrimaryPayer) And (Not objTrans.SystemGenerated Or objTrans.BatchNbr = "AADJ") Then
                        For Each objTransDetail As MITAREXTransDetail In objTrans.Details
                            bNoOtherTrans = False
                            bChargeCopied = False
                            If hshNewChargeIds.Contains(objTransDetail.ChargeID) Then
                                With oTransType
                                    .GenSQL = 2
                                    .Sql = "select count(1) from transactions inner join trans_detail on transactions.trans_id = trans_detail.trans_id where transactions.source_id = '" & msEncounterID & "' and transactions.batch_nbr <> 'AADJ'and trans_detail.charge_id = '" & objTransDetail.ChargeID & "'"
                                End With
                                lrowCount = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, iRowNum, iRowCount))
                                If iRowCount = 0 Then
                                    bNoOtherTrans = True
                                    Exit For
                                End If
                                bChargeCopied = True
                                Exit For
                            End If
                        Next
                        If objTrans.BatchNbr <> "AADJ" Then
                            objTransaction = New MITAREXTransaction
                            objTrans.ProcessDate = mmEmptyDate
                            CurrentEncounter.Transactions.Copy(objTrans, objTransaction, False)
                            objTransaction.Parent = objTrans.Parent
                            objTransaction.NewTransaction = True
                            objTransaction.SystemGenerated = True
                            If objTrans.DiscLevel = vbNullString Then
                                objTransaction.BatchNbr = "FRWD"
                                objTransaction.BatchItemNbr = sFrwdBatchItemNbr
                                objTransaction.PostedDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                objTransaction.BatchDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                objTransaction.TransactionDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                sFrwdBatchItemNbr = Right("0000" & (Val(sFrwdBatchItemNbr) + 1), 4)
                            Else
                                If Not bAdisBatchCreated Then
                                    sDiscBatchSql = String.Empty
                                    sDiscBatchItemSql = String.Empty
                                    bAdisBatchCreated = True
                                    BizAutoAdjCreateBatch("ADIS", sDiscBatchSql, sDiscBatchItemSql, "Auto Discount Batch")
                                    If sDiscBatchSql <> Nothing Then
                                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                                        TranSparray(UBound(TranSparray)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                        TranSparray(UBound(TranSparray)).Sql = sDiscBatchSql
                                        ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                                        TranSparray(UBound(TranSparray)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                        TranSparray(UBound(TranSparray)).Sql = sDiscBatchItemSql
                                        sAdisBatchItemNbr = "0001"
                                    Else
                                        sAdisBatchItemNbr = MMGetNextBatchItemNbr(CDate(gcODBC.DBGetDateTime("MM/DD/YYYY")), "ADIS")
                                    End If
                                End If
                                objTransaction.BatchNbr = "ADIS"
                                objTransaction.BatchItemNbr = sAdisBatchItemNbr
                                sAdisBatchItemNbr = Right("0000" & (Val(sAdisBatchItemNbr) + 1), 4)
                                objTransaction.DiscLevel = objTrans.DiscLevel
                                objTransaction.DiscPercent = objTrans.DiscPercent
                                objTransaction.DiscSpreadType = objTrans.DiscSpreadType
                                objTransaction.PostedDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                objTransaction.BatchDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                objTransaction.TransactionDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
                                ReDim Preserve TranSparray(UBound(TranSparray) + 1)
                                TranSparray(UBound(TranSparray)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                TranSparray(UBound(TranSparray)).Sql = "UPDATE transactions SET disc_reversal_ind = 'Y' WHERE trans_id = '" & objTrans.Id & "'"
                                TranSparray(UBound(TranSparray)).Signature = SignatureFormat.SigTimeRightNow
                            End If
                            For Each objOldDetail As MITAREXTransDetail In objTrans.Details
                                bSystemChargeCode = False
                                bChargeNotCopied = False
                                If objOldDetail.SystemChargeCode <> Nothing Then
                                    bSystemChargeCode = True
                                    Exit For
                                End If
                                If Not hshNewChargeIds.Contains(objOldDetail.ChargeID) Then
                                    bChargeNotCopied = True
                                    Exit For
                                End If
                                If hshNewChargeIds.Contains(objOldDetail.ChargeID) Then
                                    bChargeCopied = True
                                    objTrans.Details.Copy(objOldDetail, objDetails, False)
                                    objDetails = objTransaction.Details.Add("", Nothing)
                                    objDetails.NewDetail = True
                                    objDetails.ParentTransaction = objTransaction
                                    objDetails.Id = objTransaction.Id
                                    objDetails.DBAmount = objOldDetail.DBAmount
                                    objDetails.ChargeID = CStr(hshNewChargeIds(objOldDetail.ChargeID))
                                    objDetails.PracticeID = objOldDetail.PracticeID
                                    objDetails.KeyID = objOldDetail.KeyID
                                    objDetails.KeyType = objOldDetail.KeyType
                                    objDetails.Status = objOldDetail.Status
                                    objDetails.DiscPercent = objOldDetail.DiscPercent
                                End If
                                objDetails = Nothing
                            Next
                            If Not bSystemChargeCode And Not bChargeNotCopied And (bNoOtherTrans Or bChargeCopied) Then
                                objTransaction.SQL.Trans = "INSERT"
                                objTransaction.Save(False, False)
                                objTransaction.SQLTS(TranSparray)
                            End If
                        End If
                        If Not bSystemChargeCode And Not bChargeNotCopied And (bNoOtherTrans Or bChargeCopied) Then
                            With oTransType
                                .Init()
                                .Trans = "SELECT"
                                .Table = "accounts a, patient_encounter pe"
                                .Columns = "acct_id"
                                .Where = "WHERE pe.practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "' and pe.practice_id = a.practice_id and pe.guar_id = a.guar_id and pe.guar_type = a.guar_type "
                            End With
                            lrowCount = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, iRowNum, iRowCount))
                            If iRowCount > 0 Then
                                sAcctID = Trim(arrResults(1, 1))
                            End If
                            If sAcctID = Nothing Then
                                gcMisc.ShowMessageBox("The ReverseTransaction function was called with incorrect parameters.  Please contact technical support.", MsgBoxStyle.Exclamation, 0)
                                Exit Function
                            End If
                            bReverseOk = BizReverseTransaction(sAcctID, msEncounterID, "V", objTrans.Id, False, False, TranSparray, False, False, False)
                            If Not bReverseOk Then
                                BizUpdateEncounterInvoiceStatus(CurrentEncounter.EncounterID, "V", "Billed", Nothing, Nothing, False)
                                gcMisc.ShowMessageBox("The transaction reversal failed for this transaction.", MsgBoxStyle.Exclamation, 0)
                                Exit Function
                            End If
                        End If
                        bSystemChargeCode = False
                        bChargeNotCopied = False
                        bNoOtherTrans = False
                        bChargeCopied = False
                    End If
                Next

                If Not mbCalledFromTasking AndAlso EditPrimaryPayer Then
                    UpdatePayers()
                End If

                ReorderSequenceNumber(TranSparray, SeqArr)
                lrowCount = gcMisc.Process(gcODBC.DBExecManyTS(TranSparray, False, False))

                CurrentEncounter = Nothing
                GetCurrentEncounter(EncounterID)

                For Each objSaveCharge In CurrentEncounter.Charges
                    If colChargeSeqNum.Contains(objSaveCharge.Id) Then
                        Me.UpdateNewChargeBuckets(CStr(colChargeSeqNum(objSaveCharge.Id)))
                    End If
                Next

                ' put the reversed amounts back into the charge buckets
                For Each objSaveCharge In CurrentEncounter.Charges
                    For Each objRefundTran As MITAREXTransaction In CurrentEncounter.Transactions
                        If objRefundTran.Posted And objRefundTran.ProcessDate = mmEmptyDate And objRefundTran.BatchNbr = "RVSL" Then
                            lprimPayer = 0
                            If Len(objRefundTran.PayerID) = 36 Then
                                For Each objPayer As MITAREXPayer In CurrentEncounter.Payers
                                    If objPayer.Id = objRefundTran.PayerID Then
                                        lprimPayer = objPayer.COB
                                    End If
                                Next
                            Else
                                lprimPayer = 0
                            End If
                            For Each objRefundTranDetail As MITAREXTransDetail In objRefundTran.Details
                                If objSaveCharge.Id = objRefundTranDetail.ChargeID Then
                                    MgdCarePatient.PersonID = CurrentEncounter.PersonID
                                    MgdCarePatient.LoadGeographicInfo(CurrentEncounter.EncounterID)
                                    CurrentEncounter.Parent = MgdCarePatient
                                    CurrentEncounter.Diagnoses.Load(CurrentEncounter)
                                    objSaveCharge.Diagnoses.Load(objSaveCharge)
                                    objSaveCharge.SetCheckPoint(Nothing)
                                    strCOB = Nothing
                                    strChgSql = Nothing
                                    If lprimPayer = 1 And objSaveCharge.COB1Amount <> 0 Then
                                        objSaveCharge.COB1Amount = objSaveCharge.COB1Amount + objRefundTranDetail.DBAmount
                                        strCOB = " cob1_amt = " & objSaveCharge.COB1Amount
                                    ElseIf lprimPayer = 2 And objSaveCharge.COB2Amount <> 0 Then
                                        objSaveCharge.COB2Amount = objSaveCharge.COB2Amount + objRefundTranDetail.DBAmount
                                        strCOB = " cob2_amt = " & objSaveCharge.COB2Amount
                                    ElseIf lprimPayer = 3 And objSaveCharge.COB3Amount <> 0 Then
                                        objSaveCharge.COB3Amount = objSaveCharge.COB3Amount + objRefundTranDetail.DBAmount
                                        strCOB = " cob3_amt = " & objSaveCharge.COB3Amount
                                    Else
                                        objSaveCharge.PatientAmount = objSaveCharge.PatientAmount + objRefundTranDetail.DBAmount
                                        strCOB = " pat_amt = " & objSaveCharge.PatientAmount
                                    End If
                                    strChgSql = "Update charges set " & strCOB & " where charge_id = '" & objSaveCharge.Id & "' "
                                    ReDim Preserve TranSparray(1)
                                    TranSparray(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                                    TranSparray(1).Sql = strChgSql
                                    lrowCount = gcMisc.Process(gcODBC.DBExecManyTS(TranSparray, False, False))
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                Next

                CurrentEncounter = Nothing
                GetCurrentEncounter(EncounterID)

                With clsEncMgdCare
                    .EncChgMode = True
                    .SuppressAlerts = True
                    .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
                    .ProrateEncChgMode = True
                    If Not String.IsNullOrEmpty(msEncPriCopayAmt) Then
                        .CoPayAmt = CDec(msEncPriCopayAmt)
                    End If
                    .ProrateEncounter(Me.msEncounterID, sMode, False)
                End With
                encIds.Add(Guid.Parse(msEncounterID))

                recalcResults = Me.RecalcEncounters(encIds, bReapplyDiscounts, strpayer, EditPrimaryPayer)
                bRecalcFailed = False
                For Each result As FinancialTransactionResult In recalcResults
                    If result.Failure Then
                        bRecalcFailed = True
                        Exit For
                    End If
                Next
                If recalcResults IsNot Nothing AndAlso recalcResults.Count > 0 Then
                    PopulateEncounterAuditTempTableForRecalculate(recalcResults, sEncounterAuditTempTbl)
                End If
                If bRecalcFailed Then
                    ReverseTransactions()
                    If Not mbCalledFromTasking Then
                        ReverseEncChangeFields()
                    End If
                    VoidAndEncChangeProcess = False
                    Exit Function
                End If

                lrowCount = gcMisc.Process(gcODBC.DBExecManyTS(acTransEnc, False, False))
                BizUpdateEncounterInvoiceStatus(CurrentEncounter.EncounterID, "V", "Billed", Nothing, Nothing, False)
                VoidAndEncChangeProcess = True

                oTransType = Nothing

            End If

        Catch ex As Exception
            If ex.Message.ToString() = "Location not found in pricing region.  Verify pricing region configuration." Then
                VoidAndEncChangeProcess = True
            Else
                gcMisc.MMErrorMsg(ex, TypeName(Me), "VoidAndEncChangeProcess")
                gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  EncounterChange.VoidAndEncChangeProcess"
            End If
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    Private Function RecalcEncounters(encounterIds As List(Of System.Guid), ByRef bReapplyDiscounts As Boolean, Optional strpayer As String = Nothing, Optional ByRef bEncPayerChange As Boolean = False) As List(Of GalraNo.Contract.FinancialTransaction.FinancialTransactionResult)
        Dim DiscountedEncs As New List(Of Guid)
        Dim FinancialTransactionResults As List(Of GalraNo.Contract.FinancialTransaction.FinancialTransactionResult) = RecalcEncounters(encounterIds, DiscountedEncs, strpayer, bEncPayerChange)
        bReapplyDiscounts = (DiscountedEncs.Count > 0)
        Return FinancialTransactionResults
    End Function

    Private Function RecalcEncounters(encounterIds As List(Of System.Guid), ByRef DiscountedEncs As List(Of Guid), Optional strpayer As String = Nothing, Optional ByRef bEncPayerChange As Boolean = False) As List(Of GalraNo.Contract.FinancialTransaction.FinancialTransactionResult)
        Dim FinancialTransactionResults As New List(Of GalraNo.Contract.FinancialTransaction.FinancialTransactionResult)
        Dim oFinancialManager As New GalraNo.Manager.EPM.FinancialTransaction.EpmFinancialTransactionManager()
        If IsNothing(oFinancialManager) Then
            Return Nothing
        End If
        FinancialTransactionResults.AddRange(oFinancialManager.RecalculateEncounters(encounterIds, False, strpayer, bEncPayerChange))
        ' Reapplied
        For Each result As FinancialTransactionResult In (From r In FinancialTransactionResults Where r.Code = "R" OrElse r.Code = "AW").ToList()
            If Not DiscountedEncs.Contains(result.SourceId) Then
                DiscountedEncs.Add(result.SourceId)
            End If
        Next

        Return FinancialTransactionResults.FindAll(Function(x) x.Status = "W" OrElse x.Status = "F")

    End Function

    ''' <summary>Builds the updates that put the reversed amounts back into the charge buckets.</summary>
    ''' <param name="acTransTS">The transaction array to be performed.</param>
    Private Sub ResetChargeBuckets(ByRef acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType)
        Dim objCurrentCharge As New MITAREXCharge
        Dim MgdCarePatient As New MITAREXPatient
        Dim lPayer As Integer
        Dim lRowNum As Integer

        lPayer = 0

        GetCurrentEncounter((EncounterID))
        For Each objCurrentCharge In CurrentEncounter.Charges
            For Each objRefundTran As MITAREXTransaction In CurrentEncounter.Transactions
                If objRefundTran.Posted = True And objRefundTran.ProcessDate = mmEmptyDate And objRefundTran.BatchNbr = "RVSL" Then
                    lPayer = 0
                    If Len(objRefundTran.PayerID) = 36 Then

                        For Each objPayer As MITAREXPayer In CurrentEncounter.Payers
                            If objPayer.Id = objRefundTran.PayerID Then
                                lPayer = objPayer.COB
                            End If
                        Next
                    Else
                        lPayer = 0
                    End If
                    For Each objRefundTranDetail As MITAREXTransDetail In objRefundTran.Details

                        If objCurrentCharge.Id = objRefundTranDetail.ChargeID Then

                            MgdCarePatient.PersonID = CurrentEncounter.PersonID
                            MgdCarePatient.LoadGeographicInfo(CurrentEncounter.EncounterID)
                            CurrentEncounter.Parent = MgdCarePatient
                            CurrentEncounter.Diagnoses.Load(CurrentEncounter)
                            objCurrentCharge.Diagnoses.Load(objCurrentCharge)

                            objCurrentCharge.SetCheckPoint(Nothing)

                            Dim strCOB As String = Nothing
                            Dim strChgSql As String = Nothing
                            If (lPayer = 1 And objCurrentCharge.COB1Amount <> 0) Then
                                objCurrentCharge.COB1Amount = (objCurrentCharge.COB1Amount + (objRefundTranDetail.DBAmount * -1))
                                strCOB = " cob1_amt = " & objCurrentCharge.COB1Amount
                            ElseIf (lPayer = 2 And objCurrentCharge.COB2Amount <> 0) Then
                                objCurrentCharge.COB2Amount = (objCurrentCharge.COB2Amount + (objRefundTranDetail.DBAmount * -1))
                                strCOB = " cob2_amt = " & objCurrentCharge.COB2Amount
                            ElseIf (lPayer = 3 And objCurrentCharge.COB3Amount <> 0) Then
                                objCurrentCharge.COB3Amount = (objCurrentCharge.COB3Amount + (objRefundTranDetail.DBAmount * -1))
                                strCOB = " cob3_amt = " & objCurrentCharge.COB3Amount
                            Else
                                objCurrentCharge.PatientAmount = (objCurrentCharge.PatientAmount + (objRefundTranDetail.DBAmount * -1))
                                strCOB = " pat_amt = " & objCurrentCharge.PatientAmount
                            End If
                            strChgSql = "Update charges set " & strCOB & " where charge_id = '" & objCurrentCharge.Id & "' "

                            lRowNum = lRowNum + 1
                            ReDim Preserve acTransTS(lRowNum)
                            acTransTS(lRowNum) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            acTransTS(lRowNum).Sql = strChgSql

                            Exit For
                        End If
                    Next

                End If
            Next
        Next

    End Sub

#End Region
    ''' <summary>Reverses a campion balanced transaction to the original state.</summary>
    Public Function ReverseTransactions() As Boolean


        Dim objTransactionType As New MITAREXTransType
        Dim errorValue As Short
        Dim arrResults(,) As String = Nothing
        Dim acTransCharge() As MITAREXTransTSType
        Dim clsEncMgdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
        Dim arrTranSQL(8) As MITAREXTransTSType
        Dim encIds As New List(Of System.Guid)

        ReverseTransactions = False

        ' reset the buckets for C & D charges.  123 & 044
        ResetChargeBuckets(acTransCharge)

        ' delete all charge related records from transactions and trans_detail
        arrTranSQL(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(1).Sql = "DELETE FROM charges WHERE source_id = '" & EncounterID & "' and (closing_date is null or closing_date = '') "
        arrTranSQL(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(2).Sql = "DELETE FROM trans_detail where source_id = '" & EncounterID & "' and exists (select 1 from transactions t where t.trans_id = trans_detail.trans_id and t.practice_id = trans_detail.practice_id and (t.batch_nbr = 'VCHG' or t.batch_nbr = 'RVSL' or t.batch_nbr = 'FRWD' or t.disc_level is not null or batch_nbr = 'AADJ') and (closing_date is null or closing_date = ''))  "
        arrTranSQL(3) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(3).Sql = "DELETE FROM transactions where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & EncounterID & "' and (batch_nbr = 'VCHG' or batch_nbr = 'RVSL' or batch_nbr = 'FRWD' or disc_level is not null or batch_nbr = 'AADJ') and (closing_date is null or closing_date = '')"

        arrTranSQL(4) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(4).Sql = "DELETE FROM encounter_payer from patient_encounter pe where encounter_payer.practice_id = '" & gcMisc.PracticeID & "' and encounter_payer.enc_id = '" & EncounterID & "' and encounter_payer.enc_id = pe.enc_id and not pe.enc_changes_appr_enc_id is null "
        arrTranSQL(5) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(5).Sql = "UPDATE encounter_payer SET enc_id = '" & EncounterID & "' from patient_encounter pe where encounter_payer.practice_id = '" & gcMisc.PracticeID & "' and pe.enc_id = '" & EncounterID & "' and encounter_payer.enc_id = pe.enc_changes_appr_enc_id and not pe.enc_changes_appr_enc_id is null "
        arrTranSQL(6) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(6).Sql = "UPDATE patient_encounter SET enc_changes_appr_enc_id = null where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' and not enc_changes_appr_enc_id is null "
        arrTranSQL(7) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(7).Sql = "UPDATE patient_encounter SET cob1_payer_id = null, cob1_insured_person_id = null, cob1_person_payer_id = null where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' and not exists (select 1 from encounter_payer ep where ep.practice_id = '" & gcMisc.PracticeID & "' and ep.enc_id = patient_encounter.enc_id)  "
        arrTranSQL(8) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(8).Sql = "UPDATE patient_encounter SET cob1_payer_id = ep.payer_id, cob1_insured_person_id = ep.insured_person_id, cob1_person_payer_id = ep.person_payer_id from encounter_payer ep where patient_encounter.practice_id = '" & gcMisc.PracticeID & "' and patient_encounter.enc_id = '" & EncounterID & "' and patient_encounter.practice_id = ep.practice_id and patient_encounter.enc_id = ep.enc_id and ep.cob = 1  "

        errorValue = gcMisc.Process(gcODBC.DBExecManyTS(arrTranSQL, False, False))
        If errorValue = -1 Then
            If Not acTransCharge Is Nothing AndAlso UBound(acTransCharge) > 0 Then
                errorValue = gcMisc.Process(gcODBC.DBExecManyTS(acTransCharge, False, False))
            End If

            If EditPrimaryPayer = False Then
                With clsEncMgdCare
                    .SuppressAlerts = True
                    .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
                    .ProrateEncounter(Me.msEncounterID, Nothing, False)
                End With
                encIds.Add(Guid.Parse(msEncounterID))
            End If

        End If
        ReverseTransactions = True
        objTransactionType = Nothing
    End Function

#Region "Reverse Encounter Change"

    Public Function ReverseEncChangeFields() As Boolean

        Try
            Dim oTransType As New MITAREXTransType
            Dim arrTranSQL(6) As MITAREXTransTSType
            Dim errorValue As Short
            Dim ChargeResults(,) As String = Nothing
            Dim clsEncMgdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
            Dim rownum As Short
            Dim lrowCount As Integer
            Dim sEncChangeServiceDate As Date
            Dim sEncChangeLocationId As String
            Dim encIds As New List(Of System.Guid)

            ReverseEncChangeFields = False

            oTransType.Init()
            oTransType.Trans = "Select"
            oTransType.Table = "patient_encounter pe, charges c"
            oTransType.Columns = "billable_timestamp, c.location_id "
            oTransType.Where = "where pe.enc_id = c.source_id and enc_id = '" & EncounterID & "' "

            errorValue = gcMisc.Process(gcODBC.DBLoadArray(oTransType, ChargeResults, rownum, lrowCount))

            If lrowCount > 0 Then
                sEncChangeServiceDate = CDate(Trim(ChargeResults(1, 1)))
                sEncChangeLocationId = Trim(ChargeResults(2, 1))
            End If

            ' restore the charge service dates and the encounter location
            arrTranSQL(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            arrTranSQL(1).Sql = "UPDATE charges SET begin_date_of_service ='" & sEncChangeServiceDate.ToString("yyyyMMdd") & "',  end_date_of_service = '" & sEncChangeServiceDate.ToString("yyyyMMdd") & "' WHERE source_id = '" & EncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
            arrTranSQL(1).Signature = Odbc.SignatureFormat.SigTimeRightNow


            arrTranSQL(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            arrTranSQL(2).Sql = "UPDATE patient_encounter SET location_id = '" & sEncChangeLocationId & "' WHERE enc_id = '" & EncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
            arrTranSQL(2).Signature = Odbc.SignatureFormat.SigTimeRightNow

            errorValue = gcMisc.Process(gcODBC.DBExecManyTS(arrTranSQL, False, False))

            ReverseEncChangeFields = True

            oTransType = Nothing

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "ReverseEncChangeFields")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  EncounterChange.ReverseEncChangeFields"
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

#End Region
#Region " Reverse Void "
    Public Function ReverseVoid() As Boolean
        Dim objTransactionType As New MITAREXTransType
        Dim errorValue As Short
        Dim arrResults(,) As String = Nothing
        Dim acTransCharge() As MITAREXTransTSType
        Dim clsEncMgdCare As New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
        Dim arrTranSQL(8) As MITAREXTransTSType
        Dim encIds As New List(Of System.Guid)
        Dim DiscountCharges As New List(Of System.Guid)
        Dim rownum As Short
        Dim lrowCount As Integer
        Dim sEncChangeServiceDate As String
        Dim sEncChangeLocationId As String
        Dim objChargeDiscount As MITAREXChargeDiscount

        ' reset the buckets for C & D charges.  123 & 044
        ResetChargeBuckets(acTransCharge)

        ' delete all charge related records from transactions and trans_detail
        arrTranSQL(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(1).Sql = "DELETE FROM charges WHERE source_id = '" & EncounterID & "' and (closing_date is null or closing_date = '') "
        arrTranSQL(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(2).Sql = "DELETE FROM trans_detail where source_id = '" & EncounterID & "' and exists (select 1 from transactions t where t.trans_id = trans_detail.trans_id and t.practice_id = trans_detail.practice_id and (t.batch_nbr = 'VCHG' or t.batch_nbr = 'RVSL' or t.batch_nbr = 'FRWD') and (closing_date is null or closing_date = ''))  "
        arrTranSQL(3) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(3).Sql = "DELETE FROM transactions where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & EncounterID & "' and (batch_nbr = 'VCHG' or batch_nbr = 'RVSL' or batch_nbr = 'FRWD') and (closing_date is null or closing_date = '')"

        arrTranSQL(4) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(4).Sql = "DELETE FROM encounter_payer from patient_encounter pe where encounter_payer.practice_id = '" & gcMisc.PracticeID & "' and encounter_payer.enc_id = '" & EncounterID & "' and encounter_payer.enc_id = pe.enc_id and not pe.enc_changes_appr_enc_id is null "
        arrTranSQL(5) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(5).Sql = "UPDATE encounter_payer SET enc_id = '" & EncounterID & "' from patient_encounter pe where encounter_payer.practice_id = '" & gcMisc.PracticeID & "' and pe.enc_id = '" & EncounterID & "' and encounter_payer.enc_id = pe.enc_changes_appr_enc_id and not pe.enc_changes_appr_enc_id is null "
        arrTranSQL(6) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(6).Sql = "UPDATE patient_encounter SET enc_changes_appr_enc_id = null where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' and not enc_changes_appr_enc_id is null "
        arrTranSQL(7) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(7).Sql = "UPDATE patient_encounter SET cob1_payer_id = null, cob1_insured_person_id = null, cob1_person_payer_id = null where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' and not exists (select 1 from encounter_payer ep where ep.practice_id = '" & gcMisc.PracticeID & "' and ep.enc_id = patient_encounter.enc_id)  "
        arrTranSQL(8) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        arrTranSQL(8).Sql = "UPDATE patient_encounter SET cob1_payer_id = ep.payer_id, cob1_insured_person_id = ep.insured_person_id, cob1_person_payer_id = ep.person_payer_id from encounter_payer ep where patient_encounter.practice_id = '" & gcMisc.PracticeID & "' and patient_encounter.enc_id = '" & EncounterID & "' and patient_encounter.practice_id = ep.practice_id and patient_encounter.enc_id = ep.enc_id and ep.cob = 1  "

        errorValue = gcMisc.Process(gcODBC.DBExecManyTS(arrTranSQL, False, False))
        If errorValue = -1 Then

            ReverseUnClosedChargeDetails()
            'reset the change log columns
            UpdateChargesChangeColumns(String.Empty, String.Empty)
            UpdateEncounterChangeColumns(String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, String.Empty)

            If acTransCharge IsNot Nothing AndAlso UBound(acTransCharge) > 0 Then
                errorValue = gcMisc.Process(gcODBC.DBExecManyTS(acTransCharge, False, False))
            End If
            objTransactionType.Init()
            objTransactionType.Trans = "Select"
            objTransactionType.Table = "charges"
            objTransactionType.Columns = "begin_date_of_service, location_id "
            objTransactionType.Where = "where source_id = '" & EncounterID & "' "

            errorValue = gcMisc.Process(gcODBC.DBLoadArray(objTransactionType, arrResults, rownum, lrowCount))

            If lrowCount > 0 Then
                sEncChangeServiceDate = Trim(arrResults(1, 1))
                sEncChangeLocationId = Trim(arrResults(2, 1))
            End If

            Me.cServerDT = GalraNo.Data.ServerDateTime.FromWallTime(Date.Parse(gcODBC.DBFormat(sEncChangeServiceDate, TransTypeFormat.TypeDate, True)))

            arrTranSQL(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            arrTranSQL(1).Sql = "UPDATE patient_encounter SET billable_timestamp = CONVERT(DATETIME,'" & Me.cServerDT.ServerTime & "'), location_id = '" & sEncChangeLocationId & "' WHERE enc_id = '" & EncounterID & "' AND practice_id = '" & gcMisc.PracticeID & "' "
            arrTranSQL(1).Signature = Odbc.SignatureFormat.SigTimeRightNow

            errorValue = gcMisc.Process(gcODBC.DBExecManyTS(arrTranSQL, False, False))


            If EditPrimaryPayer = False Then
                With clsEncMgdCare
                    .SuppressAlerts = True
                    .ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
                    .ProrateEncounter(Me.msEncounterID, Nothing, False)
                End With

                encIds.Add(Guid.Parse(msEncounterID))

                Me.RecalcEncounters(encIds, DiscountCharges, Nothing, False)
                objChargeDiscount = New MITAREXChargeDiscount
                objChargeDiscount.ReapplyDiscounts(DiscountCharges)
            End If

        End If

        ReverseVoid = True
        objTransactionType = Nothing
    End Function
#End Region

#End Region

    Public Function CheckOptions() As Short
        Dim arrResults(,) As String = Nothing
        Dim oTransTypePF As New MITAREXTransType
        Dim rownum As Short
        Dim lrowCount As Integer
        CheckOptions = 0

        'Resolutions to prompt box choices
        '0 - No changes made
        '1 - Change back all date types
        '2 - Change back the changes unchecked
        '3 - Charge should be left as is
        ' get encounter info from patient encounter table before doing any updates.
        With oTransTypePF
            .Init()
            .Trans = "Select"
            .Table = "patient_encounter"
            .Columns = "enc_changes_service_date, enc_changes_location_id, enc_changes_payer_id "
            .Where = "where enc_id = '" & EncounterID & "'"
        End With

        rownum = gcMisc.Process(gcODBC.DBLoadArray(oTransTypePF, arrResults, rownum, lrowCount))

        If lrowCount > 0 Then
            sServiceDate = Trim(arrResults(1, 1))
            sLocation = Trim(arrResults(2, 1))
            sPrimaryPayer = Trim(arrResults(3, 1))
            ' turn of the charges change flags if one of the changes were unchecked
            If sServiceDate = String.Empty AndAlso sLocation = String.Empty AndAlso sPrimaryPayer = String.Empty AndAlso (EditServiceDate = True Or EditLocation = True Or EditPrimaryPayer = True) Then
                'No deselection, but if one change was separated...let the user know that change will not be made
                'However, if there are other edit changes they would like to go forward with, they will so by clicking OK
                CheckOptions = 1
            ElseIf EditServiceDate = False AndAlso EditLocation = False AndAlso EditPrimaryPayer = False AndAlso (sServiceDate IsNot String.Empty Or sLocation IsNot String.Empty Or sPrimaryPayer IsNot String.Empty) Then
                'Deselects all changes, but one of the changes was modified manually in transactions or payer utility
                CheckOptions = 3
            ElseIf (EditServiceDate = True Or EditLocation = True Or EditPrimaryPayer = True) AndAlso (sServiceDate IsNot String.Empty Or sLocation IsNot String.Empty Or sPrimaryPayer IsNot String.Empty) Then
                'Deselects at least 1 change, and one of the changes was modified manually in transactions or payer utility
                CheckOptions = 2
            Else
                CheckOptions = 0
            End If
        End If
        oTransTypePF = Nothing
    End Function

    Public Function UpdateProcess() As Boolean
        'put the encounter change back to charge.
        Dim NewServiceDate As String = sServiceDate
        Dim NewLocation As String = sLocation
        Dim NewPrimPayId As String = msPrimaryPayerID
        Dim NewPrimPersonPayerId As String = msPrimPersonPayerId
        Dim NewSecPersonPayerId As String = msSecPersonPayerId
        Dim NewSecPayerId As String = msSecPayerId
        Dim NewTerPersonPayerId As String = msTerPersonPayerId
        Dim NewTerPayerId As String = msTerPayerId


        ' If there is a location change in patient encutner that is not being changed but
        ' Location is changed in charges before then set it to orginal     
        If EditLocation = False AndAlso sLocation IsNot String.Empty Then
            NewLocation = String.Empty
            UpdateChargesWithOldChargeInfo(False, True)
        End If

        ' If there is a servicedate change in patient encutner that is not being changed but
        ' servicedate is changed in charges before then set it to orginal     
        If EditServiceDate = False AndAlso sServiceDate IsNot String.Empty Then
            NewServiceDate = String.Empty
            UpdateChargesWithOldChargeInfo(True, False)
        End If

        UpdateEncounterChangeColumns(NewServiceDate, NewLocation, NewPrimPayId, NewPrimPersonPayerId, NewSecPayerId, NewSecPersonPayerId, NewTerPayerId, NewTerPersonPayerId)
        UpdateChargesChangeColumns(NewServiceDate, NewLocation)

    End Function

#Region "Charge Updates"
    Private Function UpdateChargesWithOldChargeInfo(ByVal bServiceDate As Boolean, ByVal bLocationId As Boolean) As Boolean
        Dim oRef As New MITAREXTransType
        Dim rownum As Short
        Dim arrResults(,) As String = Nothing
        Dim lrowCount As Integer
        Dim obj As New MITAREXCharge
        Dim atypes() As Object
        Dim strOldSerDate As String
        Dim strsourceLocation As String

        For Each obj In CurrentEncounter.Charges

            With oRef
                .Init()
                .Trans = "Select"
                .Table = "charges"
                .Columns = "begin_date_of_service, location_id "
                .Where = "where source_id = '" & EncounterID & "' and service_item_id = '" & obj.SIM & "'"
            End With

            rownum = gcMisc.Process(gcODBC.DBLoadArray(oRef, arrResults, rownum, lrowCount))

            If lrowCount > 0 Then
                strOldSerDate = Trim(arrResults(1, 1))
                strsourceLocation = Trim(arrResults(2, 1))
            End If

            With oRef
                .Init()
                .Trans = "update"
                .Table = "charges"
                If bServiceDate = True AndAlso bLocationId <> False Then
                    .VarColumns = "begin_date_of_service, end_date_of_service, location_id "
                    .Vars(1) = strOldSerDate
                    .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
                    .Vars(2) = strOldSerDate
                    .VarFormat(2) = TransTypeFormat.TypeNonSQLDateFilter
                    .Vars(3) = strsourceLocation
                    .VarFormat(3) = TransTypeFormat.TypeNonSQLDateFilter
                ElseIf bServiceDate = True AndAlso bLocationId = False Then
                    .VarColumns = "begin_date_of_service, end_date_of_service "
                    .Vars(1) = strOldSerDate
                    .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
                    .Vars(2) = strOldSerDate
                    .VarFormat(2) = TransTypeFormat.TypeNonSQLDateFilter
                ElseIf bServiceDate = False Then
                    If bLocationId = True Then
                        .VarColumns = "location_id "
                        .Vars(1) = strsourceLocation
                        .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
                    End If
                End If

                .Where = "where charge_id = '" & obj.Id() & "'"
                .Signature = SignatureFormat.SigTimeRightNow
            End With

            rownum = gcMisc.Process(gcODBC.DBTransSingle(atypes, oRef))

        Next


        UpdateChargesWithOldChargeInfo = True
        oRef = Nothing
    End Function

#Region "Set Change Flags"
    Public Function UpdateEncounterChangeColumns(ByVal sEncChangeServiceDate As String, ByVal sEncChangeLocationId As String,
         ByVal sEncounterChangePayerID As String, ByVal sEncounterChangePersonPayerID As String,
         ByVal sEncounterChangePayer2ID As String, ByVal sEncounterChangePersonPayer2ID As String,
         ByVal sEncounterChangePayer3ID As String, ByVal sEncounterChangePersonPayer3ID As String) As Boolean
        ' Unchecks the cange flags for any line items that have been modified.  This is used to signify
        ' that the charge has been modified away from the original charge info contained in the encounter change log.
        Dim oTrans As New MITAREXTransType
        Dim rownum As Short
        Dim atypes() As Object

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "patient_encounter"
            .VarColumns = "enc_changes_service_date, enc_changes_location_id, enc_changes_payer_id, enc_changes_person_payer_id, enc_changes_payer_2_id, enc_changes_person_payer_2_id, enc_changes_payer_3_id, enc_changes_person_payer_3_id "
            .Where = "where enc_id = '" & EncounterID & "'"
            .Vars(1) = sEncChangeServiceDate
            .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(2) = sEncChangeLocationId
            .VarFormat(2) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(3) = sEncounterChangePayerID
            .VarFormat(3) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(4) = sEncounterChangePersonPayerID
            .VarFormat(4) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(5) = sEncounterChangePayer2ID
            .VarFormat(5) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(6) = sEncounterChangePersonPayer2ID
            .VarFormat(6) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(7) = sEncounterChangePayer3ID
            .VarFormat(7) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(8) = sEncounterChangePersonPayer3ID
            .VarFormat(8) = TransTypeFormat.TypeNonSQLDateFilter
            .Signature = SignatureFormat.SigTimeRightNow
        End With

        rownum = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTrans))

        oTrans = Nothing

    End Function

#End Region

    ''' <summary>Changes the charge status from hold to billable if the charge status is "H"</summary>
    Private Sub FlipEncChargeStatus()
        Dim rowums As Short
        Dim atypes() As Object
        Dim oTransType As New MITAREXTransType

        If EncounterID.Length > 0 Then
            With oTransType
                .Init()
                .Trans = "update"
                .Table = "patient_encounter"
                .VarColumns = "enc_status "
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' and enc_status = 'H' "
                .Vars(1) = "B"
                .Signature = SignatureFormat.SigTimeRightNow

            End With
            rowums = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTransType))

            With oTransType
                .Init()
                .Trans = "update"
                .Table = "charges"
                .VarColumns = "status "
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & EncounterID & "' and status = 'H' "
                .Vars(1) = "B"
                .Signature = SignatureFormat.SigTimeRightNow

            End With
            rowums = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTransType))
        End If

        oTransType = Nothing

    End Sub

#Region " Update Payers"

#Region " SQL Update "

    ''' <summary>Updates the payer table for the updated payer info.</summary>
    Private Sub UpdatePayers()
        'Update Payers, completely
        SQLUpdate()


    End Sub
    Private Sub SQLUpdate()
        Dim COBcounter As Integer = 0
        ' Update the line item

        Dim lErr As Short = UpdatePersonPayer(False)

    End Sub

    Private Sub SaveEncounterPayer()
        'this is used when updating the patient_enounter only.
        'assuming that the changes have already been made to the ENCOUNTER_PAYER table
        'before this call is made. Changed from the SaveEncounterPayer fn
        '    assumes that all other tables are updated separately.
        Dim oTrans As New MITAREXTransType
        Dim er As Short
        Dim atypes() As Object
        Dim TranSparray() As MITAREXTransTSType
        Dim sNewChangeID As String = Nothing

        ReDim TranSparray(2)

        TranSparray(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        TranSparray(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

        sNewChangeID = gcODBC.CreateGUID()

        'Update the encounter_payer table
        With oTrans
            .Init()
            .Trans = "update"
            .Table = "encounter_payer"
            .VarColumns = "enc_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & msEncounterID & "'  "
            .Vars(1) = sNewChangeID
            .GenSQL = True
            .Signature = SignatureFormat.SigTimeRightNow
        End With

        er = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTrans))
        TranSparray(1).Sql = oTrans.Sql

        'Update the patient encounter

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "patient_encounter"
            .VarColumns = "enc_changes_appr_enc_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & EncounterID & "' "
            .Vars(1) = sNewChangeID
            .Signature = SignatureFormat.SigTimeRightNow
        End With

        er = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTrans))

        TranSparray(2).Sql = oTrans.Sql
        er = gcMisc.Process(gcODBC.DBExecManyTS(TranSparray, False, False))

        oTrans = Nothing
    End Sub

    ''' <summary>Updates the person payer table for each payer specified.</summary>
    ''' <remarks>This function was modeled off the porfm fn in the Medisoft Flash Forms project in VB6</remarks>
    Private Function UpdatePersonPayer(ByVal bMulti As Boolean) As Integer

        ' New EncounterPayer table added.
        ' The entire section has been rewritten

        Dim bFatalError As Boolean = True
        Dim lErr As Integer
        Dim ldflt As String = String.Empty
        Dim ldefaultcopay As String = String.Empty
        Dim lFound As String = String.Empty
        Dim lInsPayerIDtosearch As String = String.Empty
        Dim CheckLookbacks As String = String.Empty

        On Error GoTo ERROR_PORFM
        ldflt = Trim(gcODBC.GetPracticePref(PreferenceKeyID.DefaultSelfPayAssignKey, False))

        SaveEncounterPayer()

        'Deal with Payer 1
        Dim lCOB1Cnt As Integer = 0
        'Update Payer 1 if it exists
        If Not String.IsNullOrEmpty(msPrimaryPayerID) Then
            UpdateEncChgPayer(msPrimaryPayerID, msPrimPersonPayerId, msPrimInsPersonPayerId, bMulti, 1, msEncPriCopayAmt)
        End If

        'Deal with Payer 2
        If Not String.IsNullOrEmpty(msSecPayerId) Then
            UpdateEncChgPayer(msSecPayerId, msSecPersonPayerId, msSecInsPersonPayerId, bMulti, 2, msEncSecCopayAmt)
        End If

        'Deal with Payer 3
        If Not String.IsNullOrEmpty(msTerPayerId) Then
            UpdateEncChgPayer(msTerPayerId, msTerPersonPayerId, msTerInsPersonPayerId, bMulti, 3, msEncTerCopayAmt)
        End If

        UpdateLineItemAuth()
        'Force the update of the encounter payers and object row.
        If Not String.IsNullOrEmpty(msPrimaryPayerID) Then
            mclsEncounterPayers.CalledFromEncounterChanges = True
            Return -mclsEncounterPayers.Go()
        End If


        Exit Function
ERROR_PORFM:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePersonPayer")
    End Function

#Region "SavePayersCode"
    Public Sub InitPass(ByRef oTmp As Object)

        On Error Resume Next
        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .MMPlaybook = gcPlayBook
        End With
        On Error GoTo 0
    End Sub

#End Region

    ''' <summary>Updates the LineItem table for the payer info.</summary>
    Private Sub UpdateLineItemAuth()
        'Update the Line Item if Auth obj exists
        Dim rowumss As Short
        Dim atypess() As Object

        Dim oTransType As New MITAREXTransType

        With oTransType
            .Init()

            .Trans = "update"
            .Table = "charges"
            .VarColumns = "cob1_auth_code_id, cob1_auth_code, cob1_ref_code_id, cob1_ref_code, cob2_auth_code_id, cob2_auth_code, cob2_ref_code_id, cob2_ref_code, cob3_auth_code_id, cob3_auth_code, cob3_ref_code_id, cob3_ref_code "
            .Where = "where source_id = '" & EncounterID & "'"
            .Vars(1) = String.Empty
            .Vars(2) = String.Empty
            .Vars(3) = String.Empty
            .Vars(4) = String.Empty
            .Vars(5) = String.Empty
            .Vars(6) = String.Empty
            .Vars(7) = String.Empty
            .Vars(8) = String.Empty
            .Vars(9) = String.Empty
            .Vars(10) = String.Empty
            .Vars(11) = String.Empty
            .Vars(12) = String.Empty
            .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(2) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(3) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(4) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(5) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(6) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(7) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(8) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(9) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(10) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(11) = TransTypeFormat.TypeNonSQLDateFilter
            .VarFormat(12) = TransTypeFormat.TypeNonSQLDateFilter
            .Signature = SignatureFormat.SigTimeRightNow
        End With

        rowumss = gcMisc.Process(gcODBC.DBTransSingle(atypess, oTransType))


        oTransType = Nothing
        oTransType = Nothing

    End Sub

    Private Sub UpdateEncChgPayer(ByVal msPayerID As String, ByVal msPersonPayerId As String, ByVal msInsPersonPayerId As String, ByVal bMulti As Boolean, ByVal COB As Integer, ByVal sEncCopayAmt As String)
        'The above PayerID is passed into the sub so it explicitly updates only one payer
        Dim bFatalError As Boolean = True
        Dim lErr, lCOBCount As Integer
        Dim sAssignmentCode As String = String.Empty
        Dim sNewPayerId As String = String.Empty
        Dim lNewPayerCode As String = String.Empty
        Dim sNewReleaseOfInfo As String = String.Empty
        Dim sCheckLookBacks As String = String.Empty

        'Use the new table to process payer info

        With mclsEncounterPayers
            .ReWriteEncounterPayers = True
            .Mode = .mmModeInsert
            'Set properties values

            .PersonID = Me.msPersonId
            .EncounterID = msEncounterID
            ' set some of the encounter payers from the payer panel info
            .PayerID = msPayerID
            'setting the release of info field from the payer mstr table def_release_of_info field
            sNewReleaseOfInfo = GetPayerReleaseOfInfo(msPayerID)

            If Trim(sNewReleaseOfInfo) <> Nothing Then
                .ReleaseOfInfo = sNewReleaseOfInfo
            Else 'Should never happen, but just in case
                .ReleaseOfInfo = "N"
            End If
            If bMulti = True Then
                If AddPayerToThisEncounter(msPersonPayerId, msEncounterID) = True Then
                    lCOBCount += 1
                    .COB = lCOBCount
                    bFatalError = True
                Else
                    bFatalError = False
                End If
            Else
                bFatalError = True
                .COB = COB
            End If

            If bFatalError = True Then

                .InsuredPersonID = msInsPersonPayerId
                .PersonPayerID = msPersonPayerId

                .PayerID = msPayerID
                .EncounterCopayAmt = sEncCopayAmt
                .AssignBenefitsCode = (GetBenefitAssignmentCode(msPayerID))
                ' Write the encounter payers update/insert
                If .AddEncounterPayer() = False Then
                End If
            End If

        End With
    End Sub

    Private Function GetPayerReleaseOfInfo(ByVal sPayerID As String) As String

        Dim rownum As Short
        Dim arrResults(,) As String = Nothing
        Dim lrowCount As Integer
        Dim sReleaseOfInfo As String = Nothing
        Dim oTrans As MITAREXTransType

        On Error GoTo ERROR_
        If Trim(sPayerID) <> Nothing Then

            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "select"
                .Columns = "def_release_of_info"
                .Table = "payer_mstr "
                .Where = "where payer_id = '" & sPayerID & "'"
            End With
            rownum = gcMisc.Process(gcODBC.DBLoadArray(oTrans, arrResults, rownum, lrowCount))
            If lrowCount = 1 Then
                If Not arrResults(1, 1) = Nothing Then
                    sReleaseOfInfo = Trim(arrResults(1, 1))
                End If
            End If
        End If

SKIP_ERROR_:
        oTrans = Nothing
        arrResults = Nothing
        Return sReleaseOfInfo

ERROR_:
        gcMisc.MMErrorMsg(Err, "NGEncounterPayerForm", "GetPayerReleaseOfInfo")

        Resume SKIP_ERROR_

    End Function

    Private Function AddPayerToThisEncounter(ByVal sPersonPayerID As String, ByVal sEncID As String) As Boolean
        Dim i As Integer
        Dim rownum As Short
        Dim arrResults(,) As String = Nothing
        Dim lrowCount As Integer
        Dim sEffDate As String = Nothing
        Dim sExpDate As String = Nothing
        Dim sActiveInd As String = Nothing
        Dim sMatchingPersonPayerID As String = Nothing

        Dim bFoundMatch As Boolean = False
        Dim bAdded As Boolean = False

        Dim sEncID1 As String = Nothing
        Dim sBillableTS1 As String = Nothing
        Dim oTransType As New MITAREXTransType

        'look in the table to find the effective and expiration date

        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "person_payer"
            .Columns = "policy_eff_date, policy_exp_date, active_ind, person_payer_id"
            .Where = "where person_payer_id in (" & PrimPayerID & ")"
        End With

        rownum = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, rownum, lrowCount))

        For i = 1 To UBound(arrResults, 2)
            'see if we have a match

            If Trim(arrResults(4, i)) = sPersonPayerID Then
                If Trim(arrResults(3, i)) = "Y" Then ' If payer isn't active - don't apply
                    sEffDate = arrResults(1, i)
                    sExpDate = arrResults(2, i)
                    bFoundMatch = True
                    Exit For
                End If
            End If

        Next

        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "patient_encounter"
            .Columns = "enc_id, billable_timestamp"
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & Me.PersonId & "' and billable_ind = 'Y' and cob1_payer_id is null and enc_status not in ('A','H') and enc_id <> '" & msEncounterID & "' "
            If Not gcODBC.GetPracticePref(PreferenceKeyID.CaseMgtInsFromEnc, False) Then
                .Where = .Where & "and casemgt_case_id is null"

            End If
            .FormatCol(2) = TransTypeFormat.TypeEncDateStamp
        End With

        rownum = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, rownum, lrowCount))

        For i = 1 To UBound(arrResults, 2)
            'see if we have a match
            If Trim(arrResults(1, i)) = sEncID Then
                sBillableTS1 = arrResults(2, i)
                bAdded = True
                Exit For
            End If
        Next

        If bFoundMatch = True And bAdded = True Then
            'Verify the billable time stamp fits in between the eff/exp dates.
            If SelfPayEncounterQualifies(sBillableTS1, sEffDate, sExpDate) = True Then
                AddPayerToThisEncounter = True
            Else
                AddPayerToThisEncounter = False
            End If
        Else
            AddPayerToThisEncounter = False
        End If
        oTransType = Nothing
    End Function
#End Region

    ''' <summary>Verifies that the Adjustment/Reversal has the TransInd turned on.</summary>
    ''' <param name="sTrans_Id">The transaction that we are verifying.</param>
    Private Function VerifyAdjAndReversalTransInd(ByVal sTrans_Id As String, ByVal sEnc_id As String) As Boolean
        Dim rownums As Short
        Dim lCount As Short
        Dim arrResults(,) As String = Nothing
        Dim oTransType As New MITAREXTransType
        VerifyAdjAndReversalTransInd = False
        If sTrans_Id IsNot String.Empty And sEnc_id IsNot String.Empty Then
            With oTransType
                .Init()
                .Trans = "Select"
                .Table = "transactions"
                .Columns = "trans_id "
                .Where = "where source_id = '" & sEnc_id & "' and ((batch_nbr = 'RVSL' and link_id is not null)or( trans_id in (select link_id from transactions where source_id = '" & sEnc_id & "' and batch_nbr = 'RVSL' and link_id is not null)) )"
            End With
            Dim rowCount As Integer
            rownums = gcMisc.Process(gcODBC.DBLoadArray(oTransType, arrResults, rownums, rowCount))
            If rowCount > 0 Then
                For lCount = 1 To rowCount
                    If sTrans_Id = arrResults(1, lCount) Then
                        VerifyAdjAndReversalTransInd = True
                        GoTo ERROR_

                    End If

                Next
            End If
ERROR_:
            oTransType = Nothing
        End If
    End Function

    ''' <summary>Determines if self-pay encounter qualifies.</summary>
    ''' <returns>Boolean.</returns>
    ''' <remarks>None.</remarks>
    'Copied from the CNGEPMcPatienet object
    Private Function SelfPayEncounterQualifies(ByVal sBillableTS As String, ByVal sEffDate As String, ByVal sExpDate As String) As Boolean
        SelfPayEncounterQualifies = False

        sBillableTS = gcODBC.DBFormat(sBillableTS, TransTypeFormat.TypeDate, False)

        If Len(sEffDate) > 0 And Len(sExpDate) = 0 Then
            'Effective date but no expiration date
            If sBillableTS >= sEffDate Then
                SelfPayEncounterQualifies = True
            End If
        ElseIf Len(sEffDate) = 0 And Len(sExpDate) > 0 Then
            'No effective date but expiration date
            If sBillableTS <= sExpDate Then
                SelfPayEncounterQualifies = True
            End If
        ElseIf Len(sEffDate) > 0 And Len(sExpDate) > 0 Then
            'Both dates
            If sBillableTS >= sEffDate And sBillableTS <= sExpDate Then
                SelfPayEncounterQualifies = True
            End If
        Else
            'No effective or expiration dates
            SelfPayEncounterQualifies = True
        End If
    End Function

    'returns Benefit Assignment code context
    Private Function GetBenefitAssignmentCode(ByRef sPayerID As String) As String
        Dim rownum As Short
        Dim arrResults(,) As String = Nothing
        Dim lrowCount As Integer
        Dim defNonAssignBenefits As String
        Dim coCPractice As String
        Dim sSNonAssignableBenefits As String
        Dim assignBenefitsCode As String
        Dim sPVContractId As String = String.Empty


        On Error GoTo ERROR_

        'Set defaults and retrieve preferences
        assignBenefitsCode = "N"
        coCPractice = Trim(gcODBC.GetPracticePref(PreferenceKeyID.CheckContractForAssignBenefits, False))

        'get default non-accessible value

        With Me.mclsEncounterPayers.SQL

            .Init()
            .Trans = "SELECT"
            .Table = "practice_payers"
            .Columns = "def_noaccass_ind, def_nonpar_noaccass_ind, contract_id"
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' and payer_id = '" & sPayerID & "'"
        End With

        rownum = gcMisc.Process(gcODBC.DBLoadArray(Me.mclsEncounterPayers.SQL, arrResults, rownum, lrowCount))

        If lrowCount = 1 Then
            If Trim(arrResults(1, 1)) = "Y" Then
                sSNonAssignableBenefits = "N"
                defNonAssignBenefits = "N"
            Else
                sSNonAssignableBenefits = Trim(arrResults(2, 1))
                sPVContractId = Trim(arrResults(3, 1))

            End If
        End If

        If sSNonAssignableBenefits = "Y" And Not String.IsNullOrEmpty(sPVContractId) Then
            'check if provider is considered out-of-network


            With Me.mclsEncounterPayers.SQL

                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, contract_links cl, contract_mstr cm"
                .Columns = "COUNT(*)"
                .Where = "WHERE cl.practice_id = '" & gcMisc.PracticeID & "' and cl.payer_id = '" & sPayerID & "' AND cl.contract_id = '" & sPVContractId & "' AND pe.practice_id = cl.practice_id AND pe.enc_id = '" & msEncounterID & "' AND pe.rendering_provider_id = cl.provider_id AND cl.contract_id = cm.contract_id AND " & gcODBC.GetDBConvert("pe.enc_timestamp", "char(8)", "YYYYMMDD") & " BETWEEN cm.eff_date AND cm.exp_date "
            End With


            rownum = gcMisc.Process(gcODBC.DBLoadArray(Me.mclsEncounterPayers.SQL, arrResults, rownum, lrowCount))

            If lrowCount = 1 AndAlso Trim(arrResults(1, 1)) = "0" Then assignBenefitsCode = "N"

        End If

        Return (assignBenefitsCode)

SKIP_ERROR_:
        arrResults = Nothing
        Exit Function
ERROR_:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetBenefitAssignmentCode")

        Resume SKIP_ERROR_

    End Function
    Public Function ReorderSequenceNumber(ByRef TransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType, ByRef arrChargeSeqNum(,) As String) As Boolean
        'update charge line items for newly added line items bases on the seqence#
        Dim oTransType As New MITAREXTransType
        Dim ChargeTransCount As Integer
        Dim lasti As Short
        ReorderSequenceNumber = False
        Dim iSeqNum As Short
        Dim j As Short
        If arrChargeSeqNum Is Nothing Then Exit Function
        If Me.msEncounterID IsNot String.Empty Then

            ChargeTransCount = UBound(TransTS)
            lasti = ChargeTransCount + 1

            iSeqNum = 1
            For j = 1 To arrChargeSeqNum.GetUpperBound(1)

                ReDim Preserve TransTS(ChargeTransCount + 1)
                TransTS(lasti) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                TransTS(lasti).Sql = "UPDATE charges SET seq_nbr = '" & CStr(iSeqNum) & "' WHERE charge_id = '" & arrChargeSeqNum(1, j) & "' AND practice_id = '" & gcMisc.PracticeID & "' "
                TransTS(lasti).Signature = SignatureFormat.SigTimeRightNow
                If colChargeSeqNum.Contains(arrChargeSeqNum(1, j)) Then
                    iSeqNum += 1
                    lasti += 1

                    ReDim Preserve TransTS(ChargeTransCount + 2)
                    TransTS(lasti) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    TransTS(lasti).Sql = ("UPDATE charges SET seq_nbr = '" & CStr(iSeqNum) & "' WHERE charge_id = '" & colChargeSeqNum(arrChargeSeqNum(1, j)) & "' AND practice_id = '" & gcMisc.PracticeID & "' ")
                    TransTS(lasti).Signature = SignatureFormat.SigTimeRightNow
                End If
                ChargeTransCount = UBound(TransTS)
                iSeqNum += 1
                lasti += 1
            Next
        End If
        oTransType = Nothing
    End Function
    Public Sub UpdateNewChargeBuckets(ByRef sChargeID As String)
        Dim oTrans As New MITAREXTransType
        Dim rownum, lrowCount As Integer
        Dim arrResults(,) As String = Nothing
        Dim cob1_2_3_pat_amt As Decimal
        Dim amt_sum_paid_adj As Decimal
        Dim TranSparray() As MITAREXTransTSType
        ' Select the sum value of cob1_amt,cob2_amt,cob3_amt,pat_amt from charge table
        ' Select the sum value of paid_amt and adj_amt from trans_detail, join with charge on charge_id
        ' to pass in where condition the cob1_2_3_pat_amt and amt_sum_paid_adj need to be computed again

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "charges c left outer join trans_detail td on c.charge_id = td.charge_id and td.post_ind = 'Y' "
            .Columns = "isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0), amt + sum(isnull(td.paid_amt,0)) + sum(isnull(td.adj_amt,0)) "
            .Where = "WHERE c.practice_id = '" & gcMisc.PracticeID & "' and c.charge_id = '" & sChargeID & "'  "
            .OrderBy = "group by amt, cob1_amt, cob2_amt, cob3_amt, pat_amt"
        End With

        rownum = gcMisc.Process(gcODBC.DBLoadArray(oTrans, arrResults, rownum, lrowCount))

        If lrowCount > 0 Then
            cob1_2_3_pat_amt = CDec(arrResults(1, 1))
            amt_sum_paid_adj = CDec(arrResults(2, 1))
        Else
            cob1_2_3_pat_amt = 0
            amt_sum_paid_adj = 0
        End If

        If cob1_2_3_pat_amt <> amt_sum_paid_adj Then

            ReDim TranSparray(1)
            TranSparray(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            TranSparray(1).Sql = "update charges set cob1_amt = 0, cob2_amt = 0, cob3_amt = 0, pat_amt = " & amt_sum_paid_adj & " where charge_id = '" & sChargeID & "'"
            rownum = gcMisc.Process(gcODBC.DBExecManyTS(TranSparray, False, False))

        End If

    End Sub

    Public Function ReverseUnClosedChargeDetails() As Boolean
        Dim TranSparray() As MITAREXTransTSType
        Dim ErrorArray(,) As String = Nothing
        Dim lrowCount As Integer
        Dim lRowNumber As Integer
        Dim lRowCount1 As Integer
        Dim rownum1 As Integer
        Dim previousChargeArray(,) As String = Nothing
        Dim GetModified(,) As String = Nothing

        ' Reverse out all the line items voided on the same date

        Dim oTransType As New MITAREXTransType

        With oTransType
            .GenSQL = 2
            .Sql = "select c.charge_id FROM patient_encounter pe inner join charges c on pe.practice_id = c.practice_id and pe.enc_id = c.source_id where pe.practice_id = '" & gcMisc.PracticeID & "' and pe.enc_id = '" & Me.EncounterID & "' and c.closing_date is not null and link_id is null and c.closing_date = convert(varchar(10), getdate(),112)"
        End With

        lRowNumber = gcMisc.Process(gcODBC.DBLoadArray(oTransType, ErrorArray, rownum1, lrowCount))
        Dim ChgDiscountIds As String = String.Empty
        ReDim TranSparray(1)

        Dim strDateApp As String = String.Empty
        If lrowCount > 0 Then

            For lRowNumb As Short = 1 To lrowCount

                With oTransType
                    .GenSQL = 2
                    .Sql = "select enc_changes_old_service_date, enc_changes_old_location_id  from charges where charge_id  = '" & Trim(ErrorArray(1, lRowNumb)) & "'"
                End With

                lRowNumber = gcMisc.Process(gcODBC.DBLoadArray(oTransType, previousChargeArray, rownum1, lRowCount1))

                If Not String.IsNullOrEmpty(Trim(previousChargeArray(1, 1))) Then
                    strDateApp = "SET begin_date_of_service = '" & Trim(previousChargeArray(1, 1)) & "', end_date_of_service = '" & Trim(previousChargeArray(1, 1)) & "' "
                End If

                If Not String.IsNullOrEmpty(Trim(previousChargeArray(2, 1))) Then

                    If strDateApp = String.Empty Then

                        strDateApp = " SET location_id = '" & Trim(previousChargeArray(2, 1)) & "'"
                    Else

                        strDateApp = strDateApp & ", location_id = '" & Trim(previousChargeArray(2, 1)) & "'"
                    End If
                End If

                If Not strDateApp = String.Empty Then

                    With oTransType
                        .GenSQL = 2
                        .Sql = "UPDATE charges " & strDateApp & " WHERE charge_id =  '" & Trim(ErrorArray(1, lRowNumb)) & "'"
                    End With
                    lRowNumber = gcMisc.Process(gcODBC.DBLoadArray(oTransType, GetModified, rownum1, lRowCount1))
                End If


                strDateApp = String.Empty

            Next
        End If

        Return Nothing
    End Function

    ' Update the Charge Date of Service and Charge Location
    Public Function UpdateChargesChangeColumns(ByVal sEncChangeServiceDate As String, ByVal sEncChangeLocationId As String) As Boolean
        ' Unchecks the cange flags for any line items that have been modified.  This is used to signify
        ' that the charge has been modified away from the original charge info contained in the encounter change log.
        Dim oTrans As New MITAREXTransType
        Dim rownum As Short
        Dim atypes() As Object

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "charges"
            .VarColumns = "enc_changes_old_service_date, enc_changes_old_location_id "
            .Where = "where source_id = '" & EncounterID & "'"
            .Vars(1) = sEncChangeServiceDate
            .VarFormat(1) = TransTypeFormat.TypeNonSQLDateFilter
            .Vars(2) = sEncChangeLocationId
            .VarFormat(2) = TransTypeFormat.TypeNonSQLDateFilter
            .Signature = SignatureFormat.SigTimeRightNow
        End With

        rownum = gcMisc.Process(gcODBC.DBTransSingle(atypes, oTrans))

        oTrans = Nothing

    End Function
#End Region
#End Region
End Class
