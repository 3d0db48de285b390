' Turns appointment events into task actions. Each public Check method screens its IDs, may query
' the practice database, and then passes the person, the appointment, an empty string and a
' TaskActions value to ProcessTaskAction. Queries are built as where-clauses on a
' MITAREXTransType, run through gcODBC.DBLoadArray and limited to gcMisc.PracticeID, so gcMisc and
' gcODBC must be set by the two-argument constructor, InitCom or InitDSN before any Check method
' runs. A rendering provider counts as non-participating when the payer has a contract but no
' contract link for that provider. The two Translate functions convert between the database's
' action parameter codes and ActionParmFormats values.
Partial Public Class MITAREXTaskAction
    ''' <summary>
    ''' Creates follow-up tasks for appointment events and for rendering providers outside the
    ''' payer's contract, and maps action parameter codes to and from ActionParmFormats. Every
    ''' constructor and InitCom create a new MITAREXTaskMisc, so mcTaskMisc is always set.
    ''' </summary>
    Private mcTaskMisc As GalraNo.Epm.Components.Tasks.Misc.MITAREXTaskMisc
    Private msTransID As String = String.Empty
    Private msPayerID As String = String.Empty
    Private msTaskID As String = String.Empty
    Private msMultipleTaskIDs As String = String.Empty
    Private mbTaskUpdateSuccess As Boolean
    Private mbDestroyMisc As Boolean = False
    Private mbDestroyODBC As Boolean = False
    Private mbDestroyTaskMisc As Boolean = False
    Private mbDBConnect As Boolean = False
    Private msPracticeID As String = String.Empty
    Private msEnterpriseID As String = String.Empty
    Private mlUser As Long
    Private mbDisconnect As Boolean = False
    Private meSource As GalraNo.Epm.Components.Misc.SourceApplication
    Private Const mmTransDetail As String = "D"
    Private Const mmTransaction As String = "T"
    ''' <summary>
    ''' Uses the caller's shared Misc and ODBC objects instead of creating them. The task helper is
    ''' rebuilt on every call, so any state held in the previous one is dropped.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        gcMisc = oMisc
        gcODBC = oODBC
        mcTaskMisc = New GalraNo.Epm.Components.Tasks.Misc.MITAREXTaskMisc

    End Sub

    ''' <summary>
    ''' Leaves gcMisc and gcODBC as they are. InitDSN or InitCom must follow before any method here
    ''' that queries the database, because those methods read gcMisc.PracticeID.
    ''' </summary>
    Public Sub New()
        mcTaskMisc = New GalraNo.Epm.Components.Tasks.Misc.MITAREXTaskMisc
    End Sub

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        gcMisc = oMisc
        gcODBC = oODBC

        mcTaskMisc = New GalraNo.Epm.Components.Tasks.Misc.MITAREXTaskMisc
    End Sub
    ''' <summary>
    ''' Fills in only what is missing. An existing gcMisc keeps its own practice, enterprise and
    ''' user, and msPracticeID, msEnterpriseID and mlUser are read only when a new one is created
    ''' here. InitODBC runs on every call, even when gcODBC already existed.
    ''' </summary>
    Public Sub InitDSN()

        If gcMisc Is Nothing Then
            gcMisc = New GalraNo.Epm.Components.Misc.MITAREXMisc
            gcMisc.MessageBoxTitle = "Task Action"
            ' Silent mode is set on the Misc object that this method creates for itself, not on
            ' one supplied by a caller.
            gcMisc.SilentMode = True
            gcMisc.PracticeID = msPracticeID
            gcMisc.EnterpriseID = msEnterpriseID
            gcMisc.User = mlUser
        End If

        If gcODBC Is Nothing Then
            gcODBC = New GalraNo.Epm.Components.Odbc.NGEPMCDB
        End If
        InitODBC()
    End Sub

    ''' <summary>
    ''' Reads a stored parameter code into its enum value; for example "RP" gives
    ''' ngActionParmRendering. Codes are matched exactly and are case-sensitive. An unrecognized or
    ''' empty code matches no Case, so the function returns the default (zero) value of
    ''' ActionParmFormats and does not raise.
    ''' </summary>
    Public Function TranslateActionParmToEnum(ByVal sValue As String) As ActionParmFormats

        Select Case sValue
            Case "C"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCurrency
            Case "I"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmInteger
            Case "RC"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTransReasonCode
            Case "FC"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmFinClass
            Case "EV"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmEvent
            Case "FT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmFormTemplate
            Case "C1"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCurrencyFrom
            Case "C2"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCurrencyTo
            Case "RT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTransReasonCodeClaim
            Case "LO"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmLocation
            Case "PS"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmPatientStatus
            Case "EI"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmEligibilityInquiry
            Case "RI"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmReferralInquiry
            Case "PN"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmPrivacyReason
            Case "DT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmDocType
            Case "RP"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmRendering
            Case "F1"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCOBFrom
            Case "F2"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCOBTo
            Case "TC"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCode
            Case "T2"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCode2
            Case "T3"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCode3
            Case "T4"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCodeIncExcChoice
            Case "TP"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCodePay
            Case "TA"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCodeAdj
            Case "TR"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmTranCodeRef
            Case "SI"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmSIM
            Case "MO"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmModifier
            Case "SD"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmSIMDept
            Case "CS"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmClaimStatus
            Case "CT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmClaimStatus2
            Case "CM"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmClaimStatusMsg
            Case "CA"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmChartAlert
            Case "AA"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmAccountAlert
            Case "AD"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmAlertDesc
            Case "ED"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmExpDate
            Case "AG"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmAgingDate
            Case "FP"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmFinClassPayer
            Case "P1"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmFinClassPayerChoice
            Case "ES"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmEncStatus
            Case "ER"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmEligRefResponseStatus
            Case "LT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmLetter
            Case "YN"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmYesNo
            Case "CL"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmCollectionAgency
            Case "BS"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmBadDebtStatus
            Case "R1"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmReasonCodeSubgrpChoice
            Case "AL"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmAccountLetter
            Case "AT"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmAgentType
            Case "OF"
                TranslateActionParmToEnum = ActionParmFormats.ngActionParmOnlineForm
        End Select

    End Function

    ''' <summary>
    ''' Reverses TranslateActionParmToEnum code for code, so a value stored through this function
    ''' reads back to the same enum member. Unlike the reverse mapping, a value with no code throws
    ''' ArgumentException. A new ActionParmFormats member therefore needs a Case in both functions.
    ''' </summary>
    Public Function TranslateActionFormatEnumToDBActionParm(ByVal eValue As ActionParmFormats) As String
        Select Case eValue
            Case ActionParmFormats.ngActionParmCurrency
                TranslateActionFormatEnumToDBActionParm = "C"
            Case ActionParmFormats.ngActionParmInteger
                TranslateActionFormatEnumToDBActionParm = "I"
            Case ActionParmFormats.ngActionParmTransReasonCode
                TranslateActionFormatEnumToDBActionParm = "RC"
            Case ActionParmFormats.ngActionParmTransReasonCodeClaim
                TranslateActionFormatEnumToDBActionParm = "RT"
            Case ActionParmFormats.ngActionParmFinClass
                TranslateActionFormatEnumToDBActionParm = "FC"
            Case ActionParmFormats.ngActionParmEvent
                TranslateActionFormatEnumToDBActionParm = "EV"
            Case ActionParmFormats.ngActionParmFormTemplate
                TranslateActionFormatEnumToDBActionParm = "FT"
            Case ActionParmFormats.ngActionParmCurrencyFrom
                TranslateActionFormatEnumToDBActionParm = "C1"
            Case ActionParmFormats.ngActionParmCurrencyTo
                TranslateActionFormatEnumToDBActionParm = "C2"
            Case ActionParmFormats.ngActionParmLocation
                TranslateActionFormatEnumToDBActionParm = "LO"
            Case ActionParmFormats.ngActionParmPatientStatus
                TranslateActionFormatEnumToDBActionParm = "PS"
            Case ActionParmFormats.ngActionParmEligibilityInquiry
                TranslateActionFormatEnumToDBActionParm = "EI"
            Case ActionParmFormats.ngActionParmReferralInquiry
                TranslateActionFormatEnumToDBActionParm = "RI"
            Case ActionParmFormats.ngActionParmPrivacyReason
                TranslateActionFormatEnumToDBActionParm = "PN"
            Case ActionParmFormats.ngActionParmRendering
                TranslateActionFormatEnumToDBActionParm = "RP"
            Case ActionParmFormats.ngActionParmCOBFrom
                TranslateActionFormatEnumToDBActionParm = "F1"
            Case ActionParmFormats.ngActionParmCOBTo
                TranslateActionFormatEnumToDBActionParm = "F2"
            Case ActionParmFormats.ngActionParmTranCode
                TranslateActionFormatEnumToDBActionParm = "TC"
            Case ActionParmFormats.ngActionParmTranCode2
                TranslateActionFormatEnumToDBActionParm = "T2"
            Case ActionParmFormats.ngActionParmTranCode3
                TranslateActionFormatEnumToDBActionParm = "T3"
            Case ActionParmFormats.ngActionParmTranCodeIncExcChoice
                TranslateActionFormatEnumToDBActionParm = "T4"
            Case ActionParmFormats.ngActionParmTranCodePay
                TranslateActionFormatEnumToDBActionParm = "TP"
            Case ActionParmFormats.ngActionParmTranCodeAdj
                TranslateActionFormatEnumToDBActionParm = "TA"
            Case ActionParmFormats.ngActionParmTranCodeRef
                TranslateActionFormatEnumToDBActionParm = "TR"
            Case ActionParmFormats.ngActionParmSIM
                TranslateActionFormatEnumToDBActionParm = "SI"
            Case ActionParmFormats.ngActionParmModifier
                TranslateActionFormatEnumToDBActionParm = "MO"
            Case ActionParmFormats.ngActionParmSIMDept
                TranslateActionFormatEnumToDBActionParm = "SD"
            Case ActionParmFormats.ngActionParmClaimStatus
                TranslateActionFormatEnumToDBActionParm = "CS"
            Case ActionParmFormats.ngActionParmClaimStatus2
                TranslateActionFormatEnumToDBActionParm = "CT"
            Case ActionParmFormats.ngActionParmClaimStatusMsg
                TranslateActionFormatEnumToDBActionParm = "CM"
            Case ActionParmFormats.ngActionParmChartAlert
                TranslateActionFormatEnumToDBActionParm = "CA"
            Case ActionParmFormats.ngActionParmAccountAlert
                TranslateActionFormatEnumToDBActionParm = "AA"
            Case ActionParmFormats.ngActionParmAlertDesc
                TranslateActionFormatEnumToDBActionParm = "AD"
            Case ActionParmFormats.ngActionParmExpDate
                TranslateActionFormatEnumToDBActionParm = "ED"
            Case ActionParmFormats.ngActionParmAgingDate
                TranslateActionFormatEnumToDBActionParm = "AG"
            Case ActionParmFormats.ngActionParmFinClassPayer
                TranslateActionFormatEnumToDBActionParm = "FP"
            Case ActionParmFormats.ngActionParmFinClassPayerChoice
                TranslateActionFormatEnumToDBActionParm = "P1"
            Case ActionParmFormats.ngActionParmEncStatus
                TranslateActionFormatEnumToDBActionParm = "ES"
            Case ActionParmFormats.ngActionParmEligRefResponseStatus
                TranslateActionFormatEnumToDBActionParm = "ER"
            Case ActionParmFormats.ngActionParmLetter
                TranslateActionFormatEnumToDBActionParm = "LT"
            Case ActionParmFormats.ngActionParmYesNo
                TranslateActionFormatEnumToDBActionParm = "YN"
            Case ActionParmFormats.ngActionParmCollectionAgency
                TranslateActionFormatEnumToDBActionParm = "CL"
            Case ActionParmFormats.ngActionParmBadDebtStatus
                TranslateActionFormatEnumToDBActionParm = "BS"
            Case ActionParmFormats.ngActionParmReasonCodeSubgrpChoice
                TranslateActionFormatEnumToDBActionParm = "R1"
            Case ActionParmFormats.ngActionParmAccountLetter
                TranslateActionFormatEnumToDBActionParm = "AL"
            Case ActionParmFormats.ngActionParmAgentType
                TranslateActionFormatEnumToDBActionParm = "AT"
            Case ActionParmFormats.ngActionParmDocType
                TranslateActionFormatEnumToDBActionParm = "DT"

            Case ActionParmFormats.ngActionParmOnlineForm
                TranslateActionFormatEnumToDBActionParm = "OF"

            Case Else
                Throw New ArgumentException("Unexpected ActionParmFormats value", "eValue")
        End Select
    End Function

    ''' <summary>
    ''' Fires up to three actions for a newly booked appointment. The two no-referring actions apply
    ''' only when exactly one matching appointment row has both referring provider columns blank.
    ''' The created action follows in every case that passes the guard.
    ''' </summary>
    Public Sub CheckNewAppt(ByVal sApptID As String, ByVal sPersonID As String)

        ' Because of Or, both tests are always evaluated; either ID being empty skips all database
        ' work and every action.
        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub

        Dim oODBCRet As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sSQLRet(,) As String = Nothing
        Dim iRetries As Short, iRows As Integer
        Dim iRet As Short

        With oODBCRet
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "refer_provider_id, refer_provider_name, event_id, location_id"
            ' Each value has its single quotes doubled so that it stays inside its SQL string
            ' literal; for example O'Neil becomes O''Neil. Every query in this class uses the same
            ' pattern.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and appt_id = '" & Replace(sApptID, "'", "''") & "' and person_id = '" & Replace(sPersonID, "'", "''") & "'"

            ' The status from DBLoadArray goes through gcMisc.Process. The code below decides only
            ' on iRows, so an empty or failed load simply skips the no-referring branch.
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oODBCRet, sSQLRet, iRetries, iRows))

            ' sSQLRet is indexed by column and then by row, in the order of Columns: 1 is
            ' refer_provider_id, 2 is refer_provider_name, 3 is event_id and 4 is location_id, all
            ' from row 1. AndAlso keeps the array from being read when iRows is not 1.
            If iRows = 1 AndAlso (Trim(sSQLRet(1, 1)) = String.Empty And Trim(sSQLRet(2, 1)) = String.Empty) Then
                ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptNoReferring)
                ' Passes the appointment's trimmed event and location IDs so that this action can
                ' be tied to them.
                ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptNoReferringForEventForLocation, Trim(sSQLRet(3, 1)), Trim(sSQLRet(4, 1)))
            End If

            ' Runs whatever the query returned, so a new appointment always produces the created
            ' action once the guard passes.
            ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptCreated)

        End With

    End Sub

    ''' <summary>
    ''' Applies the same empty-ID guard as the other Check methods and makes no database call.
    ''' </summary>
    Public Sub CheckReschAppt(ByVal sApptID As String, ByVal sPersonID As String)

        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub

        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptRescheduled)

    End Sub

    ''' <summary>
    ''' Uses the linked-reschedule action in place of the plain rescheduled action; otherwise the
    ''' same as CheckReschAppt.
    ''' </summary>
    Public Sub CheckLinkedReschAppt(ByVal sApptID As String, ByVal sPersonID As String)

        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub

        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmCheckLinkedRescheduledAppt)

    End Sub

    ''' <summary>
    ''' Stops early, with no action, when the payer has no contract or when the rendering provider
    ''' is linked to that contract. Only a provider outside a contracted payer produces the
    ''' non-participating action.
    ''' </summary>
    Public Sub CheckNonParProvider(ByVal sApptID As String, ByVal sPersonID As String, ByVal sRenderingID As String, ByVal sPayerID As String)

        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub

        Dim sContractId As String = GetContractID(sPayerID)
        If sContractId = String.Empty Then Exit Sub

        If ParticipatingProvider(sContractId, sPayerID, sRenderingID) Then Exit Sub

        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmNonParRendering)

    End Sub

    ''' <summary>
    ''' Works like CheckNonParProvider but also requires a location, which is passed on to the
    ''' location-specific action.
    ''' </summary>
    Public Sub CheckNonParProviderForLocation(ByVal sApptID As String, ByVal sPersonID As String, ByVal sRenderingID As String, ByVal sPayerID As String, ByVal sLocationID As String)

        If sApptID = String.Empty Or sPersonID = String.Empty Or sLocationID = String.Empty Then Exit Sub
        Dim sContractId As String = GetContractID(sPayerID)
        If sContractId = String.Empty Then Exit Sub
        If ParticipatingProvider(sContractId, sPayerID, sRenderingID) Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmNonParRenderingForLocation, sLocationID)
    End Sub
    ''' <summary>
    ''' Returns the trimmed contract_id from the first practice_payers row for this practice and
    ''' payer. It returns an empty string when no row exists, and callers treat that the same as a
    ''' blank contract.
    ''' </summary>
    Private Function GetContractID(ByVal sPayerID As String) As String

        Dim oODBCRet As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iRet As Short
        Dim iRetries As Short, iRows As Integer, sSQLRet(,) As String = Nothing
        Dim sContractId As String = String.Empty

        With oODBCRet

            .Trans = "Select"
            .Table = "practice_payers"
            .Columns = "contract_id"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(sPayerID, "'", "''") & "'"
            iRet = gcMisc.Process(gcODBC.DBLoadArray(oODBCRet, sSQLRet, iRetries, iRows))
            If iRows > 0 Then
                sContractId = Trim(sSQLRet(1, 1))
            End If
        End With

        Return sContractId

    End Function

    ''' <summary>
    ''' Returns True when at least one contract_links row matches practice, contract, payer and
    ''' provider together. Only the row count is checked, never the values returned.
    ''' </summary>
    Private Function ParticipatingProvider(ByVal sContractId As String, ByVal sPayerID As String, ByVal sRenderingID As String) As Boolean

        Dim oODBCRet As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iRet As Short
        Dim iRetries As Short, iRows As Integer, sSQLRet(,) As String = Nothing
        Dim bContinue As Boolean = False

        With oODBCRet

            .Trans = "Select"
            .Table = "contract_links"
            .Columns = "contract_id"
            .Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "' and contract_id = '" & Replace(sContractId, "'", "''") & _
                        "' and payer_id = '" & Replace(sPayerID, "'", "''") & _
                        "' and provider_id = '" & Replace(sRenderingID, "'", "''") & "' "

            iRet = gcMisc.Process(gcODBC.DBLoadArray(oODBCRet, sSQLRet, iRetries, iRows))

            If iRows > 0 Then bContinue = True

        End With

        Return bContinue

    End Function

    ''' <summary>
    ''' Finds the person on an appointment within the current practice. Returns an empty string when
    ''' no row matches, and CheckKeptAppt skips the appointment in that case.
    ''' </summary>
    Private Function GetPersonIDFromAppt(ByVal sApptID As String) As String

        Dim oODBCRet As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iRet As Short
        Dim iRetries As Short, iRows As Integer, sSQLRet(,) As String = Nothing
        Dim sPersonID As String = String.Empty

        With oODBCRet

            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "person_id"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and appt_id = '" & Replace(sApptID, "'", "''") & "'"

            iRet = gcMisc.Process(gcODBC.DBLoadArray(oODBCRet, sSQLRet, iRetries, iRows))

            If iRows > 0 Then
                sPersonID = Trim(sSQLRet(1, 1))
            End If

        End With

        Return sPersonID

    End Function

    ''' <summary>
    ''' Accepts a single appointment ID or a comma-separated list whose items may be wrapped in
    ''' single quotes. It looks up the person for each ID and fires the checked-in action for each
    ''' one found.
    ''' </summary>
    Public Sub CheckKeptAppt(ByVal sApptID As String)

        If sApptID = String.Empty Then Exit Sub

        Dim sApptArr() As String
        Dim iLen As Short
        Dim i As Short
        Dim j As Short
        Dim sTempID As String
        Dim sPersonID As String

        ' Counts the pieces as commas plus one; for example "'A1','B2','C3'" has two commas,
        ' giving iLen = 3. Empty pieces such as a trailing comma are still counted.
        If InStr(sApptID, ",") > 0 Then
            iLen = 1
            i = InStr(1, sApptID, ",")
            While i > 0
                iLen = iLen + 1
                i = InStr(i + 1, sApptID, ",")
            End While
            ' The array runs from 0 to iLen, but only indexes 1 to iLen are used, matching the
            ' one-based j.
            ReDim sApptArr(iLen)
            For j = 1 To (iLen)
                ' Gets the j-th comma-separated piece by passing j as both position arguments to
                ' gcMisc.StringParse.
                sTempID = gcMisc.StringParse(sApptID, ",", j, j)

                ' Trims and removes at most one quote from each end; for example " 'B2' " becomes
                ' "'B2" and then "B2". Quotes inside the ID are kept.
                If Right(Trim(sTempID), 1) = "'" Then
                    sTempID = Mid(Trim(sTempID), 1, Len(Trim(sTempID)) - 1)
                End If
                If Left(Trim(sTempID), 1) = "'" Then
                    sTempID = Mid(Trim(sTempID), 2)
                End If
                sApptArr(j) = sTempID
            Next j

        Else
            ReDim sApptArr(1)
            ' A single ID is stripped of its quotes only when it contains one; an unquoted ID is
            ' stored exactly as given, without trimming.
            If InStr(sApptID, "'") > 0 Then
                If Right(Trim(sApptID), 1) = "'" Then
                    sApptID = Mid(Trim(sApptID), 1, Len(Trim(sApptID)) - 1)
                End If
                If Left(Trim(sApptID), 1) = "'" Then
                    sApptID = Mid(Trim(sApptID), 2)
                End If
                sApptArr(1) = sApptID
            Else
                sApptArr(1) = sApptID
            End If
            iLen = 1
        End If

        For j = 1 To (iLen)

            ' Overwrites the parameter so that the action receives the cleaned ID rather than the
            ' original list.
            sApptID = sApptArr(j)

            sPersonID = GetPersonIDFromAppt(sApptArr(j))

            ' An ID with no matching appointment in this practice is skipped and does not stop the
            ' rest of the list.
            If sPersonID = String.Empty Then Continue For

            ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptCheckedIn)

        Next

    End Sub

    ''' <summary>
    ''' Applies the same empty-ID guard as the other Check methods and fires only the cancelled
    ''' action.
    ''' </summary>
    Public Sub CheckCancelledAppt(ByVal sApptID As String, ByVal sPersonID As String)

        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub

        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptCancelled)

    End Sub

    ''' <summary>
    ''' Has no empty-ID guard, unlike the other Check methods, so the IDs reach ProcessTaskAction
    ''' exactly as given.
    ''' </summary>
    Public Sub CheckFirstApptInSeries(ByVal sApptID As String, ByVal sPersonID As String)
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmFirstApptInSeries)
    End Sub

    ''' <summary>
    ''' Has no guard either; it mirrors CheckFirstApptInSeries with the last-in-series action.
    ''' </summary>
    Public Sub CheckLastApptInSeries(ByVal sApptID As String, ByVal sPersonID As String)
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmLastApptInSeries)
    End Sub

End Class
