' Looks up billing settings for the current practice and computes anesthesia charge units and
' amounts. The lookups cover contract or service-item exception IDs, an encounter's primary payer,
' a provider's specialty, the anesthesia rounding code, behavioral-health rounding and anesthesia
' modifier units. Each lookup fills a MITAREXTransType select (table, columns, where clause), runs
' it through gcODBC.DBLoadArray wrapped in gcMisc.Process, and reads the returned two-dimensional
' array. Queries are scoped by the shared gcMisc.PracticeID, and string arguments pass through
' SqlEscapeQuotes. ProcessAnesthesiaChargeChange combines GetAnesCode and GetAnesModUnits with the
' fee calculator to write units, unit price and amount back to its ByRef arguments and the charge.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared.Licensing


Partial Friend Module modBusinessModel

   ''' <summary>
   ''' Returns sim_exception_id when bSIM is set, otherwise contract_exception_id, from
   ''' provider_practice_payers. It tries progressively broader matches in order: the exact
   ''' provider, payer and location; then, for SIM lookups only, the provider's default payer at
   ''' that location; then the payer at the provider's default location; and finally the default
   ''' payer at the default location. Every stage needs both service dates inside
   ''' eff_date..exp_date. The result is Nothing when no stage matches or an error occurs.
   ''' </summary>
   Public Function GetExceptionID(sRenderingID As String, sBeginServiceDate As String, sEndServiceDate As String, sLocID As String, sPayerID As String, bSIM As Boolean) As String
      Dim transaction As MITAREXTransType

      Dim llRetries As Int32

      Dim laQBData As String(,)
      Dim lRecords As Integer
      Dim llrtn As Short
      Dim sContractExceptionID As String

      transaction = New MITAREXTransType
      On Error GoTo Err
      laQBData = Nothing
      sContractExceptionID = Nothing


      ' Only 36-character IDs are queried; a shorter or empty ID sets lRecords to 0, so the next
      ' fallback stage runs instead.
      If Len(sRenderingID) = 36 And Len(sPayerID) = 36 And Len(sLocID) = 36 Then
         With transaction
            .Init()
            .Trans = "Select"
            .Columns = "sim_exception_id, contract_exception_id"
            .Table = "provider_practice_payers"
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' " _
               & "and provider_id = '" & SqlEscapeQuotes(sRenderingID) & "' " _
               & "and payer_id = '" & SqlEscapeQuotes(sPayerID) & "' " _
               & "and location_id = '" & SqlEscapeQuotes(sLocID) & "'" _
               & " and eff_date <='" & SqlEscapeQuotes(sBeginServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sBeginServiceDate) & "'" _
               & " and eff_date <='" & SqlEscapeQuotes(sEndServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sEndServiceDate) & "'"
         End With
         ' DBLoadArray sets lRecords to the row count and fills laQBData indexed (column, row)
         ' from 1, so laQBData(2, 1) is contract_exception_id of the first row.
         llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
      Else
         lRecords = 0
      End If

      ' A stage is accepted only with exactly one row; several matching rows are treated the same
      ' as none and fall through to the broader query.
      If lRecords = 1 Then
         If bSIM Then
            sContractExceptionID = Trim(laQBData(1, 1))
         Else
            sContractExceptionID = Trim(laQBData(2, 1))
         End If
      Else
         If bSIM Then
            If Len(sRenderingID) = 36 And Len(sLocID) = 36 Then
               With transaction
                  .Init()
                  .Trans = "Select"
                  .Columns = "sim_exception_id, contract_exception_id, provider_nbr"
                  .Table = "provider_practice_payers"
                  .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' " _
                     & " and provider_id = '" & SqlEscapeQuotes(sRenderingID) & "' " _
                     & " and default_payer_ind = 'Y' " _
                     & " and location_id = '" & SqlEscapeQuotes(sLocID) & "'" _
                     & " and eff_date <='" & SqlEscapeQuotes(sBeginServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sBeginServiceDate) & "'" _
                     & " and eff_date <='" & SqlEscapeQuotes(sEndServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sEndServiceDate) & "'"
               End With
               llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
            Else
               lRecords = 0
            End If

            If lRecords = 1 Then

               ' The default-payer row counts only if provider_nbr is non-blank, since a trimmed
               ' empty string compares equal to Nothing. On success, GoTo Leave skips the
               ' remaining stages.
               If Trim(laQBData(3, 1)) <> Nothing Then

                  If bSIM Then
                     sContractExceptionID = Trim(laQBData(1, 1))
                  Else
                     sContractExceptionID = Trim(laQBData(2, 1))
                  End If
                  GoTo Leave
               End If
            End If
         End If

         ' Third stage: the given payer at the provider's default location, ignoring sLocID.
         If Len(sRenderingID) = 36 And Len(sPayerID) = 36 Then
            With transaction
               .Init()
               .Trans = "Select"
               .Columns = "sim_exception_id, contract_exception_id"
               .Table = "provider_practice_payers"
               .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' " _
                   & " and provider_id = '" & SqlEscapeQuotes(sRenderingID) & "' " _
                   & " and payer_id = '" & SqlEscapeQuotes(sPayerID) & "' " _
                   & " and default_location_ind = 'Y'" _
                   & " and eff_date <='" & SqlEscapeQuotes(sBeginServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sBeginServiceDate) & "'" _
                   & " and eff_date <='" & SqlEscapeQuotes(sEndServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sEndServiceDate) & "'"
            End With
            llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
         Else
            lRecords = 0
         End If

         If lRecords = 1 Then
            If bSIM Then
               sContractExceptionID = Trim(laQBData(1, 1))
            Else
               sContractExceptionID = Trim(laQBData(2, 1))
            End If
         Else
            ' Last stage ignores both the payer and location arguments and needs only a valid
            ' rendering ID.
            If Len(sRenderingID) = 36 Then
               With transaction
                  .Init()
                  .Trans = "Select"
                  .Columns = "sim_exception_id, contract_exception_id"
                  .Table = "provider_practice_payers"
                  .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' " _
                     & " and provider_id = '" & SqlEscapeQuotes(sRenderingID) & "' " _
                     & " and default_payer_ind = 'Y' " _
                     & " and default_location_ind = 'Y'" _
                     & " and eff_date <='" & SqlEscapeQuotes(sBeginServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sBeginServiceDate) & "'" _
                     & " and eff_date <='" & SqlEscapeQuotes(sEndServiceDate) & "' and exp_date >= '" & SqlEscapeQuotes(sEndServiceDate) & "'"
               End With
               llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
            Else
               lRecords = 0
            End If

            If lRecords = 1 Then
               If bSIM Then
                  sContractExceptionID = Trim(laQBData(1, 1))
               Else
                  sContractExceptionID = Trim(laQBData(2, 1))
               End If
            End If
         End If
      End If


' Shared exit for the normal and error paths; Return here keeps normal flow from running into the
' Err block.
Leave:
      transaction = Nothing
      Return sContractExceptionID

Err:
      ' Errors are reported and also appended to gsErrorMessage with the routine name. The
      ' function then returns sContractExceptionID as it stood, normally Nothing.
      Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetExceptionID")
      gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & "modBusinessModel.GetExceptionID"
      GoTo Leave
   End Function

   ''' <summary>
   ''' Returns cob1_payer_id of the encounter within the current practice, or "" with a note
   ''' appended to gsErrorMessage when no row is found. Because On Error jumps straight to Leave, a
   ''' runtime error returns the current value without any report.
   ''' </summary>
   Public Function GetPrimaryPayer(sEncID As String) As String
      On Error GoTo Leave
      Dim laQBData As String(,) = Nothing
      Dim lRecords As Integer
      Dim transaction As New MITAREXTransType
      Dim sPrimePayer As String = Nothing

      Dim llRetries As Int32
      Dim llrtn As Short

      With transaction
         .Init()
         .Trans = "Select"
         .Table = "patient_encounter"
         .Columns = "cob1_payer_id"
         .Where = "where enc_id = '" & SqlEscapeQuotes(sEncID) & "' and practice_id = '" & gcMisc.PracticeID & "'"
      End With

      llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))

      If lRecords = 0 Then
         gsErrorMessage = gsErrorMessage & "Encounter ID not found.  Invalid encounter ID passed to  & "
         sPrimePayer = ""
      Else
         ' If several rows come back, the first row's payer is used.
         sPrimePayer = Trim(laQBData(1, 1))
      End If

Leave:
      laQBData = Nothing
      transaction = Nothing
      Return sPrimePayer

   End Function

   ''' <summary>
   ''' Returns the provider's trimmed specialty_code in the current practice, or Nothing when there
   ''' is no row or an error occurs; errors are reported through MMErrorMsg.
   ''' </summary>
   Public Function GetSpecialityCode(RenderingId As String) As String
      On Error GoTo Err
      Dim laQBData As String(,) = Nothing
      Dim lRecords As Integer
      Dim transaction As New MITAREXTransType
      Dim sSpecialityCode As String = Nothing

      Dim llRetries As Int32
      Dim llrtn As Short

      With transaction
         .Init()
         .Trans = "Select"
         .Table = "provider_practice_mstr"
         .Columns = "specialty_code"
         .Where = "where provider_id ='" & SqlEscapeQuotes(RenderingId) & "' and practice_id ='" & gcMisc.PracticeID & "'"
      End With

      llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))

      If lRecords > 0 Then
         sSpecialityCode = Trim(laQBData(1, 1))
      End If

Leave:
      laQBData = Nothing
      transaction = Nothing
      Return sSpecialityCode

Err:
      Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetSpecialityCode")
      GoTo Leave
   End Function

   ''' <summary>
   ''' Returns the payer's anes_round_cd and passes its anes_minutes_per_unit back through
   ''' iAnesMinPerUnit, falling back to 15 minutes. Example: a stored "30" gives 30; "0", blank or
   ''' non-numeric text makes Val return 0, which becomes 15.
   ''' </summary>
   Public Function GetAnesCode(ByRef sPayerID As String, ByRef iAnesMinPerUnit As Short) As String


      Dim transaction As MITAREXTransType
      Dim laQBData As String(,)
      Dim lRecords As Integer
      Dim llrtn As Short
      Dim sAnesCode As String
      Dim llRetries As Int32

      transaction = New MITAREXTransType
      On Error GoTo Err

      laQBData = Nothing

      ' The Nothing test also matches "", because VB string comparison treats Nothing and "" as
      ' equal. Self-pay and missing payers therefore skip the query and get Nothing with 15
      ' minutes.
      If sPayerID = "Patient" Or sPayerID = Nothing Then
         GetAnesCode = Nothing
         iAnesMinPerUnit = 15
      Else
         With transaction
            .Init()
            .Trans = "select"
            .Table = "payer_mstr"
            .Columns = "anes_round_cd, anes_minutes_per_unit"
            .Where = "where payer_id = '" & SqlEscapeQuotes(sPayerID) & "'"
         End With

         llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
         If lRecords > 0 Then
            ' Unlike the other lookups, the code is returned untrimmed.
            sAnesCode = laQBData(1, 1)
            iAnesMinPerUnit = Val(laQBData(2, 1))
            If iAnesMinPerUnit = 0 Then iAnesMinPerUnit = 15
         Else
            sAnesCode = ""
            iAnesMinPerUnit = 15
         End If
      End If

Leave:
      transaction = Nothing
      Return sAnesCode

Err:
      Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetAnesCode")
      GoTo Leave
   End Function

   ''' <summary>
   ''' Works in two steps. First it reads the service item's behavioral_base_min code and its
   ''' code_tables description, taking minutes per unit from that description. It then reads the
   ''' payer's rounding row for that base code. Returns the rounding code's description, or Nothing
   ''' when the payer has no matching row.
   ''' </summary>
   Public Function GetBHRounding(ByRef sPayerID As String, ByRef iBHMinPerUnit As Short, sSIM As String, sSIMLibraryID As String) As String


      Dim transaction As MITAREXTransType
      Dim laQBData As String(,)
      Dim lRecords As Integer
      Dim llrtn As Short
      Dim iBHPayerRound As Short
      Dim iBHRoundingCode As Short
      Dim llRetries As Int32

      transaction = New MITAREXTransType
      On Error GoTo Err

      laQBData = Nothing

      ' First pull the bh base min per unit from the sim
      With transaction
         .Init()
         .Trans = "select"
         .Table = "service_item_mstr sim, code_tables ct "
         .Columns = "sim.behavioral_base_min, ct.description"
         .Where = "where sim.service_item_lib_id='" & SqlEscapeQuotes(sSIMLibraryID) & "' and sim.service_item_id='" & SqlEscapeQuotes(sSIM) & "' " & "and ct.code = sim.behavioral_base_min and ct.code_type = 'behavioral_base_min_sim'"
      End With

      llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
      If lRecords > 0 Then
         ' With Option Strict Off, the code text converts implicitly to Short; non-numeric text
         ' raises an error and leads to the Err block.
         iBHPayerRound = laQBData(1, 1)
         ' Takes the text up to the first space. Example: "15 minutes" has its space at 3, Left
         ' gives "15 " and Val gives 15. A description without a space gives InStr 0, an empty
         ' Left and 0 minutes.
         iBHMinPerUnit = Val(Left(laQBData(2, 1), InStr(laQBData(2, 1), " ")))
      Else
         ' A missing service-item row falls back to base code 1 and 15 minutes per unit.
         iBHPayerRound = 1
         iBHMinPerUnit = 15
      End If
      ' then pull the min value in the payer the same as in the sim
      With transaction
         .Init()
         .Trans = "select"
         .Table = "payer_mstr_bh_min_rnd pmbmr, code_tables ct2"
         .Where = "where pmbmr.bh_base_min_sim_cd = " & iBHPayerRound
         ' A self-pay or missing payer uses the fixed payer_id row restricted to the current
         ' practice, while a real payer is matched by its ID alone.
         If sPayerID = "Patient" Or sPayerID = Nothing Then
            .Where = .Where & " and pmbmr.payer_id = '00000000-0000-0000-0000-000000000000'" & " and pmbmr.practice_id = '" & gcMisc.PracticeID & "' "
         Else
            .Where = .Where & " and pmbmr.payer_id = '" & SqlEscapeQuotes(sPayerID) & "' "
         End If
         ' The code_type suffix is the minutes value; for example, 15 minutes requires code_type
         ' 'bh_bill_rounding_base_15'. The rounding code must therefore be defined for the service
         ' item's base minutes.
         .Where = .Where & "and ct2.code = pmbmr.bh_bill_rounding_base_cd and ct2.code_type = 'bh_bill_rounding_base_" & iBHMinPerUnit & "'"
         .Columns = "pmbmr.bh_bill_rounding_base_cd, ct2.description"
      End With

      llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))


      If lRecords > 0 Then
         ' Returns the second column, the code_tables description, not bh_bill_rounding_base_cd.
         GetBHRounding = laQBData(2, 1)
      Else
         GetBHRounding = Nothing
      End If


Leave:
      transaction = Nothing
      Return GetBHRounding

Err:
      Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetBHCode")
      GoTo Leave
   End Function

   ''' <summary>
   ''' Sums unit_value over the non-deleted anes_modifier_mstr rows in the library that match any of
   ''' the four modifiers. If currentCharge, currentEncounter and newCharge are all supplied and
   ''' newCharge is not anesthesia-billed, its integer BaseUnit is added. On error, the total
   ''' accumulated so far is returned.
   ''' </summary>
   Public Function GetAnesModUnits(ByVal sLibraryID As String, ByVal sMod1 As String, ByVal sMod2 As String, ByVal sMod3 As String, ByVal sMod4 As String, ByRef currentCharge As MITAREXCharge, ByRef currentEncounter As MITAREXEncounter, Optional ByRef newCharge As MITAREXCharge = Nothing) As Integer


      ' CURRENT BUSINESS RULE:
      ' If a unit_value amount is defined, that is the number of units counted
      ' as the value for the modifier.


      Dim transaction As MITAREXTransType
      Dim laQBData As String(,)
      Dim lRecords As Integer
      Dim llrtn As Short
      Dim iModUnits As Integer
      Dim llRetries As Int32

      transaction = New MITAREXTransType
      On Error GoTo Err

      iModUnits = 0
      laQBData = Nothing

      ' A library ID that is not 36 characters after trimming skips the modifier sum, leaving 0.
      If Len(Trim(sLibraryID)) = 36 Then

         With transaction
            .Init()
            .Trans = "select"
            .Table = "anes_modifier_mstr"
            ' The OR conditions match each modifier row once, so passing the same modifier twice
            ' does not double its units. Example: matches with unit_value 1 and NULL give 1.
            .Columns = "sum(isnull(unit_value,0))"
            .Where = "where library_id = '" & SqlEscapeQuotes(sLibraryID) & "' and " & "delete_ind <> 'Y' and (anes_modifier = '" & SqlEscapeQuotes(sMod1) & "' or " & "anes_modifier = '" & SqlEscapeQuotes(sMod2) & "' or anes_modifier = '" & SqlEscapeQuotes(sMod3) & "' or " & "anes_modifier = '" & SqlEscapeQuotes(sMod4) & "')"
         End With

         llrtn = gcMisc.Process(gcODBC.DBLoadArray(transaction, laQBData, lRecords, llRetries))
         If lRecords > 0 Then
            ' Val gives 0 for blank or non-numeric text.
            iModUnits = Val(laQBData(1, 1))
         End If
      End If

      If Not IsNothing(currentCharge) And Not IsNothing(currentEncounter) Then

         If IsNothing(newCharge) Then
            'Do Nothing
         Else
            Dim iNewChargeUnits As Integer = 0 'Units of the raw charge
            Dim iNewModUnits As Integer = 0 'Units from the Modifier (if there is a modifier)
            Dim NewChargeId As String = ""

            NewChargeId = newCharge.Id.ToUpper


            'check if we are adding a raw charge or an anesthesia charge
            If newCharge.AnesthesiaBillingInd <> "Y" Then  'now do the raw charge
               ' TryParse adds nothing for a blank or non-integer BaseUnit such as "2.5".
               If Integer.TryParse(newCharge.BaseUnit, iNewChargeUnits) Then
                  iModUnits = iModUnits + iNewChargeUnits
               End If
            End If

         End If
      End If

Leave:
      transaction = Nothing
      Return iModUnits

Err:
      Call gcMisc.MMErrorMsg(Err, "modBusinessModel", "GetAnesModUnits")
      GoTo Leave
   End Function

   ''' <summary>
   ''' Normalizes the start and stop times and computes the valid minutes. It gets time-based units
   ''' and unit prices from NGConcurrencyCommon.GetCalculatedUnits, adds base and modifier units,
   ''' and writes the total units and amount back through the ByRef arguments and, when given,
   ''' currentCharge.
   ''' </summary>
   Public Sub ProcessAnesthesiaChargeChange(ByRef iChargeBaseUnit As Object, ByRef vUnitPrice As Object, ByRef sPrimPayer As String, ByRef sBeginDateOfService As String, sInputStartTime As String, sInputStopTime As String, ByRef iValidMinutes As Short, ByRef vNewChargeAmount As Object, sAnesModLibId As String, sMod1 As String, sMod2 As String, sMod3 As String, sMod4 As String, Optional ByRef iTotalAnesthesiaUnit As Object = Nothing, Optional ByRef iModUnit As Object = Nothing, Optional ByRef iTimeBasedUnit As Object = Nothing, Optional ByRef ServiceItem As String = Nothing, Optional ByRef currentCharge As MITAREXCharge = Nothing, Optional ByRef currentEncounter As MITAREXEncounter = Nothing, Optional ByRef RenderingId As String = Nothing, Optional ByRef FlatRateInd As Char = "N"c)
      Dim tempUnitPrice As Decimal
      Dim tempUnitPriceNoMod As Decimal
      Dim strBeginServiceDate As String
      Dim lAnesUnits As Double
      Dim sAnesCode As String
      Dim AnesMinutesPerUnit As Short
      Dim strEndServiceDate As String
      Dim objFeeCalc As [Shared].Concurrency.common.NGConcurrencyCommon
      Dim intModUnits As Short

		Dim anesthesiaModifierCappedInd_chargewithoutmod As String = String.Empty

      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- Begin")

      'Logging with more specificity
      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- begin time formatting " & sInputStartTime & " " & sInputStopTime)
      ' A time typed as four digits without a colon becomes "HH:mm", e.g. "0830" to "08:30", so
      ' CDate can parse it. The first two characters are assumed to be the hour.
      If sInputStartTime <> String.Empty Then
         If InStr(sInputStartTime, ":") = Nothing Then
            sInputStartTime = Mid(sInputStartTime, 1, 2) & ":" & Mid(sInputStartTime, 3)
         End If
      End If
      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- processed start time " & sInputStartTime)
      If sInputStopTime <> String.Empty Then
         If InStr(sInputStopTime, ":") = Nothing Then
            sInputStopTime = Mid(sInputStopTime, 1, 2) & ":" & Mid(sInputStopTime, 3)
         End If
      End If
      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- processed stop time " & sInputStopTime)


      ' Calculate the # of valid minutes for this anesthesia charge based on the start time and stop time.
      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- Val(iValidMinutes) = 0)")

      Dim RelativeValueAdjustmentCodeId As String = String.Empty

      ' With a charge, its own dates and rendering provider replace the passed values; RenderingId
      ' is ByRef, so the caller's variable is overwritten. Without a charge, both dates come from
      ' sBeginDateOfService.
      If Not IsNothing(currentCharge) Then
         strBeginServiceDate = currentCharge.BeginServiceDate.ToString("yyyyMMdd")
         strEndServiceDate = currentCharge.EndServiceDate.ToString("yyyyMMdd")
         RenderingId = currentCharge.RenderingID
      Else
         strBeginServiceDate = sBeginDateOfService
         strEndServiceDate = sBeginDateOfService
      End If

      objFeeCalc = New [Shared].Concurrency.common.NGConcurrencyCommon
      ' Minutes are recalculated only when both times are present; otherwise iValidMinutes keeps
      ' the value supplied by the caller.
      If Not (sInputStartTime = String.Empty) And Not (sInputStopTime = String.Empty) Then
         iValidMinutes = objFeeCalc.CalTotalmins(strBeginServiceDate, strEndServiceDate, CDate(sInputStartTime).ToString("HHmm"), CDate(sInputStopTime).ToString("HHmm"))
         ' Added the code below to debug valid units calculated settings.
         gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- Total minutes calculations succeeded. Start Time:" & sInputStartTime & " Stop Time:" & sInputStopTime & " Total Minutes:" & iValidMinutes)
      Else
         gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- Total minutes calculations bypassed.")
      End If

      gcMisc.WriteToDebugLogFile("      In NGEPMBusinessModel::ProcessAnesthesiaChargeChange -- start unit calculations")

      ' Supplies the payer's rounding code and minutes per unit, with 15 minutes as the default,
      ' for the unit calculation.
      sAnesCode = GetAnesCode(sPrimPayer, AnesMinutesPerUnit)
      lAnesUnits = objFeeCalc.GetCalculatedUnits(strBeginServiceDate, strEndServiceDate, iValidMinutes, sPrimPayer, ServiceItem, gcMisc.PracticeID, RenderingId, sAnesCode, AnesMinutesPerUnit, tempUnitPrice, tempUnitPriceNoMod, FlatRateInd, RelativeValueAdjustmentCodeId, anesthesiaModifierCappedInd_chargewithoutmod)

      'Based on the calculated amount, change the Unit Price
      If tempUnitPrice > 0 Then
         vUnitPrice = tempUnitPrice
      ElseIf tempUnitPriceNoMod > 0 Then
         vUnitPrice = tempUnitPriceNoMod
      End If

      If currentCharge IsNot Nothing Then
         currentCharge.UnitPrice = vUnitPrice
      End If

      ' newCharge is not passed, so only the modifier-table sum counts here.
      intModUnits = GetAnesModUnits(sAnesModLibId, sMod1, sMod2, sMod3, sMod4, currentCharge, currentEncounter)
      ' Example: 4 time units, base unit "5" and 1 modifier unit give 10 units; at a unit price of
      ' 50 the amount is 500. A non-numeric base unit counts as 0.
      iTotalAnesthesiaUnit = lAnesUnits + Val(iChargeBaseUnit) + intModUnits
      iModUnit = intModUnits
      iTimeBasedUnit = lAnesUnits

      ' A flat rate charges the unit price once, regardless of the unit count.
      If FlatRateInd = "Y" Then
         vNewChargeAmount = vUnitPrice
      Else
         vNewChargeAmount = iTotalAnesthesiaUnit * vUnitPrice
      End If

      If currentCharge IsNot Nothing Then
         currentCharge.AnesthesiaModifierUnit = iModUnit
         currentCharge.AnesthesiaTimeBasedUnit = iTimeBasedUnit
         currentCharge.AnesthesiaUnit = iTotalAnesthesiaUnit
      End If
   End Sub

   ''' <summary>
   ''' Doubles single quotes so a value stays inside its quoted SQL literal; for example, O'Neil
   ''' becomes O''Neil.
   ''' </summary>
   Private Function SqlEscapeQuotes(ByVal sValue As String) As String
      Return Replace(sValue, "'", "''")
   End Function


End Module
