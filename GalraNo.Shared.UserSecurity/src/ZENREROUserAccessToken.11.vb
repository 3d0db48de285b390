' Manages the GSM side of a user session: choosing the enterprise and practice the session runs
' under, and setting up the parent GSM session and user mappings needed to build a child URL.
' GetPracticeList stores its choice in msGSMEnterpriseID and msGSMPracticeID. It checks, in order,
' the session's encounter, the patient's chart, the caller's enterprise/practice pair and the
' user's security groups, and opens a picker form when several pairs remain. CreateGSMChildURL
' runs a fixed chain of steps, stopping at the first that fails and recording which one in
' GSMErrorMsg. InitializeGSMParentSession opens or reuses the parent session, and
' RegisterUserMappings then links the user's IDs in other external systems to it.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Epm.Components.UserAuthentication
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Mobile.PLSR.ClientProxy
Imports GalraNo.Core
Imports GalraNo.Data
Imports System.Text

Partial Public Class ZENREROUserAccessToken


#Region " Private member variables "

    'Added for external system access
    ''' <summary>
    ''' GetPracticeList fills these two fields, which hold the enterprise and practice the session
    ''' will use.
    ''' </summary>
    Private msGSMPracticeID As String
    ''' <summary>
    ''' Each field holds a plain ID with no quotes; a path that finds no single match leaves both
    ''' fields at their previous values.
    ''' </summary>
    Private msGSMEnterpriseID As String
    ' End GSM additions


#End Region

#Region " GSM Code "

    ''' <summary>
    ''' Returns True once a pair is settled or the user picks one, and False if the user lacks
    ''' access to the patient's practice or cancels the picker. Each lookup runs only when the ones
    ''' before it found nothing usable, so the order of the blocks below is the order of precedence.
    ''' </summary>
    Public Function GetPracticeList(Optional ByVal sEnterpriseIDIn As String = Nothing, Optional ByVal sPracticeIDIn As String = Nothing, Optional ByVal iUserID As Integer = 0) As Boolean

        Dim sb As New StringBuilder
        Dim smpList As New List(Of SmartParam)
        Dim dErr As Date
        Dim iPatientCount As Integer
        Dim sEnterprises As String
        Dim sPractices As String
        Dim sKeys As String
        Dim sLoginPractice As String
        Dim dbUserSecurity As DatabaseClient

        sEnterprises = String.Empty
        sPractices = String.Empty
        sKeys = String.Empty
        sLoginPractice = String.Empty
        dbUserSecurity = Nothing
        WriteToLoginLogFile("Entering ZENREROUserAccessToken.GetPracticeList iUserID=" & iUserID)


        Try


            ' Disposed in the Finally block, so every return path below, including early returns
            ' from inside readers, releases it.
            dbUserSecurity = UserSecurityDBClient.GetDatabaseClient
            ' Nothing becomes empty so the later .Length and IsNullOrEmpty checks work without
            ' null handling.
            If sEnterpriseIDIn = Nothing Then
                sEnterpriseIDIn = String.Empty
            End If

            If sPracticeIDIn = Nothing Then
                sPracticeIDIn = String.Empty
            End If

            If iUserID = Nothing Then
                iUserID = 0
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' If there is an encounter ID already tied to this user session, always use the corresponding
            ' enterprise ID and practice ID from that encounter to set up the session information.
            ' We'll never pop up the practice list in this case
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If msNGEncounterID.Length = 36 Then
                ' Thirty-six characters is the hyphenated GUID text form (8-4-4-4-12), which New
                ' Guid parses. If no encounter row is found, the method falls through to the
                ' person checks.
                smpList.Add(New SmartParam("@enc_id", New Guid(msNGEncounterID), ParameterDirection.Input))
                sb.Append("SELECT enterprise_id, practice_id ")
                sb.Append("FROM patient_encounter ")
                sb.Append("WHERE enc_id = @enc_id ")
                Using rdr As New SmartDataReader(sb.ToString(), dbUserSecurity, smpList.ToArray)
                    If rdr.Read() Then
                        msGSMEnterpriseID = rdr("enterprise_id").GetString
                        msGSMPracticeID = rdr("practice_id").GetString
                        Return True
                    End If
                End Using
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' If a person ID was passed in from the inbound GSM token, first determine if the user has
            ' access rights to the practice where this patient's chart exists
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If msNGPersonID <> Nothing Then
                ' A passed enterprise/practice pair is checked directly against the patient;
                ' without a full pair, every practice holding the patient's chart is gathered
                ' instead.
                If msNGPersonID.Length = 36 Then
                    If sEnterpriseIDIn.Length = 36 AndAlso sPracticeIDIn.Length = 36 Then
                        Dim b_haspatient As Integer = 0
                        smpList.Clear()
                        smpList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                        smpList.Add(New SmartParam("@practice_id", sPracticeIDIn, ParameterDirection.Input))
                        smpList.Add(New SmartParam("@enterprise_id", sEnterpriseIDIn, ParameterDirection.Input))
                        sb = sb.Clear()
                        sb.Append("SELECT count(*) count ")
                        sb.Append("FROM patient ")
                        sb.Append("WHERE person_id = @person_id and practice_id = @practice_id and enterprise_id = @enterprise_id  ")
                        ' A count above zero means the patient has a chart in the passed practice.
                        ' The method then returns True without setting the GSM fields, so they
                        ' keep whatever they held before.
                        b_haspatient = dbUserSecurity.ExecuteSmartValue(sb.ToString, smpList.ToArray).GetInt32Safe
                        If b_haspatient > 0 Then
                            Return True
                        End If
                    Else
                        ' Builds quoted, comma-separated lists; two chart rows E1/P1 and E1/P2
                        ' give sEnterprises "'E1','E1'" and sPractices "'P1','P2'".
                        Dim iTotalPractices As Integer = 0
                        sEnterprises = String.Empty
                        sPractices = String.Empty
                        smpList.Clear()
                        smpList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                        sb = sb.Clear()
                        sb.Append("SELECT enterprise_id, practice_id ")
                        sb.Append("FROM patient ")
                        sb.Append("WHERE person_id = @person_id ")
                        Using rdr1 As New SmartDataReader(sb.ToString(), dbUserSecurity, smpList.ToArray)
                            While rdr1.Read()                ' Load the recordset
                                iTotalPractices += 1
                                If Not String.IsNullOrEmpty(sEnterprises) Then
                                    sEnterprises += ","
                                End If
                                sEnterprises += "'" & rdr1("enterprise_id").GetString & "'"
                                If Not String.IsNullOrEmpty(sPractices) Then
                                    sPractices += ","
                                End If
                                sPractices += "'" & rdr1("practice_id").GetString & "'"
                            End While
                        End Using

                        ' Only a single chart row fixes the practice; zero or several rows fall
                        ' through to the general security-group lookup below.
                        If iTotalPractices = 1 Then
                            msGSMEnterpriseID = sEnterprises.Replace("'", "")
                            msGSMPracticeID = sPractices.Replace("'", "")

                            smpList.Clear()
                            ' This access check uses msGSMNGUserID rather than the iUserID
                            ' argument.
                            smpList.Add(New SmartParam("@user_id", CObj(msGSMNGUserID), ParameterDirection.Input))
                            smpList.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
                            smpList.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
                            sb = sb.Clear()
                            sb.Append("SELECT sg.enterprise_id, sg.practice_id ")
                            sb.Append("FROM security_groups sg join user_group_xref ugx on sg.group_id = ugx.group_id ")
                            sb.Append("where ugx.user_id = @user_id and sg.enterprise_id  = @enterprise_id and sg.practice_id = @practice_id")
                            ' The query returns the first column of the first row, so a DBNull
                            ' result is taken to mean the user has no security group in that
                            ' practice. The fields stay set to the patient's practice even on this
                            ' False return.
                            If dbUserSecurity.ExecuteSmartValue(sb.ToString, smpList.ToArray).IsDBNull Then
                                msErrorMsg = "." & vbCrLf & "User is not authorized in the practice where the patient's chart exists.  Please grant user access to proper practice(s)."
                                Return False
                            Else
                                Return True
                            End If
                        End If
                    End If

                End If
            End If


            ' The lists are cleared here, so anything gathered by the person checks above is not
            ' carried into the lookup below.
            Dim iCounter As Integer = 0
            sEnterprises = String.Empty
            sPractices = String.Empty
            smpList.Clear()
            sb = sb.Clear()
            If Not String.IsNullOrEmpty(sEnterprises) AndAlso Not String.IsNullOrEmpty(sPractices) Then
                smpList.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
                smpList.Add(New SmartParam("@enterprise_id_list", sEnterprises, ParameterDirection.Input))
                smpList.Add(New SmartParam("@practice_id_list", sPractices, ParameterDirection.Input))
                sb.Append("SELECT sg.enterprise_id, sg.practice_id ")
                sb.Append("FROM security_groups sg ")
                sb.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sb.Append("WHERE ugx.user_id = @user_id ")
                sb.Append("AND sg.enterprise_id IN (@enterprise_id_list) ")
                sb.Append("AND sg.practice_id IN (@practice_id_list)")
            ElseIf Not String.IsNullOrEmpty(sPracticeIDIn) _
                AndAlso Not String.IsNullOrEmpty(sEnterpriseIDIn) Then
                ' With a full enterprise/practice pair the query returns a single count row, which
                ' the read loop reads through the "count" column.
                smpList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                smpList.Add(New SmartParam("@practice_id", CObj(sPracticeIDIn), ParameterDirection.Input))
                smpList.Add(New SmartParam("@enterprise_id", CObj(sEnterpriseIDIn), ParameterDirection.Input))

                sb.Append("SELECT count(*) count ")
                sb.Append("FROM security_groups sg ")
                sb.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sb.Append("WHERE ugx.user_id = @user_id and sg.practice_id = @practice_id and sg.enterprise_id = @enterprise_id ")
            ElseIf iUserID <> 0 Then
                ' Distinct collapses several groups in the same practice into one row, so iCounter
                ' counts distinct pairs for this user.
                smpList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                sb.Append("SELECT distinct sg.enterprise_id, sg.practice_id ")
                sb.Append("FROM security_groups sg ")
                sb.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sb.Append("WHERE ugx.user_id = @user_id ")
            Else
                ' Without distinct, a user in two groups of the same practice yields two identical
                ' rows; iCounter then reaches 2 and the picker is shown.
                smpList.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
                sb.Append("SELECT sg.enterprise_id, sg.practice_id ")
                sb.Append("FROM security_groups sg ")
                sb.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sb.Append("WHERE ugx.user_id = @user_id ")
            End If

            Using rdr As New SmartDataReader(sb.ToString(), dbUserSecurity, smpList.ToArray)
                While rdr.Read()                ' Load the recordset
                    ' This condition matches the count-query branch, so the row read here has a
                    ' "count" column; in the other branches each row is one enterprise/practice
                    ' pair.
                    If Not String.IsNullOrEmpty(sPracticeIDIn) AndAlso Not String.IsNullOrEmpty(sEnterpriseIDIn) Then
                        iPatientCount = rdr("count").GetInt32Safe
                        If iPatientCount > 0 Then
                            msGSMEnterpriseID = sEnterpriseIDIn
                            msGSMPracticeID = sPracticeIDIn
                            Return True
                        Else
                            ' A zero count means no access to the requested pair, so every pair
                            ' the user can reach is gathered instead. The outer loop then ends
                            ' because the count query returned only one row.
                            smpList.Clear()
                            smpList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                            sb = sb.Clear()
                            sb.Append("SELECT sg.enterprise_id, sg.practice_id ")
                            sb.Append("FROM security_groups sg ")
                            sb.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                            sb.Append("WHERE ugx.user_id = @user_id ")
                            Using rdr1 As New SmartDataReader(sb.ToString(), dbUserSecurity, smpList.ToArray)
                                While rdr1.Read()                ' Load the recordset
                                    iCounter += 1
                                    If Not String.IsNullOrEmpty(sEnterprises) Then
                                        sEnterprises += ","
                                    End If
                                    sEnterprises += "'" & rdr1("enterprise_id").GetString & "'"
                                    If Not String.IsNullOrEmpty(sPractices) Then
                                        sPractices += ","
                                    End If
                                    sPractices += "'" & rdr1("practice_id").GetString & "'"
                                End While
                            End Using
                        End If
                    Else
                        iCounter += 1
                        If Not String.IsNullOrEmpty(sEnterprises) Then
                            sEnterprises += ","
                        End If
                        sEnterprises += "'" & rdr("enterprise_id").GetString & "'"
                        If Not String.IsNullOrEmpty(sPractices) Then
                            sPractices += ","
                        End If
                        sPractices += "'" & rdr("practice_id").GetString & "'"
                    End If

                End While
            End Using

            ' One pair: quotes are stripped, so "'E1'" becomes E1. Zero pairs skip both branches
            ' and return True with the fields unchanged.
            If iCounter = 1 Then
                msGSMEnterpriseID = Replace(sEnterprises, "'", "")
                msGSMPracticeID = Replace(sPractices, "'", "")
                Return True
            Else
                If iCounter > 1 Then
                    ' The quoted lists are handed to the form as built; the user picks one pair
                    ' from them.
                    Dim frmEP As New frmEnterprisePractice()
                    With frmEP
                        .UserAccessToken = Me
                        .Enterprises = sEnterprises
                        .Practices = sPractices
                        .Go()
                        If Not .Status Then
                            mbEntPractCancelled = True
                            frmEP = Nothing
                            ' Exit Function in a Boolean function returns False, and
                            ' mbEntPractCancelled lets callers tell a cancel apart from an access
                            ' failure.
                            Exit Function
                        End If
                    End With
                    If Not frmEP Is Nothing Then
                        frmEP = Nothing
                    End If
                End If

            End If

            Return True

        Finally

            ' Runs on every exit, including the returns inside Using blocks and the Exit Function
            ' after a cancel.
            dbUserSecurity.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Each step runs only if the one before it succeeded. On failure GSMErrorMsg names the step,
    ''' and the method returns False without building a URL.
    ''' </summary>
    Public Function CreateGSMChildURL() As Boolean

        Dim bReturn As Boolean = False
        Dim sIniFile As String

        ' Cleared so a message from an earlier call cannot be mistaken for one from this run.
        msErrorMsg = Nothing

        'Verify the external system exists and is active
        If SetExternalSystem() Then

            sIniFile = GetIniFileName
            If sIniFile <> Nothing Then
                ' The default address acts as a marker for an unset entry. If no INI file is
                ' found, msSessionAddress keeps its earlier value.
                msSessionAddress = NGGetProfileString("GSM", "SessionAddress", "1.1.1.1:28241", sIniFile)
            End If


            ' An empty address or the default marker means no session manager is configured, so no
            ' GSM calls are attempted.
            If msSessionAddress <> Nothing And msSessionAddress <> "1.1.1.1:28241" Then
                If SetGSMExternalUserFromNGUser() Then

                    If InitializeGSMParentSession() Then
                        If BuildUnencryptedParms() Then
                            If GSMCrypto(1) Then  'Encrypt the parms
                                bReturn = True
                                ' bReturn is set before BuildURL, so the result depends only on
                                ' the steps before it.
                                BuildURL()
                            Else
                                GSMErrorMsg = "Error building URL - "
                            End If
                        Else
                            GSMErrorMsg = "Error obtaining parms for URL - "
                        End If

                    Else
                        GSMErrorMsg = "Error initializing the parent session - "
                    End If
                Else
                    GSMErrorMsg = "Error obtaining external user ID - "
                End If

            Else
                GSMErrorMsg = "Error obtaining session address from INI file - "
            End If
        Else
            GSMErrorMsg = "Error obtaining the external system - "
        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' In parent or middle mode this starts the GSM library, opens the session manager and starts a
    ''' session. In child mode it reuses the child handle and ID as the parent's. Both paths then
    ''' register the parent mapping and the other external mappings. Returns True only if every GSM
    ''' call it checks returns 0.
    ''' </summary>
    Private Function InitializeGSMParentSession() As Boolean

        Dim bInitializeGSM As Boolean
        Dim iResult As Long
        Dim sNDS As String
        Dim sDLL As String
        Dim sPath As String
        Dim sIniFile As String
        Dim iPos As Integer
        Dim myRegKey

        sNDS = String.Empty
        sPath = String.Empty
        sDLL = String.Empty
        iResult = 0
        ' Any runtime error jumps to MyEf, which shows a message box and returns False; the normal
        ' paths return before reaching that label.
        On Error GoTo MyEf

        bInitializeGSM = True
        msErrorMsg = Nothing
        'Modification : Change time to seconds for default GSM Timeout
        mlTimeout = mlTimeout * 60

        If miGSMMode = GSM_MODE_PARENT Or miGSMMode = GSM_MODE_MIDDLE Then

            'Set the key back to the client's original value
            sIniFile = GetIniFileName
            If sIniFile <> Nothing Then
                ' The data source name, "NGProd" when the entry is missing, forms part of the
                ' session's application identifier: "NG" & sNDS, for example "NGNGProd".
                sNDS = NGGetProfileString("Data Sources", "Source1", "NGProd", sIniFile)
            End If

            ' Every GSM call returns 0 on success; any other code is stored in GSMErrorMsg and
            ' stops the nested chain.
            iResult = GsmInitialize(0)
            If iResult = 0 Then

                ' Fills mlSessionHandleParent, which the start and mapping calls after it need.
                iResult = GsmOpenSessionManager(msSessionAddress, TCP_CONNECTION, mlSessionHandleParent)

                If iResult = 0 Then

                    'Create the new parent session.  If within an existing parent session, it will refresh 
                    'the lease timer for the GSM usage regulation counts
                    iResult = GsmStartSession(mlSessionHandleParent, _
                                              "NG", _
                                              "NG" & sNDS, _
                                              Nothing, _
                                              Nothing, _
                                              Nothing, _
                                              mlTimeout, _
                                              msGSMNGUserID, _
                                              msGSMIDParent, _
                                              msSessionKey)

                    ' The start call supplies msGSMIDParent and msSessionKey, which the mapping
                    ' calls below rely on.
                    If iResult = 0 Then
                        'OK
                        'We've either changed or not changed the parent session.  Either way,
                        'we now need to map the parent user to additional external users
                        iResult = GsmRegisterUserMapping(mlSessionHandleParent, msGSMIDParent, msExtSystemOtherIDParent, msGSMExternalUserIDParent)

                        ' Runs whatever the first mapping returned; only the first mapping's
                        ' result decides success.
                        Call RegisterUserMappings()

                        If iResult <> 0 Then
                            GSMErrorMsg = iResult
                            bInitializeGSM = False
                        End If

                    Else
                        'Application is not using the passed account on the client machine,
                        'and needs to be prompted for the username/password in order to map the session
                        GSMErrorMsg = iResult
                    End If
                Else
                    GSMErrorMsg = iResult
                End If
            Else
                GSMErrorMsg = iResult
            End If
        Else 'This is a child login
            'Map the parent session to this child session for generation of the parent/child 
            'relationship attributes to be used with the GSM URL
            mlSessionHandleParent = mlSessionHandleChild
            ' Assigning the child handle and ID to the parent fields lets the mapping code below,
            ' and later URL building, treat both modes alike.
            msGSMIDParent = msGSMIDChild

            iResult = GsmRegisterUserMapping(mlSessionHandleParent, msGSMIDParent, msExtSystemOtherIDParent, msGSMExternalUserIDParent)

            RegisterUserMappings()

            If iResult <> 0 Then
                GSMErrorMsg = iResult
                bInitializeGSM = False
            End If

        End If

        ' Checked last so a nonzero code from any branch forces False even where bInitializeGSM
        ' was left True.
        If iResult <> 0 Then
            Return False
        Else
            Return bInitializeGSM
        End If

MyEf:
        ' Errors caught by On Error end here with a message box instead of reaching the caller.
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        Return False


    End Function

    ''' <summary>
    ''' Needs mlSessionHandleParent and msGSMIDParent already set by InitializeGSMParentSession; it
    ''' only adds mappings to that session.
    ''' </summary>
    Private Sub RegisterUserMappings()

        Dim sb As New StringBuilder
        Dim smpList As New List(Of SmartParam)
        Dim iErr As Long
        Dim sExtGsmID As String
        Dim sExtExternalID As String

        sExtGsmID = String.Empty
        sExtExternalID = String.Empty

        Try

            'Map all of the external user ID's from the user's other external systems to the parent GSM user ID
            'This will make it possible to reverse-map the 42 value to the user ID when the session is passed into
            'NG from 42.  No reverse-mapping is required for the 44 value, because the external ID is actually being
            'passed, which is the same as our user ID.  It is not required to completely reverse map to the user ID;
            'only if it is required within NG.
            smpList.Add(New SmartParam("@internal_rec_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            ' The parent's own external system is excluded because its mapping is registered
            ' separately before this runs.
            smpList.Add(New SmartParam("@external_system_id", mlExtSystemIDParent, ParameterDirection.Input))

            ' Each row pairs the user's record ID in one external system with that system's GSM
            ' ID; a user with no such rows registers nothing.
            sb.Append("select ex.external_rec_id, es.external_gsm_id ")
            sb.Append("From external_user_xref ex join external_system es on ex.external_system_id = es.external_system_id ")
            sb.Append("where ex.internal_rec_id = @internal_rec_id and ")
            sb.Append("ex.external_system_id <> @external_system_id")

            ' The nested Using blocks close the reader and the connection even when a mapping call
            ' throws.
            Using cn = UserSecurityDBClient.GetDatabaseClient
                Using rdr As New SmartDataReader(sb.ToString(), cn, smpList.ToArray)
                    While rdr.Read()                ' Load the recordset
                        sExtGsmID = rdr("external_gsm_id").GetString
                        sExtExternalID = rdr("external_rec_id").GetString
                        ' The result code is kept per row but not checked, so one failed mapping
                        ' does not stop the rest.
                        iErr = GsmRegisterUserMapping(mlSessionHandleParent, msGSMIDParent, sExtGsmID, sExtExternalID)
                    End While
                End Using
            End Using

            Exit Sub

        Catch
            ' In release builds the error is shown and swallowed, so the caller continues as if
            ' mapping succeeded; debug builds rethrow it.
            MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)

#If DEBUG Then
            Throw
#End If
            Exit Sub
        Finally

        End Try

    End Sub


#End Region


End Class
