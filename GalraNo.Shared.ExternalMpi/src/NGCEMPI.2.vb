' Extends NGCEMPI with trimmed demographic properties and with the setup that ties a person to
' external MPI systems. GetExternalSystemID reads the discovery service URL from sys_info and
' picks the preferred external system at practice or enterprise level, depending on a practice
' preference. GetExternalMPISettings reads the interface settings for the current enterprise and
' practice, and fills the shared asEMPISQLData and lEMPIRows with every MPI-enabled system.
' ProcessOtherEnabledMPIs walks that shared array, so GetExternalMPISettings must run first; for
' each entry it either refreshes an existing MPI link or writes a person_external_xref row through
' CreatePatientLink. GetDiscoveryEMPIURL asks the discovery service for the EMPI endpoint, using
' msDiscoveryServiceUrl set earlier and an identifier from CreateAppIdentifier.
Imports GalraNo.Hie.Gateway.Contracts
Imports GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts
Imports GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts
Imports GalraNo.Hie.Gateway.Proxy
Imports GalraNo.Core.Cryptography
Imports GalraNo.Epm.Components.App

Partial Public Class NGCEMPI

    ''' <summary>
    ''' Each setter here passes its value through Trim before storing it. VB's Trim turns Nothing
    ''' into an empty string, so these fields hold trimmed text and never Nothing once set.
    ''' </summary>
    Public Property Race() As String
        Get
            Return msRace
        End Get
        Set(ByVal value As String)
            msRace = Trim(value)
        End Set
    End Property

    Public Property Ethnicity() As String
        Get
            Return msEthnicity
        End Get
        Set(ByVal value As String)
            msEthnicity = Trim(value)
        End Set
    End Property

    Public Property RaceCode() As String
        Get
            Return msRaceCode
        End Get
        Set(ByVal value As String)
            msRaceCode = Trim(value)
        End Set
    End Property

    Public Property EthnicityCode() As String
        Get
            Return msEthnicityCode
        End Get
        Set(ByVal value As String)
            msEthnicityCode = Trim(value)
        End Set
    End Property

    Public Property LanguageCode() As String
        Get
            Return msLanguageCode
        End Get
        Set(ByVal value As String)
            msLanguageCode = Trim(value)
        End Set
    End Property

    Public Property Language() As String
        Get
            Return msLanguage
        End Get
        Set(ByVal value As String)
            msLanguage = Trim(value)
        End Set
    End Property

    Public Property ChurchCode() As String
        Get
            Return msChurchCode
        End Get
        Set(ByVal value As String)
            msChurchCode = Trim(value)
        End Set
    End Property

    Public Property Church() As String
        Get
            Return msChurch
        End Get
        Set(ByVal value As String)
            msChurch = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the discovery service URL from the sys_info table. GetExternalSystemID stores the
    ''' result in msDiscoveryServiceUrl, which GetDiscoveryEMPIURL later parses as a Uri.
    ''' </summary>
    Public Function GetHIEGatewayURL() As String
        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim asSQLData As String(,) = Nothing
        With mcTrans
            .Init()
            .Trans = " SELECT "
            .Table = " sys_info "
            .Columns = " hie_gateway_discovery_svc_url "
        End With
        Dim sHIEGatewayURL As String = ""
        Dim ilResult As Integer
        ' Only success (True, as the other loads here test it) reads the URL, the first column of the
        ' first row. Any other result gives an empty URL.
        ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, 0))
        If ilResult = True Then
            ' The arrays from DBLoadArray are read as (column, row), both 1-based, so (1, 1) is
            ' the first selected column of the first row.
            sHIEGatewayURL = asSQLData(1, 1).ToString()
        Else
            sHIEGatewayURL = ""
        End If

        Return sHIEGatewayURL

    End Function

    ''' <summary>
    ''' Finds the external system this practice or enterprise marks as MPI-preferred and sets
    ''' msExternalSystemID, msInterfaceType, msTrustedLinkInd and msUseQRFInd from it. If the ID or
    ''' the gateway URL is missing, it clears mbExtMPI, unless the system name equals ngSiemensEAD.
    ''' Any runtime error goes to ErrorHandler, which reports it and then cleans up.
    ''' </summary>
    Public Sub GetExternalSystemID()
        On Error GoTo ErrorHandler
        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim asSQLData As String(,) = Nothing
        If mbExtMPI Then
            msDiscoveryServiceUrl = GetHIEGatewayURL()
            ' The practice preference chooses the source table: external_system_pract, keyed by
            ' practice, or external_system_ent, keyed by enterprise. Both branches select the same
            ' four columns, so the column reads below work for either.
            If mcODBC.GetPracticePref(PreferenceKeyID.ePref_UseExtSysPract) Then
                With mcTrans
                    .Init()
                    .Trans = " SELECT "
                    .Table = " external_system_pract P WITH(NOLOCK), external_system S WITH(NOLOCK) "
                    .Columns = " S.external_system_id, S.external_system_name, S.EMPI_trusted_connection,  " &
                        "S.patient_only_synch_ind  "
                    .Where = " WHERE P.external_system_id = S.external_system_id AND P.practice_id= '" &
                        Replace(mcMisc.PracticeID, "'", "''") & "' AND P.mpi_preferred_ind = 'Y' "
                End With
                If mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, 0)) = True Then
                    ' An upper bound of 0 on the row dimension means the query returned no rows.
                    ' mbValidExternalSetup then stays False and msExtSysId keeps its old value.
                    If asSQLData.GetUpperBound(1) = 0 Then
                        mbValidExternalSetup = False
                    Else
                        msExtSysId = asSQLData(1, 1)
                        mbValidExternalSetup = True
                    End If
                End If
            Else
                With mcTrans
                    .Init()
                    .Trans = " SELECT "
                    .Table = " external_system_ent E WITH(NOLOCK), external_system S WITH(NOLOCK) "
                    .Columns = " S.external_system_id, S.external_system_name, S.EMPI_trusted_connection, " &
                        "S.patient_only_synch_ind "
                    .Where = " WHERE E.external_system_id = S.external_system_id AND E.enterprise_id = '" &
                        Replace(mcMisc.EnterpriseID, "'", "''") & "' AND E.mpi_preferred_ind  = 'Y' "
                End With
                If mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, 0)) = True Then
                    If asSQLData.GetUpperBound(1) = 0 Then
                        mbValidExternalSetup = False
                    Else
                        msExtSysId = asSQLData(1, 1)
                        mbValidExternalSetup = True
                    End If
                End If
            End If
            Dim ilReturnCols As Integer
            ' Runs again whichever query the branch above left in mcTrans. The fourth argument
            ' returns the row count that the later checks use.
            If mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, ilReturnCols)) = True Then

                ' Comparing a String with Nothing in VB is also true for "", so an empty ID or URL
                ' takes this branch too. A system named ngSiemensEAD never takes it, so mbExtMPI
                ' stays set for that system even without a URL. When the URL is empty, the
                ' interface type and QRF flag are still filled in.
                If (msExtSysId = Nothing Or msDiscoveryServiceUrl = Nothing) And (Not asSQLData(2, 1).ToString() = ngSiemensEAD) Then
                    mbExtMPI = False
                    LogEvent(TypeName(Me), "GetExternalSystemID", "ExternalSystemID or URL invalid.")

                    'for sending PRS(patient registration/update) to qip services we need
                    'simple discovery if gateway is not there
                    If msDiscoveryServiceUrl = "" Or msDiscoveryServiceUrl = Nothing Then
                        msInterfaceType = asSQLData(2, 1)
                        If msInterfaceType = ngSiemensEAD Then
                            msUseQRFInd = "N"
                        Else
                            msUseQRFInd = "Y"
                        End If
                    End If

                Else
                    ' Column 4 is patient_only_synch_ind, stored exactly as read.
                    msPatientOnlySynchInd = asSQLData(4, 1) 'y or n. patients synch needed or not
                    LogEvent(TypeName(Me), "GetExternalSystemID", "SQL: " & mcTrans.Sql)
                    LogEvent(TypeName(Me), "GetExternalSystemID", "ExternalSystemID Found: " & msExternalSystemID)
                    msExternalSystemID = asSQLData(1, 1)
                    msInterfaceType = asSQLData(2, 1)
                    ' The trusted-link code keeps only "Y", "P" or "M", compared without regard to
                    ' case. Any other value maps to "N"; for example, "x" becomes "N".
                    If UCase(asSQLData(3, 1)) = "Y" Then
                        msTrustedLinkInd = "Y"
                    ElseIf UCase(asSQLData(3, 1)) = "P" Then
                        msTrustedLinkInd = "P"
                    ElseIf UCase(asSQLData(3, 1)) = "M" Then        'SCR 55968 REV
                        msTrustedLinkInd = "M"
                    ElseIf Not UCase(asSQLData(3, 1)) = "Y" Then
                        msTrustedLinkInd = "N"
                    End If

                    ' QRF use is turned off only for the ngSiemensEAD interface; every other name
                    ' gets "Y".
                    If msInterfaceType = ngSiemensEAD Then
                        msUseQRFInd = "N"
                    Else
                        msUseQRFInd = "Y"
                    End If
                End If
            Else
                LogEvent(TypeName(Me), "GetExternalSystemID", "ExternalSystemID not found.")
            End If
        End If

' The normal path and ErrorHandler both end here, so the array and the transaction object are
' released either way.
Exits:
        Erase asSQLData
        mcTrans = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalSystemID")
        GoTo Exits
    End Sub

    ''' <summary>
    ''' Links the current person to each extra MPI-enabled system held in asEMPISQLData. It needs
    ''' GetExternalMPISettings to have filled that array and lEMPIRows; with lEMPIRows at 0 it does
    ''' nothing.
    ''' </summary>
    Public Sub ProcessOtherEnabledMPIs(Optional ByVal strPersonID As String = "")

        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim i As Integer = 0
        Dim strDOB As String
        Dim strEpmMiniPatRecId As String = ""
        strDOB = ""
        Dim strExternalPersonId As String = ""
        Dim asSQLData As String(,) = Nothing

        If lEMPIRows > 0 Then
            ' The loop bound comes from UBound, which measures the first dimension of
            ' asEMPISQLData. Entry (i, 1) is read on each pass.
            For i = 1 To UBound(asEMPISQLData)
                ' Only values made entirely of digits and spaces are processed. For example, "12
                ' 4" passes, while "AB1" or an empty string is skipped.
                If System.Text.RegularExpressions.Regex.IsMatch(asEMPISQLData(i, 1), "^[0-9 ]+$") Then
                    strEpmMiniPatRecId = asEMPISQLData(i, 1)
                    ' If GetExternalID yields a non-empty value, the person's MPI record is
                    ' refreshed through RefreshPersonMpi. The GoTo then skips the link creation
                    ' for this entry, acting as a continue.
                    strExternalPersonId = GetExternalID(strEpmMiniPatRecId)
                    Select Case strExternalPersonId
                        Case "", Nothing ' Do Nothing
                        Case Else
                            RefreshPersonMpi(strExternalPersonId, msPersonNbr, strEpmMiniPatRecId)
                            GoTo MPI_MATCHING_LOOP
                    End Select
                    ' NGMiniAdd's return value is what goes into the external_id column of the
                    ' link, through the sEnrolleeID parameter.
                    strDOB = NGMiniAdd(msFirstName, msLastName, msGender, msMiddleName, strEpmMiniPatRecId)
                    ' When the caller passed a person ID, the three-argument CreatePatientLink
                    ' links it to this entry's system. Otherwise the two-argument overload links
                    ' mcPerson.PersonID to msExternalSystemID.
                    Select Case strPersonID
                        Case "", Nothing 'no person record loaded
                        Case Else
                            CreatePatientLink(strPersonID, strDOB, strEpmMiniPatRecId)
                            GoTo MPI_MATCHING_LOOP
                    End Select
                    CreatePatientLink(mcPerson.PersonID, strDOB)
MPI_MATCHING_LOOP:
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Loads the interface settings for the current enterprise and practice, then loads every
    ''' MPI-enabled external system into the shared asEMPISQLData, iEMPICols and lEMPIRows.
    ''' ProcessOtherEnabledMPIs reads those shared values.
    ''' </summary>
    Public Sub GetExternalMPISettings()

        On Error GoTo ErrorHandler

        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim asSQLData As String(,) = Nothing

        If mbExtMPI Then

            With mcTrans
                .Init()
                .Trans = "SELECT"
                ' Column order here fixes the indexes read below: 3 is external_system_name, 4
                ' issuing_org, 5 log_enabled_ind, 6 epm_gen_mrn_ind, 7 patient_synch_ind, 8 to 10
                ' the mpi_ fields.
                .Table = "intrf_practice ip inner join external_system es on es.external_system_id = ip.external_system_id"
                .Columns = "enterprise_id, practice_id, external_system_name, issuing_org, log_enabled_ind, epm_gen_mrn_ind, patient_synch_ind  "
                .Columns = .Columns & ", mpi_ext_sys_issuing_org, mpi_sending_facility, mpi_last_write_check   "

                .Where = "WHERE enterprise_id = '" & Replace(mcMisc.EnterpriseID, "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
            End With

            Dim ilResult As Integer
            Dim ilReturnCols As Integer
            ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, ilReturnCols))

            ' Records which practice these settings were loaded for, even when the query finds no
            ' rows.
            msCurrentPracticeID = mcMisc.PracticeID

            ' With exactly one row, that row supplies the settings. With several rows, only the
            ' first one whose trimmed system name equals ngSiemensEAD supplies them. If none
            ' match, or there are no rows, the previous values stay.
            If ilReturnCols = 1 Then

                msExtFindButtonText = ngExtMPIFindButtonText
                msIssOrg = asSQLData(4, 1)
                mbLogEnabled = IIf(UCase(asSQLData(5, 1)) = "Y", True, False)
                msGVIDRange = "01"
                msEPMGenMRN = UCase(asSQLData(6, 1))
                msPatSynchInd = UCase(asSQLData(7, 1))
                msExtSysIssOrg = asSQLData(8, 1)
                msSendingFacility = asSQLData(9, 1)
                ' An empty or Nothing last-write-check becomes 0. Any other value goes through
                ' CInt, and a non-numeric value raises an error that goes to ErrorHandler.
                If asSQLData(10, 1) = Nothing Then
                    mlLastWriteCheck = 0
                Else
                    mlLastWriteCheck = CInt(asSQLData(10, 1))
                End If
                LogEvent(TypeName(Me), "GetExternalMPISettings", "SQL: " & mcTrans.Sql)
                LogEvent(TypeName(Me), "GetExternalMPISettings", "External MPI Mode Enabled")

            ElseIf ilReturnCols > 0 Then
                For ilCol = 1 To ilReturnCols
                    If Trim(asSQLData(3, ilCol)) = ngSiemensEAD Then

                        msExtFindButtonText = ngExtMPIFindButtonText
                        msIssOrg = asSQLData(4, ilCol)
                        mbLogEnabled = IIf(UCase(asSQLData(5, ilCol)) = "Y", True, False)
                        msGVIDRange = "01"
                        msEPMGenMRN = UCase(asSQLData(6, ilCol))
                        msPatSynchInd = UCase(asSQLData(7, ilCol))
                        msExtSysIssOrg = asSQLData(8, ilCol)
                        msSendingFacility = asSQLData(9, ilCol)
                        If asSQLData(10, ilCol) = Nothing Then
                            mlLastWriteCheck = 0
                        Else
                            mlLastWriteCheck = CInt(asSQLData(10, ilCol))
                        End If

                        LogEvent(TypeName(Me), "GetExternalMPISettings", "SQL: " & mcTrans.Sql)
                        LogEvent(TypeName(Me), "GetExternalMPISettings", "External MPI Mode Enabled")
                        Exit For
                    End If
                Next ilCol
            End If
            ' These queries match mpi_ind = 'Y' instead of the preferred flag, so they can return
            ' several systems. They fill the class-level EMPI array rather than the local one, and
            ' the choice of table follows the same practice preference as GetExternalSystemID.
            Dim sPracOrEnterprisePref As String
            If mcODBC.GetPracticePref(PreferenceKeyID.ePref_UseExtSysPract) Then
                sPracOrEnterprisePref = mcODBC.GetPracticePref(PreferenceKeyID.ePref_ExternalSystemOtherMPI)
                With mcTrans
                    .Init()
                    .Trans = " SELECT "
                    .Table = " external_system_pract P WITH(NOLOCK), external_system S WITH(NOLOCK) "
                    .Columns = " S.external_system_id, S.external_system_name, S.EMPI_trusted_connection  "
                    .Where = " WHERE P.external_system_id = S.external_system_id AND P.practice_id= '" &
                        Replace(mcMisc.PracticeID, "'", "''") & "' AND P.mpi_ind = 'Y' "
                End With
                ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asEMPISQLData, iEMPICols, lEMPIRows))
            Else
                sPracOrEnterprisePref = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Enterprise_ExtSysID)
                With mcTrans
                    .Init()
                    .Trans = " SELECT "
                    .Table = " external_system_ent E WITH(NOLOCK), external_system S WITH(NOLOCK) "
                    .Columns = " S.external_system_id, S.external_system_name, S.EMPI_trusted_connection  "
                    .Where = " WHERE E.external_system_id = S.external_system_id AND E.enterprise_id = '" &
                        Replace(mcMisc.EnterpriseID, "'", "''") & "' AND E.mpi_ind  = 'Y' "
                End With
                ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asEMPISQLData, iEMPICols, lEMPIRows))
            End If

            ' This reads the settings row from the first query, since the second query wrote only
            ' to asEMPISQLData. Column 2 of that row decides whether external MPI mode is switched
            ' off.
            If ilReturnCols = 1 Then
                mbValidExternalSetup = True
                If asSQLData(2, 1) = ngSiemensEAD Then
                    mbExtMPI = False
                    LogEvent(TypeName(Me), "GetExternalMPISettings", "External MPI Mode Disabled - No entry for practice in external_mpi_settings.")
                End If
            End If

        End If

Exits:
        Erase asSQLData
        mcTrans = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetExternalMPISettings")
        GoTo Exits

    End Sub

    ''' <summary>
    ''' Asks the discovery service for all registered services and returns the URL listed under
    ''' GalraNoServiceEnum.EMPI, or "" if that key is absent. There is no error handler here, so a
    ''' malformed or empty msDiscoveryServiceUrl, which makes New Uri throw, or a failed service
    ''' call reaches the caller as an exception.
    ''' </summary>
    Public Function GetDiscoveryEMPIURL() As String

        Dim svcInfoReq As GetAllServiceInfosRequest
        Dim svcInfoRep As MessageResponse(Of ServiceStatus, Dictionary(Of GalraNoServiceEnum, ServiceInfoDto))
        ' CreateAppIdentifier is called once for the factory and again for the request. Each call
        ' encrypts the current time, so the two values can differ.
        Dim discoveryServiceFactory = New HieGatewayServiceFactory(New Uri(msDiscoveryServiceUrl), CreateAppIdentifier())
        discoveryServiceFactory.Initialize(New Uri(msDiscoveryServiceUrl))
        Dim discoveryServiceClient = discoveryServiceFactory.CreateDiscoveryServiceClient(New Uri(msDiscoveryServiceUrl))

        svcInfoReq = New GetAllServiceInfosRequest()
        svcInfoReq.UserContext = New UserContextDto()
        svcInfoReq.UserContext.AppIdentifier = CreateAppIdentifier()
        svcInfoRep = discoveryServiceClient.GetAllServiceInfos(svcInfoReq)

        Dim dicEMPIUrl As String = ""
        For Each kvp In svcInfoRep.[Value]
            If kvp.Key = GalraNoServiceEnum.EMPI Then
                dicEMPIUrl = kvp.Value.[Url].ToString()
                Exit For
            End If
        Next
        GetDiscoveryEMPIURL = dicEMPIUrl

    End Function

    ''' <summary>
    ''' Create an encrypted app identifier
    ''' </summary>
    ''' <returns>Encrypted identifier</returns>
    Public Function CreateAppIdentifier() As String
        ' Create data to encrypt
        Dim now = DateTime.Now()
        ' The plaintext is the current UTC time, formatted with the current culture's default date
        ' format.
        Dim data As String = now.ToUniversalTime.ToString()
        Dim key As String = "<APP_IDENTIFIER_KEY>"

        ' Encrypt the identifier
        CreateAppIdentifier = NGRijndael.Encrypt(data, key)

    End Function

    ''' <summary>
    ''' Links sPersonID to msExternalSystemID in person_external_xref, inserting a row with
    ''' sEnrolleeID as external_id. If the pair already exists, it hands off to UpdatePatientLink
    ''' instead. Nothing is written when either ID is empty, so msExternalSystemID must first be set
    ''' by GetExternalSystemID.
    ''' </summary>
    Public Sub CreatePatientLink(ByVal sPersonID As String, ByVal sEnrolleeID As String)
        On Error GoTo ErrorHandler

        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim asSQLData As String(,) = Nothing
        Dim alVars() As Object = Nothing
        Dim ilReturnCols As Integer

        If String.IsNullOrEmpty(sPersonID) Then GoTo Exits
        If String.IsNullOrEmpty(msExternalSystemID) Then GoTo Exits

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "person_id, external_id, external_system_id"
            .Where = " WHERE person_id = '" & Replace(sPersonID, "'", "''") & "' AND external_system_id = '" & Replace(msExternalSystemID, "'", "''") & "'"
            .Table = "person_external_xref"
        End With
        Dim ilResult As Integer
        ' The fourth argument returns the number of rows found. Zero means no cross-reference
        ' exists yet for this person and system.
        ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, ilReturnCols))
        If ilReturnCols = 0 Then
            With mcTrans
                .Init()
                .Trans = "INSERT INTO"
                .Table = "person_external_xref"
                .VarColumns = "person_id, external_id, external_system_id"
                .Signature = Epm.Components.Odbc.SignatureFormat.mmSigFull
                .Vars(1) = sPersonID
                .Vars(2) = sEnrolleeID
                .Vars(3) = msExternalSystemID
            End With
            ilResult = mcMisc.Process(mcODBC.DBTransSingle(alVars, mcTrans))
        Else
            UpdatePatientLink(sPersonID, sEnrolleeID)
        End If
        ' This is logged on both the insert and the update path, but not when an empty ID causes
        ' an early exit.
        LogEvent(TypeName(Me), "CreatePatientLink", "Update person set other_id_number to " & sEnrolleeID & " where person_id is " & sPersonID)
Exits:
        Erase alVars
        mcTrans = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreatePatientLink")
        GoTo Exits
    End Sub

    ''' <summary>
    ''' Same as the two-argument overload, except that the link uses strAdditionalExternalSystemID
    ''' instead of msExternalSystemID. Both the person ID and that system ID must be non-empty.
    ''' </summary>
    Public Sub CreatePatientLink(ByVal sPersonID As String, ByVal sEnrolleeID As String, ByVal strAdditionalExternalSystemID As String)
        On Error GoTo ErrorHandler

        Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
        Dim asSQLData As String(,) = Nothing
        Dim alVars() As Object = Nothing
        Dim ilReturnCols As Integer

        If String.IsNullOrEmpty(sPersonID) Then GoTo Exits
        If String.IsNullOrEmpty(strAdditionalExternalSystemID) Then GoTo Exits

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "person_id, external_id, external_system_id"
            .Where = " WHERE person_id = '" & Replace(sPersonID, "'", "''") & "' AND external_system_id = '" & Replace(strAdditionalExternalSystemID, "'", "''") & "'"
            .Table = "person_external_xref"
        End With

        Dim ilResult As Integer
        ilResult = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asSQLData, 0, ilReturnCols))

        If ilReturnCols = 0 Then
            With mcTrans
                .Init()
                .Trans = "INSERT INTO"
                .Table = "person_external_xref"
                .VarColumns = "person_id, external_id, external_system_id"
                .Signature = Epm.Components.Odbc.SignatureFormat.mmSigFull
                .Vars(1) = sPersonID
                .Vars(2) = sEnrolleeID
                .Vars(3) = strAdditionalExternalSystemID
            End With
            ilResult = mcMisc.Process(mcODBC.DBTransSingle(alVars, mcTrans))
        Else
            ' Only the person and enrollee IDs are passed on here, not
            ' strAdditionalExternalSystemID.
            UpdatePatientLink(sPersonID, sEnrolleeID)
        End If
        LogEvent(TypeName(Me), "CreatePatientLink", "Update person set other_id_number to " & sEnrolleeID & " where person_id is " & sPersonID)
Exits:
        Erase alVars
        mcTrans = Nothing
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreatePatientLink")
        GoTo Exits
    End Sub

End Class
