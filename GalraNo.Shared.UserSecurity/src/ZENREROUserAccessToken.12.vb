' Builds the link used to open an external system from a menu item, and manages the child session
' behind it. BuildUnencryptedParms checks the user's group access to the configured link and reads
' its setup row. It then resolves the patient's and encounter's external IDs and composes a
' query-string fragment for the parent system type. BuildURL joins the setup URL, msGSMIDParent,
' msEncryptedHashedURL and those fragments into msChildURL, so BuildUnencryptedParms must run
' first. GSMSetChildWorkflowState registers a workflow value for the child session; a zero value
' ends that session and clears the patient and practice context. The other members choose the
' parent or child session by mode, validate URLs and hold flags.
Imports GalraNo.[Shared].UserSecurity
Imports GalraNo.Data
Imports GalraNo.[Shared].Licensing
Imports GalraNo.Epm.Utilities

Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Security
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Configuration
Imports GalraNo.Epm.Components.Common
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Text.RegularExpressions
Imports GalraNo.[Shared].UserSecurity.ZENREROUserAccessToken
Imports System.Text

Partial Public Class ZENREROUserAccessToken
    
#Region "Property"
#End Region

#Region " GSM Values "

    'Session values - "Parent" refers to Main Application; "Child" refers to menu item (context aware menu items)

    'Child - equivalent to "via application" token

    'Parent - equivalent to "via application" token

    'Security info - applies to both Parent and Child, since launched from parent (main application)

    'ADDED 1/31/13 - set to true when the command line has been evaluated to prevent executing multiple times

#End Region
#Region "Payload and Mode property"

#End Region

#Region "Types"

    ''' <summary>
    ''' Status codes for an object's data; the explicit numbers let them be stored or compared as
    ''' plain Integers.
    ''' </summary>
    Public Enum DATA_AGE As Integer
        DATA_UNCHANGED = 0
        DATA_OBJECT_CHANGED = 1
        DATA_NEW_OBJECT = 2
        DATA_OBJECT_DELETED = 3
        DATA_CONNECTING = 4
        DATA_STORING = 5
        DATA_READING = 6
    End Enum

    ''' <summary>
    ''' Ordered from FLAT (0) to DEEP (3), so numeric comparisons between modes follow that order.
    ''' </summary>
    Public Enum DEPTH_MODES As Integer
        FLAT = 0
        SHALLOW = 1
        NO_ONDEMAND = 2
        DEEP = 3
    End Enum

    ''' <summary>
    ''' Handler signature for notice that a login screen was shown; it follows the sender/EventArgs
    ''' pattern and carries no extra data.
    ''' </summary>
    Public Delegate Sub LoginScreenDisplayedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Enum PERSISTENCE As Integer
        TRANSIENT = 0
        PERSISTENT = 1
    End Enum

    ''' <summary>
    ''' Each value is a distinct power of two, so rights combine with Or and are tested with And;
    ''' for example view plus update is 1 Or 4 = 5, and 5 And TBF_DELETE (8) gives 0, meaning no
    ''' delete right.
    ''' </summary>
    Public Enum TOKEN_BIT_FLAG As Integer
        TBF_VIEW = 1
        TBF_ADD = 2
        TBF_UPDATE = 4
        TBF_DELETE = 8
        TBF_PRINT = 16
    End Enum

    ''' <summary>
    ''' User_Validation_OK has the same value 1 as VALIDATION_SUCCESSFUL, so a test against either
    ''' name matches the same result.
    ''' </summary>
    Public Enum USER_VALIDATION_ERROR_CODES As Integer
        VALIDATION_FAILED = 0
        VALIDATION_SUCCESSFUL = 1
        LICENSE_ERROR = 2
        ' The Rosetta holding tank's name (146) for a successful validation.
        User_Validation_OK = VALIDATION_SUCCESSFUL
    End Enum

#End Region

#Region "Functions/Subroutines"

    ''' <summary>
    ''' Returns True only when every step completes; each early exit leaves bReturn False and puts
    ''' the reason in msErrorMsg for the caller to show. It reads msGSMExtSystemSetupID, msUserID,
    ''' msGSMPracticeID, msNGPersonID, msNGEncounterID and msExtSystemTypeParent. It writes
    ''' msExtSystemSetupURL, both additional-parameter fields, msExternalPersonID and
    ''' msGSMUnencryptedParms for BuildURL to use. Exceptions are not caught here; the Finally block
    ''' only disposes the database client.
    ''' </summary>
    Private Function BuildUnencryptedParms() As Boolean
        Dim bReturn As Boolean = False
        Dim bIncludesPatient As Boolean = False
        Dim bIncludesEncounter As Boolean = False
        Dim sExtPatID As String
        Dim sPatExtSystemID As String
        Dim sExtPatIDType As String
        Dim sExtPatIDSource As String
        Dim sHospitalID As String
        Dim sExtEncID As String
        Dim nHospitalIDLength As Integer
        Dim sReportName As String
        Dim alParamList As List(Of SmartParam)

        Dim sqlCmd As System.Text.StringBuilder
        Dim oDb As DatabaseClient = Nothing

        ' These defaults let the later concatenation and Trim calls work when the setup row is
        ' missing or a branch is skipped; in VB, Nothing also concatenates as an empty string.
        sReportName = String.Empty
        sExtPatID = String.Empty
        sPatExtSystemID = String.Empty
        sExtPatIDType = String.Empty
        sExtPatIDSource = String.Empty
        sHospitalID = String.Empty
        sExtEncID = String.Empty
        nHospitalIDLength = 0

        sqlCmd = New System.Text.StringBuilder
        alParamList = New List(Of SmartParam)

        Try
            ' One client serves every query in this method, and the Finally block disposes it
            ' whatever path exits.
            oDb = UserSecurityDBClient.GetDatabaseClient()

            ' The setup ID string becomes a Guid here, so a malformed value throws before any
            ' query runs, and the exception passes to the caller.
            alParamList.Add(New SmartParam("@ext_system_setup_id", New Guid(msGSMExtSystemSetupID), ParameterDirection.Input))
            alParamList.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))
            alParamList.Add(New SmartParam("@gsm_practice_id", msGSMPracticeID, ParameterDirection.Input))

            ' Access needs a chain from the link, through its group cross-reference, to a security
            ' group in the current practice that the user belongs to. A setup row marked
            ' delete_ind 'Y' grants no access.
            sqlCmd.Append("SELECT 1 access_allowed ")
            sqlCmd.Append("FROM ext_system_setup B, ext_system_setup_group_xref es, security_groups sg, user_group_xref ugx ")
            sqlCmd.Append("WHERE B.ext_system_setup_id = @ext_system_setup_id ")
            sqlCmd.Append("AND B.delete_ind <> 'Y' AND ugx.user_id = @user_id AND sg.practice_id = @gsm_practice_id ")
            sqlCmd.Append("AND B.ext_system_setup_id = es.ext_system_setup_id  ")
            sqlCmd.Append("AND es.group_id = sg.group_id ")
            sqlCmd.Append("AND sg.group_id = ugx.group_id ")

            ' With no matching row the scalar is DBNull, which counts as no group access; the
            ' function exits with bReturn still False.
            If oDb.ExecuteSmartValue(sqlCmd.ToString, alParamList.ToArray).IsDBNull Then
                msErrorMsg = "User does not have group access to this link. "
                Exit Function
            End If

            alParamList.Clear()
            alParamList.Add(New SmartParam("@ext_system_setup_id", msGSMExtSystemSetupID, ParameterDirection.Input))


            ' Clear empties the same builder in place and returns it, so one buffer is reused for
            ' every query.
            sqlCmd = sqlCmd.Clear()
            sqlCmd.Append("SELECT url, query_name, include_pat_context_ind, include_enc_context_ind, addl_parms, addl_parms_encrypt, ")
            sqlCmd.Append("pat_ext_system_id, pat_id_type, pat_id_source, hosp_region_code ")
            sqlCmd.Append("FROM ext_system_setup e ")
            sqlCmd.Append("WHERE e.ext_system_setup_id = @ext_system_setup_id ")

            ' If no setup row exists nothing is read, and both include flags stay False. The URL
            ' and report name also stay empty, so the patient and encounter lookups below are
            ' skipped.
            Using dr = New SmartDataReader(sqlCmd.ToString, oDb, alParamList.ToArray)
                If dr.Read Then
                    msExtSystemSetupURL = dr("url").GetString.Trim
                    sReportName = dr("query_name").GetString.Trim

                    ' GSM Version 3; applies to line below and another line in this function
                    bIncludesPatient = (dr("include_pat_context_ind").GetString = "Y")
                    bIncludesEncounter = (dr("include_enc_context_ind").GetString = "Y")

                    msGSMUnencryptedAddlParms = dr("addl_parms").GetString
                    msGSMEncryptedAddlParms = dr("addl_parms_encrypt").GetString

                    ' Each optional column becomes Nothing when empty, and the later Trim calls
                    ' and tests against Nothing treat it as absent. The external system ID is read
                    ' as an integer and turned back into a string for the query parameters.
                    If String.IsNullOrEmpty(dr("pat_ext_system_id").GetString) Then
                        sPatExtSystemID = Nothing
                    Else
                        sPatExtSystemID = CStr(dr("pat_ext_system_id").GetInt32Safe)
                    End If

                    If String.IsNullOrEmpty(dr("pat_id_type").GetString) Then
                        sExtPatIDType = Nothing
                    Else
                        sExtPatIDType = dr("pat_id_type").GetString
                    End If

                    If String.IsNullOrEmpty(dr("pat_id_source").GetString) Then
                        sExtPatIDSource = Nothing
                    Else
                        sExtPatIDSource = dr("pat_id_source").GetString
                    End If

                    If String.IsNullOrEmpty(dr("hosp_region_code").GetString) Then
                        sHospitalID = Nothing
                    Else
                        ' Trimmed so the prefix-length match on encounter IDs below is not thrown
                        ' off by padding.
                        sHospitalID = dr("hosp_region_code").GetString.Trim
                    End If


                End If
            End Using

            'If GSM User Access doesn't contain person or encounter context this sub is only called when patient is passed or in to/for patient links
            If bIncludesPatient = True And msNGPersonID = Nothing Then
                ' In VB a string compared with Nothing is also equal when it is empty, so an empty
                ' person ID stops here too.
                msErrorMsg = "A patient must be selected for this function to work properly.  Please select a patient in EMR."
                BuildUnencryptedParms = False
                Exit Function
            End If

            alParamList.Clear()

            sqlCmd = sqlCmd.Clear()
            ' Cleared first so a value left from an earlier call cannot pass the
            ' missing-cross-reference check below.
            msExternalPersonID = Nothing
            If bIncludesPatient Then
                If Not String.IsNullOrEmpty(msNGPersonID) Then
                    ' Each system type picks its own source for the patient's external ID: either
                    ' person_external_xref, keyed by the setup's external system, or the person
                    ' row's other_id_number. For two of the types, pat_id_source decides: 'X'
                    ' selects the cross-reference for one, and 'O' selects other_id_number for the
                    ' other. A type with no query leaves the builder empty.
                    Select Case msExtSystemTypeParent
                        Case "INVISION"
                            alParamList.Add(New SmartParam("@external_system_id", sPatExtSystemID, ParameterDirection.Input))
                            alParamList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))

                            sqlCmd.Append("SELECT external_id ")
                            sqlCmd.Append("FROM person_external_xref ")
                            sqlCmd.Append("WHERE external_system_id = @external_system_id ")
                            sqlCmd.Append("AND person_id = @person_id ")
                        Case "SIGNATURE"

                            If bIncludesPatient Then
                                If Trim(sExtPatIDSource) = "X" Then
                                    alParamList.Add(New SmartParam("@external_system_id", sPatExtSystemID, ParameterDirection.Input))
                                    alParamList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                                    sqlCmd.Append("SELECT external_id FROM person_external_xref pe ")
                                    sqlCmd.Append("where external_system_id = @external_system_id and person_id = @person_id ")
                                Else
                                    alParamList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                                    sqlCmd.Append("SELECT other_id_number AS external_id ")
                                    sqlCmd.Append("FROM person ")
                                    sqlCmd.Append("WHERE person_id = @person_id ")
                                End If
                            End If

                        Case "SOARIAN"
                            If Trim(sExtPatIDSource) = "O" Then
                                alParamList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                                sqlCmd.Append("SELECT other_id_number AS external_id ")
                                sqlCmd.Append("FROM person ")
                                sqlCmd.Append("WHERE person_id = @person_id ")
                            Else
                                alParamList.Add(New SmartParam("@external_system_id", sPatExtSystemID, ParameterDirection.Input))
                                alParamList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))

                                sqlCmd.Append("SELECT external_id ")
                                sqlCmd.Append("FROM person_external_xref ")
                                sqlCmd.Append("WHERE external_system_id = @external_system_id ")
                                sqlCmd.Append("AND person_id = @person_id ")
                            End If

                        Case "SYNGO"

                    End Select

                    ' A query runs only when a case built one; otherwise msExternalPersonID stays
                    ' Nothing and the check below fails.
                    If sqlCmd.Length > 0 Then
                    Using dr = New SmartDataReader(sqlCmd.ToString, oDb, alParamList.ToArray)
                        If dr.Read Then
                            ' A NULL external ID becomes an empty string, which VB treats as equal
                            ' to Nothing, so it fails the check below just as a missing row does.
                            If dr("external_id").IsDBNull Then
                                sExtPatID = String.Empty
                            Else
                                sExtPatID = dr("external_id").GetString
                            End If
                            msExternalPersonID = sExtPatID
                        End If
                    End Using
                    End If

                End If

                ' Reached only when the link needs patient context; for example, a person with no
                ' cross-reference row for this system ends here with False.
                If msExternalPersonID = Nothing Then
                    msErrorMsg = "Patient context is required for this function and no external cross reference could be found for this patient for this external system. " & vbCrLf & _
                        "Please choose another patient or a different link."
                    Return False
                End If
            End If

            alParamList.Clear()
            sqlCmd = sqlCmd.Clear()

            ' The encounter lookup runs only when an encounter is selected, the parent type is one
            ' of the two that take an encounter number, and the setup asks for encounter context.
            ' Otherwise sExtEncID stays empty and the encounter parameter goes out blank.
            If msNGEncounterID <> Nothing Then
                If (msExtSystemTypeParent = "SIGNATURE" Or msExtSystemTypeParent = "INVISION") Then


                    If bIncludesEncounter = True Then

                        ' The encounter cross-reference uses the same external system ID from the
                        ' setup row as the patient lookup.
                        alParamList.Add(New SmartParam("@external_system_id", sPatExtSystemID, ParameterDirection.Input))
                        alParamList.Add(New SmartParam("@internal_rec_id", New Guid(msNGEncounterID), ParameterDirection.Input))

                        sqlCmd.Append("SELECT external_rec_id ")
                        sqlCmd.Append("FROM intrf_enc_xref ")
                        sqlCmd.Append("WHERE external_system_id = @external_system_id ")
                        sqlCmd.Append("AND internal_rec_id = @internal_rec_id ")

                        Using dr2 = New SmartDataReader(sqlCmd.ToString, oDb, alParamList.ToArray)
                            If dr2.Read Then
                                If dr2("external_rec_id").IsDBNull Then
                                    sExtEncID = String.Empty
                                Else
                                    sExtEncID = dr2("external_rec_id").GetString
                                End If

                                ' Check to see if Hospital ID has been appended.  If so, strip it.                    
                                If sHospitalID <> Nothing Then
                                    ' Worked example: with hosp_region_code 'AB' and
                                    ' external_rec_id 'ab12345', the first two characters match
                                    ' case-insensitively, so sExtEncID becomes '12345'; 'XY12345'
                                    ' is left as it is.
                                    nHospitalIDLength = Len(sHospitalID)
                                    If UCase(Microsoft.VisualBasic.Left(sExtEncID, nHospitalIDLength)) = UCase(sHospitalID) Then
                                        sExtEncID = CStr(Microsoft.VisualBasic.Right(sExtEncID, Len(sExtEncID) - nHospitalIDLength))
                                    End If
                                End If
                            End If
                        End Using

                    End If

                End If

            End If

            ' Each system type gets its own fixed query-string layout. Every fragment starts with
            ' '&' because BuildURL appends it after the '?GSM=' parameter and the hashed value.
            Select Case msExtSystemTypeParent
                Case "INVISION"
                    If bIncludesPatient = True Then
                        msGSMUnencryptedParms = "&NGCHILD=Y&ACTION=CZNAME&CZNAME=" & sReportName & "&CZMENUTYPE=PI&PTIDT=" & Trim(sExtPatIDType) & "&PTID=" & Trim(msExternalPersonID) & _
                            "&PTNO=" & Trim(sExtEncID) & "&WORKFLOW_STATE_PREFIX=SIEMENS"
                    Else
                        msGSMUnencryptedParms = "&NGCHILD=Y&ACTION=CZNAME&CZNAME=" & sReportName & "&CZMENUTYPE=LP" & "&WORKFLOW_STATE_PREFIX=SIEMENS"
                    End If

                Case "SIGNATURE"
                    If bIncludesPatient = True Then
                        msGSMUnencryptedParms = "&_STK_%24T=NPRSGSM0&_DVA_%25IQNUM=" & msExternalPersonID & "&_DVA_%25IQENC=" & Trim(sExtEncID) & "&P115=SIEMENS"
                    Else
                        msGSMUnencryptedParms = "&_STK_%24T=NPRSGSM0&_DVA_%25IQNUM=" & msExternalPersonID & "&P115=SIEMENS"
                    End If

                Case "SOARIAN"
                    If bIncludesPatient = True Then
                        msGSMUnencryptedParms = "&PTIDType=" & Trim(sExtPatIDType) & "&PTID=" & msExternalPersonID
                    Else
                        ' Nothing concatenates as an empty string, so BuildURL then adds no
                        ' fragment for this type.
                        msGSMUnencryptedParms = Nothing
                    End If

                Case "SYNGO"

            End Select


            ' Reached only when no early exit or exception occurred, so True means every lookup
            ' succeeded.
            bReturn = True

        Finally
            If oDb IsNot Nothing Then
                oDb.Dispose()
            End If
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Looks up the parent system's external user ID for msUserID in external_user_xref and stores
    ''' it in msGSMExternalUserIDParent. Returns True only when that value is non-empty. msUserID
    ''' must parse as an Int32, because Convert.ToInt32 throws otherwise. The field is overwritten
    ''' even when nothing is found.
    ''' </summary>
    Private Function SetGSMExternalUserFromNGUser() As Boolean
        Dim bReturn As Boolean
        Dim alParamList As List(Of SmartParam)
        Dim sqlCmd As StringBuilder


        sqlCmd = New StringBuilder
        alParamList = New List(Of SmartParam)
        bReturn = False

        Try


            alParamList.Add(New SmartParam("@internal_rec_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            alParamList.Add(New SmartParam("@external_system_id", mlExtSystemIDParent, ParameterDirection.Input))

            sqlCmd.Append("SELECT external_rec_id ")
            sqlCmd.Append("FROM external_user_xref ")
            sqlCmd.Append("WHERE internal_rec_id = @internal_rec_id ")
            sqlCmd.Append("and external_system_id = @external_system_id ")

            Using oDb = UserSecurityDBClient.GetDatabaseClient()
                ' Whatever GetString yields for a missing row, only a non-empty value counts as
                ' found in the test below.
                msGSMExternalUserIDParent = oDb.ExecuteSmartValue(sqlCmd.ToString, alParamList.ToArray).GetString
            End Using
            If Not String.IsNullOrEmpty(msGSMExternalUserIDParent) Then
                bReturn = True
            End If

        Finally
            ' Cleanup something here if needed

        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Concatenates msExtSystemSetupURL, '?GSM=', msGSMIDParent, a colon and msEncryptedHashedURL,
    ''' then the type-specific fragments, and stores the result in msChildURL. For example, setup
    ''' URL 'U', ID '7' and hash 'H' give 'U?GSM=7:H' followed by the fragments. A runtime error
    ''' shows a message box and leaves msChildURL unchanged.
    ''' </summary>
    Private Sub BuildURL()

        'Builds the URL (including ? and encrypted hash) to call

        Dim sURL As String

        On Error GoTo BuildURL_Err

        sURL = String.Empty

        Select Case msExtSystemTypeParent 'refers to parent system, which is different than launching site
            Case "INVISION"


                sURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & msGSMUnencryptedParms & _
                    msGSMUnencryptedAddlParms

            ' This layout appends only the additional parameters; msGSMUnencryptedParms is not
            ' added for this type.
            Case "SIGNATURE"

                ' Modified due to remedy 4121

                sURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & msGSMUnencryptedAddlParms


            Case "SOARIAN"

                sURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & _
                    msGSMUnencryptedParms & _
                    msGSMUnencryptedAddlParms


            Case "SYNGO"

        End Select
        ' Assigned after the Select, so a type with no matching case still replaces msChildURL,
        ' with an empty string.
        msChildURL = sURL

        ' Keeps normal flow out of the error handler below.
        Exit Sub

BuildURL_Err:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Registers sValue for the child session under msChildStatePrefix &amp; "_WF_STATE". When
    ''' sValue is zero, it also ends the child session and clears the context. Returns True unless
    ''' termination reports a nonzero code or a runtime error occurs; the error case also shows a
    ''' message box.
    ''' </summary>
    Public Function GSMSetChildWorkflowState(ByVal sValue As String) As Boolean

        'Sets the workflow state for child application launched through Context Aware Menu Item

        Dim lResult As Long

        On Error GoTo GSMSetChildWorkflowState_Err

        'Set defaults
        GSMSetChildWorkflowState = True

        'Detecting a reset of the workflow state key (0 passed in)
        lResult = GsmRegisterUserMapping(mlSessionHandleChild, msGSMIDChild, msChildStatePrefix & "_WF_STATE", sValue)

        ' The String is compared with 0 by converting it to a number, so "0" triggers the reset,
        ' and a non-numeric value raises a conversion error that jumps to the handler.
        If sValue = 0 Then

            ' Only modes 2 and 3 end the session explicitly; in any other mode the context fields
            ' are still cleared below.
            If miGSMMode = 2 Or miGSMMode = 3 Then 'Need to do explicit termination

                'Clear the active status of the child URL from the database
                InsertActiveStations("DELETE")

                'Terminate the child NOT the parent session.
                lResult = GSMGetSessionStateNG(0)

                ' A nonzero state is treated as a session still alive, so termination is
                ' attempted; a zero state skips it.
                If lResult <> 0 Then

                    lResult = GSMTerminateSession(0) '0 is passed in, so child session is terminated (parent is terminated when GSM termination user interaction takes place)

                    If lResult <> 0 Then
                        GSMSetChildWorkflowState = False
                        Exit Function
                    End If

                End If
            End If

            ' After this reset, BuildUnencryptedParms fails its patient-context check until a new
            ' person ID is supplied.
            msGSMPracticeID = Nothing
            msGSMEnterpriseID = Nothing
            msExternalPersonID = Nothing
            msExternalEncounterID = Nothing
            msNGEncounterID = Nothing
            msNGPersonID = Nothing
            mlExtSystemIDChild = 0
            mbPersonIDPassed = False

        End If



        Exit Function

GSMSetChildWorkflowState_Err:

        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)

        GSMSetChildWorkflowState = False

    End Function

    ''' <summary>
    ''' Setting the value also assigns it to UserSecurityDBClient.ConnectionString, the class the
    ''' queries here get their client from.
    ''' </summary>
    Public Property DBConnectionString() As String
        Get
            DBConnectionString = Me.msConnectionString
        End Get
        Set(ByVal vNewValue As String)
            msConnectionString = vNewValue
            UserSecurityDBClient.ConnectionString = msConnectionString
        End Set
    End Property


    Public Property GSMEvaluatedCommandLine() As Boolean
        Get
            'Flag to specify whether the command line has already been evaluated
            GSMEvaluatedCommandLine = mbEvaluatedCommandLine
        End Get
        Set(ByVal Value As Boolean)
            mbEvaluatedCommandLine = Value
        End Set
    End Property


    ''' <summary>
    ''' A gsmMode of 0 means the stored miGSMMode is used. Mode 2 notifies the child session handle
    ''' and ID, and any other mode notifies the parent's; for example, with miGSMMode 3 and no
    ''' argument, the parent session is notified.
    ''' </summary>
    Public Function GSMNotifySessionNG(Optional ByVal gsmMode As Short = 0) As Long
        If gsmMode = 0 Then gsmMode = miGSMMode
        If gsmMode = 2 Then
            GSMNotifySessionNG = GsmNotifySessionVB(mlSessionHandleChild, msGSMIDChild)
        Else
            GSMNotifySessionNG = GsmNotifySessionVB(mlSessionHandleParent, msGSMIDParent)
        End If

    End Function

    ''' <summary>
    ''' Same mode selection as GSMNotifySessionNG, passing mlActivityInterval and mlTimeout.
    ''' GSMSetChildWorkflowState calls this with 0, so the stored mode decides whether the child or
    ''' the parent state is read.
    ''' </summary>
    Public Function GSMGetSessionStateNG(Optional ByVal gsmMode As Short = 0) As Long
        If gsmMode = 0 Then gsmMode = miGSMMode

        If gsmMode = 2 Then
            'For a child session (menu item),there is no Expiration in the filter so the value always returned
            'is the TimeOut for the child menu item (passed into GSM through GSMRegister function)
            GSMGetSessionStateNG = GsmGetSessionState(mlSessionHandleChild, msGSMIDChild, mlActivityInterval, mlTimeout)
        Else
            'For a Parent session, a GSM activity interval (passed in from Filter in GSM MR) is passed in and decremented - it can either be
            '1)mLActivityInterval & mlTimeout values (depending on Expiration flag of the filter in GSM MR), or 
            '2)not included in the filter in which case no activity interval is passed in, so lTimeOut (value passed into GSMRegister) is returned
            GSMGetSessionStateNG = GsmGetSessionState(mlSessionHandleParent, msGSMIDParent, mlActivityInterval, mlTimeout)
        End If
    End Function

    Public Property GSMActivityInterval() As Long
        'Activity length passed in from Filter in GSM MR
        Get
            GSMActivityInterval = Me.mlActivityInterval
        End Get
        Set(ByVal Value As Long)
            mlActivityInterval = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the enterprise/practice form with the given lists and this token, then reports
    ''' GSMEnterpriseID and GSMPracticeID as they stand after Go returns.
    ''' </summary>
    Public Sub TestShowEnterprisePractice(ByVal sEnterprises As String, ByVal sPractices As String)
        Dim frm As New frmEnterprisePractice

        With frm
            .UserAccessToken = Me
            .Enterprises = sEnterprises
            .Practices = sPractices
            .Go()
        End With
        MessageBox.Show("EnterpriseID = " & GSMEnterpriseID & "; PracticeID = " & GSMPracticeID)
    End Sub

    Public Property NoEncAlwaysCreate() As Boolean
        Get
            NoEncAlwaysCreate = mbNoEncAlwaysCreate
        End Get
        Set(value As Boolean)
            mbNoEncAlwaysCreate = value
        End Set
    End Property

    Public Property EncExistsAlwaysCreate() As Boolean
        Get
            EncExistsAlwaysCreate = mbEncExistsAlwaysCreate
        End Get
        Set(value As Boolean)
            mbEncExistsAlwaysCreate = value
        End Set
    End Property

    Public Property AddToExistingEnc() As Boolean
        Get
            AddToExistingEnc = mbAddToExistingEnc
        End Get
        Set(value As Boolean)
            mbAddToExistingEnc = value
        End Set
    End Property

    Public Property EntPractCancelled() As Boolean
        Get
            EntPractCancelled = mbEntPractCancelled
        End Get
        Set(ByVal value As Boolean)
            mbEntPractCancelled = value
        End Set
    End Property

    Public Function IsValidWebURL(ByVal sURL As String) As Boolean
        ' Modified to validate the URL based upon the following
        '                New format source: "^http[s]?://(([^/:\.[:space:]]+(\.[^/:\.[:space:]]+)*)|([0-9](\.[0-9]{3})))(:[0-9]+)?((/[^?#[:space:]]+)(\?[^#[:space:]]+)?(\#.+)?)?"        
        '                See TFS defect 4815

        Select Case sURL
            ' An empty string and Nothing both land here, since VB string comparison treats
            ' Nothing as empty.
            Case "", Nothing
                Return True ' An empty URL is OK for our purposes
            Case Else
                If Not System.Text.RegularExpressions.Regex.IsMatch(sURL, "^http[s]?://(([^/:\.[:space:]]+(\.[^/:\.[:space:]]+)*)|([0-9](\.[0-9]{3})))(:[0-9]+)?((/[^?#[:space:]]+)(\?[^#[:space:]]+)?(\#.+)?)?") Then
                    Return False
                Else
                    Return True
                End If
        End Select
    End Function

#End Region


End Class
