' Saves a charge built from or attached to a patient procedure, marks an encounter billable,
' refreshes cached ODBC master data, and dumps procedure values to a debug log. SaveCharge either
' builds the charge from mcPatProc or reuses an already loaded mcCharge, then saves it and keeps
' the new ID in msChargeID. On a failed insert it rolls the procedure back, and outside the
' insurance source it reports the auto-adjust success codes as plain success. The methods share
' class state (meAction, meAppMode, geSource, mcPatProc, mcCharge, meReturn), so callers must set
' it before calling them. RefreshODBCMasters and SetPatientEncounterBillableInd work through the
' shared gcODBC and gcMisc components.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Contract
Imports GalraNo.Epm.Services.UtilityService
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Data
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Epm.Services.FinancialTransaction
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Services.PaymentProcessing
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Services.Encounter
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXBizModel


  ''' <summary>
  ''' Returns the result code of the charge save, with the auto-adjust variants collapsed to success
  ''' for non-insurance sources. It may return early without saving, either with meReturn or with
  ''' failure when the charge cannot be built from the procedure.
  ''' </summary>
  Private Function SaveCharge() As MITAREXBusinessEnums.ReturnCodeConstants
    Dim oReturn As MITAREXBusinessEnums.ReturnCodeConstants
    ' This branch runs only when a procedure is present and no charge has been loaded yet. Both
    ' tests are always evaluated because And does not short-circuit, but neither test dereferences
    ' anything.
    If mcPatProc IsNot Nothing And mcCharge Is Nothing Then
      ' On an update of an unlinked procedure from a non-EMR source, nothing is saved and the
      ' model's current meReturn is passed back unchanged.
      If meAction = ActionModes.ngActionUpdate And Not mbLinkedProc And geSource <> Misc.SourceApplication.ngEMR Then
          Return meReturn
      Else
        ' Builds mcCharge from the procedure. If that fails, the method stops before any save,
        ' rollback or ID capture.
        If Not LoadChargeFromPatProc() Then
          Return MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        End If
      End If
    Else
      ' Reached when a charge is already loaded or there is no procedure. On an insert in combined
      ' mode, the charge is tied to the EMR row through msUniqID.
      If meAppMode = BizModelApplicationMode.ngBizAppModeBoth And meAction = ActionModes.ngActionInsert Then
        mcCharge.EMRUniqID = msUniqID
      End If
    End If

    ' The cast to Object allows the Nothing test whatever the declared type of mcEMRPatProcSQL.
    ' The SQL is passed to the charge only on updates.
    If meAction = ActionModes.ngActionUpdate And Not CType(mcEMRPatProcSQL, Object) Is Nothing Then
      mcCharge.EMRPatProcSQL = mcEMRPatProcSQL
    End If

    ' The contract-edit override follows the current user's permission and is checked again on
    ' every save.
    mcCharge.OverrideChargeEntryContractEdits = gcSecurity.CheckOperation(PermPosOperation.ctOverrideChargeEntryContractEdits)
    oReturn = mcCharge.Save(mbPrompt, mbSuppressAlerts, True)
    ' The ID is read even when the save failed, so msChargeID may hold whatever the charge object
    ' has after a failed save.
    msChargeID = mcCharge.ID

    'if save failed and when new procedure added,then rollback the patient procedure in case of failure
    If oReturn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess _
        And oReturn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj _
        And oReturn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoSlidingFee _
        And meAction = ActionModes.ngActionInsert _
        And (meAppMode = BizModelApplicationMode.ngBizAppModeBoth Or meAppMode = BizModelApplicationMode.ngBizAppModeEMROnly) Then
      ' A rollback happens only for inserts in Both or EMROnly mode when the result is none of the
      ' three success codes. For example, a failure on an EMROnly insert rolls back, while the
      ' same failure on an update keeps the procedure.
      Call RollBackPatientProcedure()
    End If

    ' The insurance source sees the distinct auto-adjustment and sliding-fee codes; every other
    ' source sees them as success. For example, SuccessWithAutoSlidingFee from an EMR source is
    ' returned as Success.
    If geSource <> SourceApplication.ngInsurance Then
      If oReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj Or
         oReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoSlidingFee Then
        oReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
      End If
    End If

    SaveCharge = oReturn

  End Function

  ''' <summary>
  ''' Sets billable_ind to "Y" and updates modify_timestamp_tz on the patient_encounter row whose
  ''' enc_id matches sEncID. The ODBC result goes to gcMisc.Process and is not returned to the
  ''' caller.
  ''' </summary>
  Private Sub SetPatientEncounterBillableInd(ByVal sEncID As String)
    Dim oRequest As New MITAREXTransType
    Dim rc As Short
    Dim sVariables(), sFieldNames As String
    ' Stays 0 when time zones are disabled, so the timestamp column is written as "0" in that
    ' case.
    Dim lModTime As Integer = 0
    ' An empty DSN uses the default time-zone settings. Otherwise a helper instance is built from
    ' the stored DSN and credentials so the check runs against that database.
    If gsDSN = vbNullString Then

      If TimeZoneDbHelper.TimeZonesEnabled Then
        Dim oModTime As New ServerDateTime()
        lModTime = oModTime.ReferenceId
        oModTime = Nothing
      End If

    Else
      Dim datafile As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
      ' In this branch the server time object is built before the enabled check, but its
      ' ReferenceId is read only when time zones are enabled.
      Dim oModTime As ServerDateTime = New ServerDateTime(datafile)

      If datafile.TimeZonesEnabled Then
        lModTime = oModTime.ReferenceId
        oModTime = Nothing
      End If
    End If

    ' A one-element array that DBTransSingle receives as its variables argument.
    ReDim sVariables(0) '- just one variable
    ' Column order must match the Vars indexes below: billable_ind takes Vars(1) and
    ' modify_timestamp_tz takes Vars(2).
    sFieldNames = "billable_ind, modify_timestamp_tz"

    With oRequest
      .Init()
      .Trans = "UPDATE"
      .Table = "patient_encounter"
      .VarColumns = sFieldNames
      ' Single quotes are doubled so the ID stays inside the SQL literal. For example, A'B becomes
      ' 'A''B'.
      .Where = "where enc_id = '" & Replace(sEncID, "'", "''") & "'"
      .Vars(1) = "Y"
      .Vars(2) = CStr(lModTime)
    End With

    rc = gcMisc.Process(gcODBC.DBTransSingle(sVariables, oRequest, vbNullString))
    oRequest = Nothing
    Erase sVariables

  End Sub

  ''' <summary>
  ''' Returns True when no refresh is pending or when both refreshes succeed. On failure it sets
  ''' meReturn to failure and returns False.
  ''' </summary>
  Private Function RefreshODBCMasters() As Boolean
    Dim rc As Short
    RefreshODBCMasters = False
    ' gbSkipMasters marks a pending refresh. INIT_CT is refreshed first, and CT is not attempted
    ' if INIT_CT fails.
    If gbSkipMasters Then
      rc = gcODBC.DBRefreshMasters("INIT_CT")
      If rc <> LogTypeInfo.ngDBSuccess Then
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        Exit Function
      End If
      rc = gcODBC.DBRefreshMasters("CT")
      If rc <> LogTypeInfo.ngDBSuccess Then
        meReturn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
        Exit Function
      End If
      ' The flag is cleared only after both refreshes succeed, so a failed call leaves it set and
      ' the next call tries again.
      gbSkipMasters = False
    End If
    RefreshODBCMasters = True
  End Function

  ' Debugging to Log File 
  Private Sub DebugPatProcValues()
    ' Writes the model's key fields first and then the procedure's properties. It dereferences
    ' mcPatProc without a Nothing check, so a procedure must be loaded before this is called.
    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::DebugPatProcValues Start ********* ")
      gcMisc.WriteToDebugLogFile("      Biz Model Property EnterpriseID = " & msEnterpriseID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property PracticeID = " & msPracticeID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property PersonID = " & msPersonID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property EncID = " & msEncID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property UniqID = " & msUniqID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property ChargeID = " & msChargeID)
      gcMisc.WriteToDebugLogFile("      Biz Model Property User = " & mlUser)


      ' Each property value is concatenated as text. Values that are not strings are converted
      ' implicitly, which Option Strict Off permits.
      gcMisc.WriteToDebugLogFile("      PatProc.EnterpriseID = " & mcPatProc.EnterpriseID)
      gcMisc.WriteToDebugLogFile("      PatProc.PracticeID = " & mcPatProc.PracticeID)
      gcMisc.WriteToDebugLogFile("      PatProc.PersonID = " & mcPatProc.PersonID)
      gcMisc.WriteToDebugLogFile("      PatProc.EncID = " & mcPatProc.EncID)
      gcMisc.WriteToDebugLogFile("      PatProc.Action = " & CStr(mcPatProc.Action))
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceItemLibID = " & mcPatProc.ServiceItemLibID)
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceItemGroupName = " & mcPatProc.ServiceItemGroupName)
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceItemGroupSeqNbr = " & mcPatProc.ServiceItemGroupSeqNbr)
      gcMisc.WriteToDebugLogFile("      PatProc.CPT4CodeID = " & mcPatProc.CPT4CodeID)
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceItemID = " & mcPatProc.ServiceItemID)
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceItemDesc = " & mcPatProc.ServiceItemDesc)
      gcMisc.WriteToDebugLogFile("      PatProc.ServiceDate = " & mcPatProc.ServiceDate)
      gcMisc.WriteToDebugLogFile("      PatProc.EndServiceDate = " & mcPatProc.EndServiceDate)
      gcMisc.WriteToDebugLogFile("      PatProc.ProviderID = " & mcPatProc.ProviderID)
      gcMisc.WriteToDebugLogFile("      PatProc.LocationID = " & mcPatProc.LocationID)
      gcMisc.WriteToDebugLogFile("      PatProc.ReferringProviderID = " & mcPatProc.ReferringProviderID)
      gcMisc.WriteToDebugLogFile("      PatProc.ReferringProviderName = " & mcPatProc.ReferringProviderName)
      gcMisc.WriteToDebugLogFile("      PatProc.AssistingProviderID = " & mcPatProc.AssistingProviderID)
      gcMisc.WriteToDebugLogFile("      PatProc.DateResolved = " & mcPatProc.DateResolved)
      gcMisc.WriteToDebugLogFile("      PatProc.ModifierID1 = " & mcPatProc.ModifierID1)
      gcMisc.WriteToDebugLogFile("      PatProc.ModifierID2 = " & mcPatProc.ModifierID2)
      gcMisc.WriteToDebugLogFile("      PatProc.ModifierID3 = " & mcPatProc.ModifierID3)
      gcMisc.WriteToDebugLogFile("      PatProc.ModifierID4 = " & mcPatProc.ModifierID4)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID1 = " & mcPatProc.DiagnosisCodeID1)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID2 = " & mcPatProc.DiagnosisCodeID2)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID3 = " & mcPatProc.DiagnosisCodeID3)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID4 = " & mcPatProc.DiagnosisCodeID4)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID5 = " & mcPatProc.DiagnosisCodeID5)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID6 = " & mcPatProc.DiagnosisCodeID6)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID7 = " & mcPatProc.DiagnosisCodeID7)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID8 = " & mcPatProc.DiagnosisCodeID8)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID9 = " & mcPatProc.DiagnosisCodeID9)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID10 = " & mcPatProc.DiagnosisCodeID10)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID11 = " & mcPatProc.DiagnosisCodeID11)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeID12 = " & mcPatProc.DiagnosisCodeID12)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID1 = " & mcPatProc.DiagnosisCodeLibID1)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID2 = " & mcPatProc.DiagnosisCodeLibID2)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID3 = " & mcPatProc.DiagnosisCodeLibID3)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID4 = " & mcPatProc.DiagnosisCodeLibID4)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID5 = " & mcPatProc.DiagnosisCodeLibID5)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID6 = " & mcPatProc.DiagnosisCodeLibID6)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID7 = " & mcPatProc.DiagnosisCodeLibID7)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID8 = " & mcPatProc.DiagnosisCodeLibID8)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID9 = " & mcPatProc.DiagnosisCodeLibID9)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID10 = " & mcPatProc.DiagnosisCodeLibID10)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID11 = " & mcPatProc.DiagnosisCodeLibID11)
      gcMisc.WriteToDebugLogFile("      PatProc.DiagnosisCodeLibID12 = " & mcPatProc.DiagnosisCodeLibID12)
      gcMisc.WriteToDebugLogFile("      PatProc.PlaceOfService = " & mcPatProc.PlaceOfService)
      gcMisc.WriteToDebugLogFile("      PatProc.AcceptAssign = " & mcPatProc.AcceptAssign)
      gcMisc.WriteToDebugLogFile("      PatProc.Units = " & mcPatProc.Units)
      gcMisc.WriteToDebugLogFile("      PatProc.PatRespInd = " & mcPatProc.PatRespInd)
      gcMisc.WriteToDebugLogFile("      PatProc.PayerID = " & mcPatProc.PayerID)
      gcMisc.WriteToDebugLogFile("      PatProc.Amount = " & mcPatProc.Amount)
      gcMisc.WriteToDebugLogFile("      PatProc.UnitPrice = " & mcPatProc.UnitPrice)
      gcMisc.WriteToDebugLogFile("      PatProc.SuppressBilling = " & mcPatProc.SuppressBilling)
      gcMisc.WriteToDebugLogFile("      PatProc.Tooth = " & mcPatProc.Tooth)
      gcMisc.WriteToDebugLogFile("      PatProc.Surface = " & mcPatProc.Surface)
      gcMisc.WriteToDebugLogFile("      PatProc.Quadrant = " & mcPatProc.Quadrant)
      ' ToString is called explicitly here, so EDRSurfaceDescriptor must not be Nothing or this
      ' line throws.
      gcMisc.WriteToDebugLogFile("      PatProc.SurfaceDescriptor = " & mcPatProc.EDRSurfaceDescriptor.ToString())
      gcMisc.WriteToDebugLogFile("      PatProc.IsSupernumerary = " & mcPatProc.IsSupernumerary)
      gcMisc.WriteToDebugLogFile("      PatProc.IsDefective = " & mcPatProc.IsDefective)
      gcMisc.WriteToDebugLogFile("      PatProc.NotApplicableDate = " & mcPatProc.NotApplicableDate)
      gcMisc.WriteToDebugLogFile("      PatProc.ApprovedDate = " & mcPatProc.ApprovedDate)
      gcMisc.WriteToDebugLogFile("      PatProc.IsDental = " & mcPatProc.IsDental)
      gcMisc.WriteToDebugLogFile("      PatProc.DeleteInd = " & mcPatProc.DeleteInd)
      gcMisc.WriteToDebugLogFile("      PatProc.Note = " & mcPatProc.Note)
      gcMisc.WriteToDebugLogFile("      PatProc.EncTypeBillable = " & mcPatProc.EncTypeBillable)
      gcMisc.WriteToDebugLogFile("      PatProc.SIMException = " & mcPatProc.SIMException)
      gcMisc.WriteToDebugLogFile("      PatProc.RevenueCode = " & mcPatProc.RevenueCode)
      gcMisc.WriteToDebugLogFile("      PatProc.ReferringProviderName = " & mcPatProc.ReferringProviderName)
      gcMisc.WriteToDebugLogFile("      PatProc.MidLevelID = " & mcPatProc.MidLevelID)
      gcMisc.WriteToDebugLogFile("      PatProc.BatchInfo = " & mcPatProc.BatchInfo)
      gcMisc.WriteToDebugLogFile("      PatProc.SurfaceDescription = " & mcPatProc.SurfaceDescription)
      gcMisc.WriteToDebugLogFile("      PatProc.Narrative = " & mcPatProc.Narrative)
      gcMisc.WriteToDebugLogFile("      PatProc.PatRespInd = " & mcPatProc.PatRespInd)
      gcMisc.WriteToDebugLogFile("      PatProc.ClosingDate = " & mcPatProc.ClosingDate)
      gcMisc.WriteToDebugLogFile("      PatProc.StartTime = " & mcPatProc.StartTime)
      gcMisc.WriteToDebugLogFile("      PatProc.StopTime = " & mcPatProc.StopTime)
      gcMisc.WriteToDebugLogFile("      PatProc.TotalTime = " & mcPatProc.TotalTime)
      gcMisc.WriteToDebugLogFile("      PatProc.BaseUnit = " & mcPatProc.BaseUnit)
      gcMisc.WriteToDebugLogFile("      PatProc.AltCode = " & mcPatProc.AltCode)
      gcMisc.WriteToDebugLogFile("      PatProc.AnesthesiaBillingInd = " & mcPatProc.AnesthesiaBillingInd)
      gcMisc.WriteToDebugLogFile("      PatProc.BHBillingInd = " & mcPatProc.BHBillingInd)
      gcMisc.WriteToDebugLogFile("      PatProc.RxOnFileInd = " & mcPatProc.RxOnFileInd)
      gcMisc.WriteToDebugLogFile("      PatProc.NationalDrugCode = " & mcPatProc.NationalDrugCode)
     ' The start and end markers bracket one dump so it can be found among other entries in the
     ' debug log.
     gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::DebugPatProcValues End *************** ")

  End Sub

End Class
