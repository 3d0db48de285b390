' Keeps a person's demographic and external-ID data in step with an external patient index. Go
' checks a practice preference and, when it is set, turns on mbExtMPI and loads the external
' settings. UpdateExternalID and GetExternalID write and read person_external_xref rows keyed by
' person and external system ID. The Convert routines map an external code for language, church,
' ethnicity, race, religion or marital status to an internal ID and description. The other
' routines record before/after field pairs, log significant events, update the stored MRN, and
' reset the input and result fields through Clear.
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App

Partial Public Class NGCEMPI
#Region "Declarations"

    'Lookup variables
    'Results
    ''' <summary>
    ''' Jagged array: each result entry holds its own array of race values, and masReturnRaceID
    ''' matches it entry by entry.
    ''' </summary>
#If False Then ' A repeat of the declarations in NGCEMPI.vb, which are built.
    Private masReturnRace()() As String
    Private masReturnRaceID()() As String
#End If

    'Registration Device Types

#End Region



#Region "Properties"

#End Region

#Region "Record Changes"
    ''' <summary>
    ''' Adds one entry to each array only when the trimmed values differ, and grows both arrays
    ''' together, so index i in asBefore always pairs with index i in asAfter. For example, sBefore
    ''' " Main St" and sAfter "Main St" trim to the same text, so nothing is added. Both arrays must
    ''' already be allocated, because UBound fails on Nothing. A zero-length array has UBound -1, so
    ''' the first change grows it to one slot at index 0.
    ''' </summary>
    Private Sub StoreDemographicChanges(ByRef asBefore() As String, ByRef asAfter() As String, ByVal sField As String, ByVal sBefore As String, ByVal sAfter As String)
        If Trim(sBefore) <> Trim(sAfter) Then
            ReDim Preserve asBefore(UBound(asBefore) + 1)
            ReDim Preserve asAfter(UBound(asAfter) + 1)
            asBefore(UBound(asBefore)) = sField & ": " & Trim(sBefore)
            asAfter(UBound(asAfter)) = sField & ": " & Trim(sAfter)
        End If
    End Sub
#End Region

#Region "Assign an External ID"
    ''' <summary>
    ''' Returns True unless an error is raised or Process returns something other than -1. The WHERE
    ''' clause uses person_id and, once Go has set it, msExtSysId, so only the person's xref row
    ''' for that external system is changed.
    ''' </summary>
    Public Function UpdateExternalID(ByVal PersonID As String, ByVal ExternalID As String) As Boolean
        On Error GoTo ErrorHandler

        ' Declaring (1) gives two slots, and only slot 1 is filled; index 0 stays Nothing.
        Dim uoTrans(1) As MITAREXTransTSType
        UpdateExternalID = True

        uoTrans(1) = New MITAREXTransTSType
        With uoTrans(1)
            .Init()
            ' Single quotes are doubled so the IDs embed as SQL string literals. When msExtSysId
            ' is empty, the system filter is dropped and every xref row for the person gets the
            ' new external_id.
            .Sql = "UPDATE person_external_xref SET external_id = '" & Replace(ExternalID, "'", "''") & "' WHERE person_id = '" & Replace(PersonID, "'", "''") & "'" & If(String.IsNullOrEmpty(msExtSysId), "", " and external_system_id = '" & Replace(msExtSysId, "'", "''") & "'")
        End With

        ' Process returning -1 counts as success; any other value makes the function return False.
        ' No exception is raised in that case.
        If mcMisc.Process(mcODBC.DBExecManyTS(uoTrans, False, False)) <> -1 Then
            UpdateExternalID = False
        End If

CleanUp:
        uoTrans = Nothing
        Exit Function

' Any runtime error is reported through MMErrorMsg and turned into a False result instead of being
' thrown.
ErrorHandler:
        UpdateExternalID = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateExternalID")
        GoTo CleanUp
    End Function
    ''' <summary>
    ''' Loads the external ID for msNGPersonID and msExtSysId into msExternalID. It also records in
    ''' mlPersonExtXrefCount how many xref rows matched.
    ''' </summary>
    Public Sub GetExternalID()
        On Error GoTo ErrorHandler

        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim lRows As Integer

        ' With no person ID, no query runs and lRows stays 0, so the Else branch sets msExternalID
        ' to Nothing.
        If Not String.IsNullOrEmpty(msNGPersonID) Then
            With uTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_external_xref"
                .Columns = "external_id"
                .Where = "WHERE person_id = '" & Replace(msNGPersonID, "'", "''") & "' and external_system_id = '" & Replace(msExtSysId, "'", "''") & "'"
            End With

            'use DBLoad here to return multiple rows
            iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))
        End If


        If lRows > 0 Then
            ' asData is indexed column first, then row, from 1. So (1, 1) is external_id from the
            ' first returned row, and any extra rows are ignored.
            msExternalID = asData(1, 1)
            ' The count changes only when rows are found. On zero rows it keeps its earlier value;
            ' Clear is what resets it to 0.
            mlPersonExtXrefCount = lRows
            LogEvent(TypeName(Me), "GetExternalID", "GetExternalID returned external ID " & msExternalID)
        Else
            msExternalID = Nothing
            LogEvent(TypeName(Me), "GetExternalID", "GetExternalID did not return an ID.")
        End If


CleanUp:
        asData = Nothing
        uTrans = Nothing
        Exit Sub

ErrorHandler:
        ' Err is copied before MMErrorMsg runs, so the log line still has the number and
        ' description after that call.
        Dim lErrorNum As Integer = Err.Number
        Dim sErrorDesc As String = Err.Description
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalID")
        LogEvent(TypeName(Me), "GetExternalID", "Error in GetExternalID: " & lErrorNum & " - " & sErrorDesc)
        GoTo CleanUp
    End Sub
    ''' <summary>
    ''' Looks up the external ID for any given external system instead of msExtSysId. It returns the
    ''' value rather than storing it, and leaves msExternalID and mlPersonExtXrefCount untouched.
    ''' </summary>
    Public Function GetExternalID(ByVal ExtSysID As String) As String
        On Error GoTo ErrorHandler
        ' The function starts as "" so a runtime error before a result is set still returns an
        ' empty string. A query that finds no row returns Nothing instead.
        GetExternalID = ""
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim lRows As Integer

        ' With no person ID, lRows stays 0 and the function returns Nothing.
        If Not String.IsNullOrEmpty(msNGPersonID) Then
            With uTrans
                .Init()
                .Trans = "SELECT"
                .Table = "person_external_xref"
                .Columns = "external_id"
                .Where = "WHERE person_id = '" & Replace(msNGPersonID, "'", "''") & "' and external_system_id = '" & Replace(ExtSysID, "'", "''") & "'"
            End With

            'use DBLoad here to return multiple rows
            iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))
        End If


        If lRows > 0 Then
            GetExternalID = asData(1, 1)
            LogEvent(TypeName(Me), "GetExternalID", "GetExternalID returned external ID " & ExtSysID)
            ' Both branches leave through Exit Function, so CleanUp runs only on the error path.
            Exit Function
        Else
            GetExternalID = Nothing
            LogEvent(TypeName(Me), "GetExternalID", "GetExternalID did not return an ID.")
            Exit Function
        End If


CleanUp:
        asData = Nothing
        uTrans = Nothing
        Exit Function

ErrorHandler:
        Dim lErrorNum As Integer = Err.Number
        Dim sErrorDesc As String = Err.Description
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalID")
        LogEvent(TypeName(Me), "GetExternalID", "Error in GetExternalID: " & lErrorNum & " - " & sErrorDesc)
        GoTo CleanUp
    End Function
#End Region

#Region "Clear all properties"
    ''' <summary>
    ''' Resets the input fields first, then the result arrays. Each of the two routines sets mlCount
    ''' and miSelectedIndex to 0 on its own.
    ''' </summary>
    Public Sub Clear()
        ClearInputProps()
        ClearReturnProps()
    End Sub
    ''' <summary>
    ''' Text fields from DOB through msExpiredDate become Nothing, while the phone-comment,
    ''' second-phone, mobile, email and address-type fields become String.Empty. It also drops
    ''' mcPerson, so UpdateMRN cannot run until mcPerson is assigned again.
    ''' </summary>
    Private Sub ClearInputProps()
        mlCount = 0
        miSelectedIndex = 0

        msDOB = Nothing
        msCity = Nothing
        msFirstName = Nothing
        msGender = Nothing
        msHomePhone = Nothing
        msLastName = Nothing
        msMRN = Nothing
        msMiddleName = Nothing
        msSSN = Nothing
        msAge = Nothing
        msAddress1 = Nothing
        msAddress2 = Nothing
        msState = Nothing
        msZip = Nothing
        msPrefix = Nothing
        msSuffix = Nothing
        msMothersMaidenName = Nothing
        msMaritalStatus = Nothing
        msWorkPhone = Nothing
        msCountry = Nothing
        msCounty = Nothing
        msNGPersonID = Nothing
        msExternalID = Nothing
        msPersonNbr = Nothing
        msExpiredDate = Nothing
        msHomePhoneComment = String.Empty
        msSecondHomePhone = String.Empty
        msSecondHomePhoneComment = String.Empty
        msMobilePhone = String.Empty
        msMobilePhoneComment = String.Empty
        msWorkPhoneComment = String.Empty
        msEmail = String.Empty
        msAddressType = String.Empty
        msAddressTypeId = String.Empty
        mlPersonExtXrefCount = 0
        mcPerson = Nothing
        mcPatient = Nothing
    End Sub
    ''' <summary>
    ''' Every result array is released, including the jagged race arrays. Together with mlCount = 0,
    ''' this leaves no result entry to select.
    ''' </summary>
    Private Sub ClearReturnProps()
        mlCount = 0
        miSelectedIndex = 0
        masReturnDOB = Nothing
        masReturnCity = Nothing
        masReturnFirstName = Nothing
        masReturnGender = Nothing
        masReturnHomePhone = Nothing
        masReturnLastName = Nothing
        masReturnMRN = Nothing
        masReturnMiddleName = Nothing
        masReturnSSN = Nothing
        masReturnAge = Nothing
        masReturnAddress1 = Nothing
        masReturnAddress2 = Nothing
        masReturnState = Nothing
        masReturnZip = Nothing
        masReturnPrefix = Nothing
        masReturnSuffix = Nothing
        masReturnMothersMaidenName = Nothing
        masReturnMaritalStatus = Nothing
        masReturnMaritalStatusID = Nothing
        masReturnWorkPhone = Nothing
        masReturnWorkPhoneExt = Nothing
        masReturnCountry = Nothing
        masReturnCounty = Nothing
        masReturnNGPersonID = Nothing
        masReturnExternalID = Nothing
        masReturnConfidence = Nothing
        masReturnRace = Nothing
        masReturnRaceID = Nothing
        masReturnLanguage = Nothing
        masReturnLanguageID = Nothing
        masReturnReligion = Nothing
        masReturnReligionID = Nothing
        masReturnEthnicity = Nothing
        masReturnEthnicityID = Nothing
        masReturnChurch = Nothing
        masReturnChurchID = Nothing
        masReturnDateofDeath = Nothing
        masReturnExpiredIndicator = Nothing
        masReturnHomePhoneComment = Nothing
        masReturnSecondHomePhone = Nothing
        masReturnSecondHomePhoneComment = Nothing
        masReturnMobilePhone = Nothing
        masReturnMobilePhoneComment = Nothing
        masReturnWorkPhoneComment = Nothing
        masReturnEmail = Nothing
        masReturnAddressType = Nothing
        masReturnAddressTypeDesc = Nothing
    End Sub
#End Region

#Region "Look for External MPI"
    ''' <summary>
    ''' Only a true EXTERNAL_MPI_IND preference changes anything. When it is false, mbExtMPI keeps
    ''' whatever value it already had, and no settings are loaded.
    ''' </summary>
    Public Sub Go()
        If mcODBC.GetPracticePref(PreferenceKeyID.EXTERNAL_MPI_IND, False) = True Then
            mbExtMPI = True
            ' Settings are loaded before the external system ID, in that order.
            Call GetExternalMPISettings()
            Call GetExternalSystemID()
        End If

    End Sub
#End Region

#Region "Add significant events"
    ''' <summary>
    ''' Adds one significant event for sPersonID through QuickAdd, fills in the event type, practice
    ''' and before/after text, then saves it with QuickSave. A failure in either call is reported
    ''' through MMErrorMsg and is not passed on to the caller.
    ''' </summary>
    Public Sub LogSigEvents(ByVal sBefore As String, ByVal sAfter As String, ByVal sPersonID As String, ByVal tEventType As EventIDConstants)
        On Error GoTo ErrorHandler

        Dim uEvent As MITAREXEvent = mcSigEvents.QuickAdd()
        With uEvent
            .Parent.MMSourceIDs(SourceIDConstants.PersonID).ID = sPersonID
            .ID = tEventType
            .PracticeID = mcMisc.PracticeID
            .OldData = sBefore
            .NewData = sAfter
        End With
        mcSigEvents.QuickSave()

CleanUp:
        uEvent = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LogSigEvents")
        GoTo CleanUp
    End Sub
#End Region

#Region "Updating"
    ''' <summary>
    ''' Sets med_rec_nbr on the patient row for the current practice and mcPerson.
    ''' </summary>
    Private Sub UpdateMRN(ByVal sMRN As String)
        Dim uTrans As New MITAREXTransType

        On Error GoTo ErrorHandler
        ' Nothing is written when the MRN, practice ID or person ID is empty. Because mcPerson is
        ' read here, calling this with mcPerson set to Nothing ends in the error handler.
        If String.IsNullOrEmpty(sMRN) OrElse String.IsNullOrEmpty(mcMisc.PracticeID) OrElse String.IsNullOrEmpty(mcPerson.PersonID) Then GoTo CleanUp
        Dim lErr As Short
        Dim vParams As Object() = Nothing

        With uTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "patient"
            .VarColumns = "med_rec_nbr"
            .Where = "WHERE practice_id = '" & Me.mcMisc.PracticeID & "' " & _
                    "AND person_id = '" & mcPerson.PersonID & "'"
            ' The stored value goes through PadString with "0" and 12, while the log line below
            ' shows the unpadded sMRN.
            .Vars(1) = mcMisc.PadString(sMRN, "0", 12)
            .Signature = UserSignatureConstants.DefaultSig
        End With
        lErr = mcMisc.Process(mcODBC.DBTransSingle(vParams, uTrans, Nothing))
        LogEvent(TypeName(Me), "UpdateMRN", "Update patient set med_rec_nbr to " & sMRN & " " & _
                    "where person_id is " & mcPerson.PersonID)

CleanUp:
        uTrans = Nothing
        vParams = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateMRN")
        GoTo CleanUp
    End Sub
#End Region

#Region "Conversion of Values - Language, Marital Status, Race, Religion"

    ''' <summary>
    ''' Turns an external language code into the internal master-list ID and description for
    ''' msExternalSystemID. It joins intrf_mstr_lists to mstr_lists and external_system. lRows is
    ''' passed by reference so the caller can see how many mappings matched.
    ''' </summary>
    Private Sub ConvertLanguage(ByVal sRawLang As String, ByRef sLang As String, ByRef sLangID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvLangVal As String = String.Empty

        ' Chooses the lookup key. The Siemens EAD interface uses the raw value, while QRF mode
        ' uses the incoming sLangID, which is then overwritten on a match. If neither case holds,
        ' the key stays empty and the query looks for external_rec_id = ''.
        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvLangVal = sRawLang
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvLangVal = sLangID
        End If

        With uTrans
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table &= " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'language' and xt.external_rec_id = '" & Replace(sConvLangVal, "'", "''") & "' "
            .Where &= " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'language'"
        End With

        ' DBLoadArray fills asData with internal_rec_id in column 1 and mstr_list_item_desc in
        ' column 2.
        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        ' The outputs change only on exactly one match. Zero or several matches leave sLang and
        ' sLangID as the caller passed them.
        If lRows = 1 Then 'converted value exists so use it
            sLangID = asData(1, 1)
            sLang = asData(2, 1)
        End If

CleanUp:
        asData = Nothing
        Exit Sub

' Errors are swallowed with no report, so the caller sees its outputs unchanged and lRows as last
' set.
ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' Uses the same lookup as ConvertLanguage with code_type 'church', choosing the key from
    ''' sRawChurch or the incoming sChurchID.
    ''' </summary>
    Private Sub ConvertChurch(ByVal sRawChurch As String, ByRef sChurch As String, ByRef sChurchID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvChurchVal As String = String.Empty

        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvChurchVal = sRawChurch
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvChurchVal = sChurchID
        End If

        With uTrans
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table &= " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'church' and xt.external_rec_id = '" & Replace(sConvChurchVal, "'", "''") & "' "
            .Where &= " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'church'"
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        ' A single match replaces both outputs; any other count leaves sChurch and sChurchID
        ' unchanged.
        If lRows = 1 Then 'converted value exists so use it
            sChurchID = asData(1, 1)
            sChurch = asData(2, 1)
        End If

CleanUp:
        asData = Nothing
        Exit Sub

ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' Uses the same lookup with code_type 'ethnicity' on both the mapping and master-list sides.
    ''' </summary>
    Private Sub ConvertEthnicity(ByVal sRawEthnicity As String, ByRef sEthnicity As String, ByRef sEthnicityID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvEthnicityVal As String = String.Empty

        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvEthnicityVal = sRawEthnicity
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvEthnicityVal = sEthnicityID
        End If

        With uTrans
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table &= " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'ethnicity' and xt.external_rec_id = '" & Replace(sConvEthnicityVal, "'", "''") & "' "
            .Where &= " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'ethnicity'"
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        ' If the mapping is missing or ambiguous, the caller's ethnicity values stay as they were.
        If lRows = 1 Then 'converted value exists so use it
            sEthnicityID = asData(1, 1)
            sEthnicity = asData(2, 1)
        End If

CleanUp:
        asData = Nothing
        Exit Sub

ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' Uses the same lookup with code_type 'race'. Unlike the other Convert routines, it also
    ''' reports duplicate mappings to the user.
    ''' </summary>
    Private Sub ConvertRace(ByVal sRawRace As String, ByRef sRace As String, ByRef sRaceID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvRaceVal As String = String.Empty

        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvRaceVal = sRawRace
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvRaceVal = sRaceID
        End If

        With uTrans
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table &= " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'race' and xt.external_rec_id = '" & Replace(sConvRaceVal, "'", "''") & "' "
            .Where &= " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'race'"
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        If lRows = 1 Then 'converted value exists so use it
            sRaceID = asData(1, 1)
            sRace = asData(2, 1)
        ElseIf lRows > 1 Then
            Dim sMsg As String = String.Format("Multiple races were found with the same external mappings for external system {0}.  Please check the external mappings for: ", msExternalSystemID)

            For ix As Integer = 1 To lRows
                sMsg &= String.Format("{0}; ", asData(2, ix))
            Next
            MsgBox(sMsg, MsgBoxStyle.Exclamation, "GalraNo Duplicate Mappings Found")
        End If

CleanUp:
        asData = Nothing
        Exit Sub

ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' Uses the same lookup with code_type 'religion', keyed by sRawReligion or the incoming
    ''' sReligionID.
    ''' </summary>
    Private Sub ConvertReligion(ByVal sRawReligion As String, ByRef sReligion As String, ByRef sReligionID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvReligionVal As String = String.Empty

        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvReligionVal = sRawReligion
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvReligionVal = sReligionID
        End If

        With uTrans
            .Init()
            .Trans = " SELECT "
            .Table = " intrf_mstr_lists xt "
            .Table &= " INNER JOIN mstr_lists ml ON ml.mstr_list_item_id = xt.internal_rec_id"
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id"
            .Columns = " internal_rec_id, ml.mstr_list_item_desc "
            .Where = " where xt.code_type = 'religion' and xt.external_rec_id = '" & Replace(sConvReligionVal, "'", "''") & "' "
            .Where &= " and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ml.mstr_list_type = 'religion'"
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        ' A single match replaces both outputs; zero or duplicate matches leave them unchanged.
        If lRows = 1 Then 'converted value exists so use it
            sReligionID = asData(1, 1)
            sReligion = asData(2, 1)
        End If

CleanUp:
        asData = Nothing
        Exit Sub

ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
    ''' <summary>
    ''' Maps marital status through intrf_code_tables and code_tables, joined on code, instead of
    ''' the master lists. Both sides are filtered to code_type 'mar_status'.
    ''' </summary>
    Private Sub ConvertMaritalStatus(ByVal sRawMarital As String, ByRef sMarital As String, ByRef sMaritalID As String, Optional ByRef lRows As Integer = 0)
        On Error GoTo ErrorHandler
        Dim uTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iResult As Short
        Dim iCols As Short
        Dim sConvMaritalVal As String = String.Empty

        If mbExtMPI And msInterfaceType = ngSiemensEAD Then
            sConvMaritalVal = sRawMarital
        ElseIf mbExtMPI And msUseQRFInd = "Y" Then
            sConvMaritalVal = sMaritalID
        End If

        With uTrans
            .Init()
            .Trans = "SELECT "
            .Table = " intrf_code_tables xt "
            .Table &= " INNER JOIN code_tables ct ON ct.code = xt.internal_rec_id "
            .Table &= " INNER JOIN external_system xs ON xs.external_system_id = xt.external_system_id "
            .Columns = " internal_rec_id, ct.description "
            ' The key chosen above is quote-doubled, like the external system ID, before it goes
            ' into the WHERE clause.
            .Where = "where xt.code_type = 'mar_status' and xt.external_rec_id = '" & Replace(sConvMaritalVal, "'", "''") & "' and xs.external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "' and ct.code_type = 'mar_status' "
        End With

        iResult = mcMisc.Process(mcODBC.DBLoadArray(uTrans, asData, iCols, lRows, Nothing))

        ' Column 1 holds the internal code and column 2 holds its description. They are copied
        ' only when exactly one row matched.
        If lRows = 1 Then 'converted value exists so use it
            sMaritalID = asData(1, 1)
            sMarital = asData(2, 1)
        End If

CleanUp:
        asData = Nothing
        Exit Sub

ErrorHandler:
        uTrans = Nothing
        GoTo CleanUp

    End Sub
#End Region

End Class
