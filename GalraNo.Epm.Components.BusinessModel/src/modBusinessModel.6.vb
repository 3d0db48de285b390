' Business-layer helpers for encounters, contract edits, value conversion, form sizing,
' significant-event logging and default rendering providers. Most routines fill a MITAREXTransType
' (Init first, then Trans, Table, Columns and Where), run it through gcODBC, and pass the return
' code to gcMisc.Process. Result arrays are 1-based and indexed as (column, row), so vResult(2, 1)
' is the second column of the first row. Errors are reported through gcMisc.MMErrorMsg and
' appended to the global gsErrorMessage with a "modBusinessModel.<procedure>" tag. Database
' credentials come from the shared gsDSN, gsDBUser and gsDBPassword globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module modBusinessModel

#Region "Module Entry Points"

#Region "Public Objects and Procedures"


''' <summary>
''' Asks the database function fn_is_encounter_locked about one encounter ID and returns True only
''' when the first column of the first row, once trimmed, is "Y"; no rows or any other value leaves
''' the default False.
''' </summary>
Public Function EncounterLocked(ByVal sEncID As String) As Boolean
      Dim vResult(,) As String
      Dim lRows As Integer
      Dim iRet As Short
      Dim iCols As Short
      Dim oSQL As MITAREXTransType

      oSQL = New MITAREXTransType

      With oSQL
         Call .Init()
         .Trans = "select"
         ' Oracle needs a FROM clause even for a bare function call, so it selects from dual;
         ' other DBMSs get no table.
         If gcODBC.DBMS = DBMSList.ngDBMSOracle Then
            .Table = "dual"
         Else
            .Table = vbNullString
         End If
         ' Single quotes in the encounter ID are doubled so the value stays one SQL string
         ' literal.
         .Columns = gcODBC.GetDBFunctionCall("fn_is_encounter_locked") & "('" & Replace(sEncID, "'", "''") & "')"
      End With

      iRet = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iCols, lRows))

      If (lRows > 0) Then
         If Trim(vResult(1, 1)) = "Y" Then
            EncounterLocked = True
         End If
      End If

End Function
#End Region

''' <summary>
''' Reads the current practice's settings for one contract edit in one module: sequence number,
''' required flag and optional security group. bShow is then limited to users who belong to that
''' security group.
''' </summary>
Public Sub ProcessContEdit(ByVal eContractEditID As MITAREXBizModel.ContractEditIDConstants, ByVal eContractEditMod As MITAREXBizModel.ContractEditModuleConstants, ByRef lSeqNbr As Integer, ByRef bRequired As Boolean, ByRef bShow As Boolean)

    'Added Code for DR #1512 Start 
    Dim vResult As String(,) = Nothing
    Dim iCols As Short
    Dim iRows As Integer
    Dim iRet As Short
    Dim oSql As New MITAREXTransType
    Dim sID, sMod As String
    sID = String.Empty
    sMod = String.Empty
    'Added Code for DR #1512 End

    On Error GoTo ProcessContEdit_Error

    ' Outputs are reset first, so callers get seq 0, not required and shown whenever no single
    ' matching row exists or an error occurs before they are set.
    vResult = Nothing
    lSeqNbr = 0
    bRequired = False
    bShow = True
    ' Maps the module enum to the two-letter code stored in contract_edit_module; a value not
    ' listed leaves sMod empty, and the query then filters on an empty code.
    Select Case eContractEditMod
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModApptSched
            sMod = "AS"
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModBalCntrl
            sMod = "BC"
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModBillProc
            sMod = "BP"
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry
            sMod = "CE"
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod
            sMod = "IM"
        Case MITAREXBizModel.ContractEditModuleConstants.mmContractEditModPayEntry
            sMod = "PE"
    End Select

    Call oSql.Init()
    With oSql
        .Trans = "Select"
        .Table = "practice_contract_edits"
        .Columns = "seq_nbr, required_ind, contract_edit_sec_grp_id"
        .Where = "where practice_id = '" & gcMisc.PracticeID & "' and contract_edit_id = " & eContractEditID & " and contract_edit_module = '" & sMod & "'"
        ' Formats seq_nbr as a long so it can be assigned to the Integer output.
        .FormatCol(1) = TransTypeFormat.ttfLong 'seq_nbr
    End With

    iRet = gcMisc.Process(gcODBC.DBLoadArray(oSql, vResult, iCols, iRows))
    'Added Code for DR #1512 Start 
    If iRows = 1 Then
        lSeqNbr = vResult(1, 1)
        bRequired = IIf(UCase(Trim(vResult(2, 1))) = "Y", True, False)
        sID = vResult(3, 1)
        If Len(sID) > 0 Then 'seq grp id
            'Code is added as per IA#1512 User Control Permissions
            Call oSql.Init()
            With oSql
                .Trans = "select"
                .Table = "user_group_xref"
                ' The constant column "1" turns this into an existence test of the user's
                ' membership in any group linked to the edit's security group.
                .Columns = "1"
                .Where = "where user_id = " & gcMisc.User & " and group_id in " & _
                    "(select sec_group_id from contract_edit_sec_group where contract_edit_sec_grp_id = '" & Replace(sID, "'", "''") & "')"

            End With
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oSql, vResult, iCols, iRows))
            ' The edit is shown only when a membership row comes back with "1"; no row hides it.
            If iRows > 0 Then
                If vResult(1, 1) = "1" Then
                    bShow = True
                Else
                    bShow = False
                End If
            Else
                bShow = False
            End If
        End If
    End If
    'Added Code for DR #1512 End
ProcessContEdit_CleanUp:
    vResult = Nothing
    oSql = Nothing
    Exit Sub

' Logs the error and appends it to gsErrorMessage, then returns through cleanup with whatever
' output values were already set.
ProcessContEdit_Error:
    Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "ProcessContEdit")
    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.ProcessContEdit"
    GoTo ProcessContEdit_CleanUp

End Sub

''' <summary>
''' Maps a raw return code to a business-layer code: -1 means no errors and is not passed on; 0 and
''' every other code are first handed to gcMisc.Process and then reported as syntax error or
''' undefined.
''' </summary>
Public Function ProcessProcedureError(ByVal iReturnCode As Short) As MITAREXBizModel.BizModelProcedureErrorCodes
'This routine turns the gcMisc.Process return code into a
'more user-friendly return code for the business layer.
'DESCRIPTION:  Translates the system error codes into descriptive
'results that will account for ALL of the modules and procedures.
'ARGUMENTS: iReturnCode  -  return code of a database call (without modification)

Dim iRet As Short

   Select Case iReturnCode
      Case -1
         ProcessProcedureError = MITAREXBizModel.BizModelProcedureErrorCodes.ngBizProcedureNoErrors
 
      Case 0
         'syntax error includes missing critical values (specifically a PID in this case)
         iRet = gcMisc.Process(iReturnCode)
         ProcessProcedureError = MITAREXBizModel.BizModelProcedureErrorCodes.ngBizProcedureSyntaxError
 
      Case Else
         iRet = gcMisc.Process(iReturnCode)
         ProcessProcedureError = MITAREXBizModel.BizModelProcedureErrorCodes.ngBizProcedureUndefined
 
   End Select
 
End Function

''' <summary>
''' Despite the names, vSource receives the converted value of vTarget. With no explicit type, the
''' current VarType of vSource chooses the conversion, so vSource keeps its existing type. Returns
''' True only on the normal path; for example, Short with "40000" overflows, shows the Short range
''' message and returns False.
''' </summary>
Public Function SetValue(ByRef vSource As Object, ByRef vTarget As Object, Optional ByVal iVarType As Short = -1) As Boolean

Dim sType As String

   On Error GoTo SetValue_Err
   If iVarType = -1 Then
      iVarType = VarType(vSource)
   Else
      ' With an explicit type, a Nothing target or type 0 sets vSource to VariantType.Empty and
      ' returns the default False without converting.
      If IsNothing(vTarget) Or iVarType = 0 Then
         vSource = VariantType.Empty
         Exit Function
      End If
   End If
 
   Select Case iVarType
      Case VariantType.Short
         sType = "are from -32,768 to 32,767."
         ' An empty target becomes 0 (False for Boolean, Nothing for String) instead of being
         ' converted; the numeric cases follow the same pattern.
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Short)
         Else
            vSource = 0
         End If
 
      Case VariantType.Integer
         sType = "are from -2,147,483,648 to 2,147,483,647."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Integer)
         Else
            vSource = 0
         End If
 
      Case VariantType.Single
         sType = "are from -3.402823E38 to -1.401298E-45 and " & _
            "1.401298E-45 to 3.402823E38."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Single)
         Else
            vSource = 0
         End If
 
      Case VariantType.Double
         sType = "are from -1.79769313486232E308 to " & _
            "-4.94065645841247E-324 and 4.94065645841247E-324 to " & _
            "1.79769313486232E308."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Double)
         Else
            vSource = 0
         End If
 
      Case VariantType.Decimal
         sType = "are from -922,337,203,685,477.5808 to 922,337,203,685,477.5807."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Decimal)
         Else
            vSource = 0
         End If
 
      ' Dates have no empty check, so an empty or non-date target goes straight to the error
      ' message.
      Case VariantType.Date
         sType = "are from January 1, 100 to December 31, 9999."
         vSource = CType(vTarget, Date)
 
      Case VariantType.Object
         sType = "are an OLE or Non-OLE Automation object."
         vSource = vTarget
 
      Case VariantType.Boolean
         sType = "are True or False."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Boolean)
         Else
            vSource = False
         End If
 
      Case VariantType.Byte
         sType = "are from 0 to 255."
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, Byte)
         Else
            vSource = 0
         End If
 
      Case VariantType.String
         If Len(vTarget) > 0 Then
            vSource = CType(vTarget, String)
         Else
            vSource = Nothing
         End If

   End Select
 
   ' Types not listed in the Select leave vSource unchanged and still return True.
   Return True
 
SetValue_Err:
   gcMisc.ShowMessageBox("Invalid data entry: The possible value(s) " & sType, MsgBoxStyle.Exclamation)
   Exit Function
 
End Function


''' <summary>
''' Removes every null character anywhere in the string, not only trailing ones, copying the rest
''' one character at a time; for example "AB", null, "C" becomes "ABC". An empty input returns an
''' empty string.
''' </summary>
Public Function StripNulls(ByVal sInput As String) As String
 
Dim lTest As Integer
Dim sWork As String

   sWork = String.Empty
 
   For lTest = 1 To Len(sInput)
      If Mid(sInput, lTest, 1) <> vbNullChar Then
         sWork = sWork & Mid(sInput, lTest, 1)
      End If
   Next lTest
 
   Return sWork
 
End Function

''' <summary>
''' Dates other than mmEmptyDate become eight-digit YYYYMMDD strings; empty dates and mmEmptyDate
''' give Nothing. Booleans become "Y" or "N". Any other type returns Nothing.
''' </summary>
Public Function ConvertDB(ByVal vValue As Object) As Object
'Converts a variable of the VB datatype to WB (in the form of a string)

Dim vTemp As Object
 
   vTemp = Nothing
   Select Case VarType(vValue)
      Case VariantType.Date
         If (Len(vValue) > 0) And vValue <> mmEmptyDate Then
            vTemp = VB6.Format(vValue, "YYYYMMDD")
         Else
            vTemp = Nothing
         End If
 
      Case VariantType.Boolean
         If Len(vValue) > 0 Then
            vTemp = IIf(vValue, "Y", "N")
         Else
            vTemp = "N"
         End If

   End Select
 
   Return vTemp
 
End Function

''' <summary>
''' With enforcement, widths at or below 585 are raised to 585; for example, 400 returns 585 and 600
''' returns 600. Without enforcement, only negatives and zero are clamped, to 0.
''' </summary>
Public Function CheckWidth(ByVal fValue As Single, ByVal frmPass As Form, Optional ByVal bEnforceMinWidth As Boolean = True) As Single
    If bEnforceMinWidth Then
        If fValue > 585 Then
            CheckWidth = fValue
        Else
            CheckWidth = 585
            ' -1 marks mfMinFormWidth as unset, so the form's width is converted from pixels to
            ' twips and recorded only the first time a width is clamped.
            If mfMinFormWidth = -1 Then
                mfMinFormWidth = VB6.PixelsToTwipsX(frmPass.Width)
            End If
        End If
    Else
        If fValue > 0 Then
            CheckWidth = fValue
        Else
            CheckWidth = 0
        End If
    End If
End Function

#End Region

#Region "Significant Events and Playbook Routines"
''' <summary>
''' Records a bill status change as an Account Balance significant event for the encounter. Nothing
''' is logged when the statuses compare equal; StrComp uses a binary, case-sensitive comparison
''' here.
''' </summary>
Private Sub MMLogSigEvents(ByVal sEncounterID As String, ByVal sOldBillStatus As String, ByVal sNewBillStatus As String)

Dim vResult(,) As String
Dim iRet As Short
Dim lRows As Integer
Dim iCols As Short
Dim oSQL As MITAREXTransType
Dim oSigEvent As SignificantEvents.MITAREXEvent
Dim oSigEvents As SignificantEvents.MITAREXEvents
Dim oSigEventLayer As SignificantEvents.MITAREXLayer
Dim oSourceIDs As SignificantEvents.MITAREXSourceIDs


   On Error GoTo MMLogSigEvents_Err

   vResult = Nothing

   If (StrComp(sOldBillStatus, sNewBillStatus) <> 0) Then

      oSQL = New MITAREXTransType

      With oSQL

         Call .Init()

         .Trans = "Select"
         .Table = "patient_encounter"
         .Columns = "person_id"
         .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & Replace(sEncounterID, "'", "''") & "'"

      End With

      iRet = gcMisc.Process(gcODBC.DBLoadArray(oSQL, vResult, iCols, lRows))

      ' The event is written only when the encounter exists for the current practice, since the
      ' person ID comes from that row.
      If (lRows > 0) Then
         ' A temporary layer holds the event while it is saved, and is removed again by its Index
         ' afterwards.
         oSigEventLayer = gcSigEvents.MMLayers.Add
         oSigEvents = oSigEventLayer.MMEvents
         oSourceIDs = oSigEvents.MMSourceIDs
         ' The person source ID is set only when exactly one row matches; the encounter source ID
         ' is always set.
         If (lRows = 1) Then
            oSourceIDs(SignificantEvents.SourceIDConstants.ngPersonID).ID = vResult(1, 1)
         End If
         oSourceIDs(SignificantEvents.SourceIDConstants.ngEncounterID).ID = sEncounterID
         oSourceIDs = Nothing

         oSigEvent = oSigEvents.Add()
         With oSigEvent
            .PracticeID = gcMisc.PracticeID
            .ID = SignificantEvents.EventIDConstants.ngSigEvents_Account_Balance
            .OldData = sOldBillStatus
            .NewData = sNewBillStatus
         End With

         ' Credentials are copied from the globals before Save, and Clear empties the collection
         ' before its layer is removed.
         With oSigEvents
            .DBPassword = gsDBPassword
            .DBUser = gsDBUser
            .DSN = gsDSN

            .Save()
            .Clear()
         End With

         gcSigEvents.MMLayers.Remove(oSigEventLayer.Index)
      End If
         
   End If

MMLogSigEvents_CleanUp:

    oSQL = Nothing
    oSigEvent = Nothing
    oSigEvents = Nothing
   oSigEventLayer = Nothing
   Exit Sub

MMLogSigEvents_Err:
   Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "MMLogSigEvents")
   gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.MMLogSigEvents"
   GoTo MMLogSigEvents_CleanUp

End Sub
''' <summary>
''' Applies a rendering provider for an invoice ("I") or encounter ("V"). When a library ID is
''' given, it first sets the encounter's FQHC flag. For encounters, it fills an empty provider, then
''' offers to copy the provider to charges that have none.
''' </summary>
Public Sub DefaultRendering(ByVal sID As String, ByVal sType As String, ByVal sRenderingID As String, Optional ByVal sServiceItemId As String = Nothing, Optional ByVal sSIMLIBId As String = Nothing)

Dim iCols As Short
Dim iRet As Short
Dim lRows As Integer
Dim result(,) As String
Dim oTs() As MITAREXTransTSType
 
   On Error GoTo LocalErr
 
   Dim sMsg(0) As Object
   Dim sWork As String
   Dim lUTCOffet As Integer
   Dim oSTDT As ServerDateTime
   Dim oSQL As MITAREXTransType
   Dim FQHCServiceItem As String
   ' Finds the reference ID stored as the timezone timestamp. It uses a default ServerDateTime
   ' when no DSN is set, or a TimeZoneDbHelper built on the global connection otherwise. The value
   ' stays 0 when time zones are disabled.
   If (gsDSN = vbNullString) Then
    If (TimeZoneDbHelper.TimeZonesEnabled) Then
       oSTDT = New ServerDateTime
       lUTCOffet = oSTDT.ReferenceId
       oSTDT = Nothing
     End If
   Else
      Dim ServerTimeDBHelper As TimeZoneDbHelper.Instance = _
                                                TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, _
                                                                                gsDSN, _
                                                                                gsDBUser, _
                                                                                gsDBPassword)
                Dim oServerTime As ServerDateTime = New ServerDateTime(ServerTimeDBHelper)
                If ServerTimeDBHelper.TimeZonesEnabled Then
                    lUTCOffet = oServerTime.ReferenceId
                    oServerTime = Nothing
                End If
   End If
  
   result = Nothing
 
   ' A missing ID or provider, or any type other than "I" or "V", ends the routine with no
   ' database work.
   If (sID = vbNullString) Or (sRenderingID = vbNullString) Then
      GoTo CleanReturn
   Else
      If ((sType <> "I") And (sType <> "V")) Then
         GoTo CleanReturn
      End If
   End If
   iRet = 0
   oSQL = New MITAREXTransType
    If sSIMLIBId <> vbNullString Then
        With oSQL
            Call .Init()
            .Trans = "select"
            .Table = "charges c,service_item_mstr s "
            .Columns = "count(*) "
            ' Counts this source's charges whose service item in the given library is FQHC-flagged
            ' and whose date-of-service range overlaps the item's effective-to-expiry range. The
            ' four OR conditions cover every way the two ranges can overlap.
            .Where = "where c.service_item_id = s.service_item_id and c.source_id = '" & _
                   Replace(sID, "'", "''") & "' and s.fqhc_enc_ind = 'Y'"
            .Where = .Where & " and s.service_item_lib_id = '" & Replace(sSIMLIBId, "'", "''") & "' "
            .Where = .Where & "and((c.begin_date_of_service >= s.eff_date  and c.begin_date_of_service <= s.exp_date)"
            .Where = .Where & "or (c.end_date_of_service >= s.eff_date and c.end_date_of_service  <= s.exp_date)"
            .Where = .Where & "or (s.eff_date >= c.begin_date_of_service and s.eff_date <= c.end_date_of_service)"
            .Where = .Where & "or (s.exp_date >= c.begin_date_of_service and s.exp_date <= c.end_date_of_service))"
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(oSQL, result, iCols, lRows))

        If (lRows = 0) Then
            ''Just proceed
        Else
            ' A count above zero marks the encounter "Y", and zero marks it "N".
            If (Trim$(result(1, 1)) > 0) Then
                FQHCServiceItem = "Y"
            Else
                FQHCServiceItem = "N"
            End If
        End If

        ' Only element 1 of the batch array is filled, following the 1-based style used elsewhere
        ' in this module.
        ReDim oTs(1)
        oTs(1) = New MITAREXTransTSType

        With oTs(1)
            .Sql = "update patient_encounter set fqhc_enc_ind = '" & FQHCServiceItem & "' where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & Replace(sID, "'", "''") & "' "
        End With

        iRet = gcMisc.Process(gcODBC.DBExecManyTS(oTs))

    End If
   If (sType = "V") Then
 
      With oSQL
 
         Call .Init()
         .Trans = "update"
         .Table = "patient_encounter"
         ' The provider and timestamp are passed as bound Vars, and the "is null" filter means an
         ' encounter's existing provider is never overwritten.
         .VarColumns = "rendering_provider_id, modify_timestamp_tz"
         .Vars(1) = sRenderingID
         .Vars(2) = CStr(lUTCOffet)
         .Where = "where practice_id = '" & gcMisc.PracticeID & "' and enc_id = '" & _
                  Replace(sID, "'", "''") & "' and rendering_provider_id is null"
         .Signature = SignatureFormat.stfCalc
 
      End With
 
      iRet = gcMisc.Process(gcODBC.DBTransSingle(sMsg, oSQL))
      ' A Playbook ObjectModified message is posted only when the update actually changed a row.
      If oSQL.Rows > 0 Then
         gcPlayBook.MMPostMessage(Playbook.QBCalls.ngObjectModified, Nothing, {Nothing, sID})
      End If
   End If
   With oSQL

      Call .Init()
      .Trans = "select"
      .Table = "charges ch"
      .Columns = "count (*)"
      .Where = "where practice_id = '" & gcMisc.PracticeID & _
               "' and source_id = '" & Replace(sID, "'", "''") & _
               "' and source_type = '" & sType & _
               "' and rendering_id is null"

   End With
 
   iRet = gcMisc.Process(gcODBC.DBLoadArray(oSQL, result, iCols, lRows))
   ' Val turns the count string into a number; with no charges lacking a provider, there is
   ' nothing to offer.
   If Val(result(1, 1)) < 1 Then
      GoTo CleanReturn
   End If
   ' In silent mode there is no prompt, and the charges are updated automatically.
   If Not (gcMisc.SilentMode) Then
      If (sType = "V") Then
         sWork = "Would you like this rendering physician to apply to all this encounter's charges that don't have a rendering physician?"
      Else
         sWork = "Would you like this rendering physician to apply to all this invoice's charges that don't have a rendering physician?"
      End If
      ' Any answer other than Yes leaves the charges unchanged.
      If (gcMisc.ShowMessageBox(sWork, CType(CType(MsgBoxStyle.YesNo, Integer) + CType(MsgBoxStyle.Question, Integer), MsgBoxStyle)) <> MsgBoxResult.Yes) Then GoTo CleanReturn
   End If

   ReDim oTs(1)
   oTs(1) = New MITAREXTransTSType

   With oTs(1)
      ' The same "rendering_id is null" filter as the count keeps charges that already have a
      ' provider untouched.
      .Sql = "update charges set rendering_id = '" & Replace(sRenderingID, "'", "''") & _
             "' where (practice_id = '" & gcMisc.PracticeID & _
             "' and source_id = '" & Replace(sID, "'", "''") & _
             "' and source_type = '" & sType & _
             "' and rendering_id is null)"
   End With
 
   iRet = gcMisc.Process(gcODBC.DBExecManyTS(oTs))

CleanReturn:
   result = Nothing
   oTs = Nothing
   System.Array.Clear(sMsg, 0, sMsg.Length)
   oSQL = Nothing
 
   Exit Sub
 
' Logs the error, appends it to gsErrorMessage and exits through the shared cleanup, so steps
' already done are not undone.
LocalErr:
   Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "DefaultRendering")
   gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.DefaultRendering"
   GoTo CleanReturn
 
End Sub

#End Region


End Module
