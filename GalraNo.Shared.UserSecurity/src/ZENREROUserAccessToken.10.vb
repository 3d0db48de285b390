' Resolves the current user's session and maps external identifiers onto internal user, person,
' encounter and external-system records, storing each result in the class's fields rather than
' returning it. VerifySamlToken checks a stored session id through AALayer. For the client session
' id it also copies user, practice and enterprise details from an existing SSO session into those
' fields. The Set... and Get... methods each run one parameterised query through a client from
' UserSecurityDBClient and write the single value or row returned into fields. Some of them read
' fields that others write: SetNGEncounterID fills msNGEncounterID, which SetNGPersonID tests
' first, so running the encounter lookup before the person lookup lets the person come from the
' encounter.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].AppAccess
Imports GalraNo.Data
Imports System.Text
Imports System.Windows.Forms

Partial Public Class ZENREROUserAccessToken
    Implements GalraNo.[Shared].UserSecurity.IUserAccessToken '(ZENRERO26-1046) 'Added SCER's Access Layer


#Region "Private variables for (user info)"


    '(ZENRERO26-1046) Verify Saml token and creates user access token for gsm ids
    Public Function VerifySamlToken(ByVal sSamlToken As String) As USER_VALIDATION_ERROR_CODES Implements IUserAccessToken.VerifySamlToken
        Dim dicJsessionIdStatus As New Dictionary(Of String, String)()
        ' No branch assigns this when neither session id is set or when the response code is not
        ' OK, so the function then returns the enum's default (zero) member.
        Dim jsession_error_code As USER_VALIDATION_ERROR_CODES

        ' The server-side _jsessionId takes precedence, and clJsessionId is consulted only when it
        ' is empty. In VB a Nothing string compares equal to "", so the two tests agree and both
        ' reject an empty or missing id.
        If AALayer._jsessionId <> "" And AALayer._jsessionId <> Nothing Then
            dicJsessionIdStatus = AALayer.JSessionIdIsValid(AALayer._jsessionId)
            ' An empty result means the check gave nothing usable, so the id is cleared and later
            ' calls skip straight to the client id.
            If dicJsessionIdStatus.Count = 0 Then
                jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer._jsessionId = ""
            ElseIf dicJsessionIdStatus.ContainsKey("HttpResponseCode") Then
                ' ToUpper makes the match case-insensitive, so "ok" also passes. Any other code
                ' leaves the result unassigned and keeps the stored id.
                If dicJsessionIdStatus.Item("HttpResponseCode").ToUpper() = "OK" Then
                    jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                End If
            Else
                ' A result without an HttpResponseCode entry counts as a failure and also clears
                ' the id.
                jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer._jsessionId = ""
            End If
        ElseIf AALayer.clJsessionId <> "" And AALayer.clJsessionId <> Nothing Then
            ' Uses the same validation as above, but success here also needs an existing SSO
            ' session for this station.
            dicJsessionIdStatus = AALayer.JSessionIdIsValid(AALayer.clJsessionId)
            If dicJsessionIdStatus.Count = 0 Then
                jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.clJsessionId = ""
            ElseIf dicJsessionIdStatus.ContainsKey("HttpResponseCode") Then
                If dicJsessionIdStatus.Item("HttpResponseCode").ToUpper() = "OK" Then
                    Dim userSessionDetail As SmartDataTable
                    Dim dicSSOSession As Dictionary(Of String, String)
                    Dim sessionUserId As String
                    Dim ssoId As String = ""
                    sessionUserId = ""
                    ' The station id is the key for the SSO session lookup.
                    ssoId = GetStationID()
                    dicSSOSession = AALayer.DoesSSOSessionExist(ssoId)
                    ' A missing sessionUserId entry fails validation but, unlike the other failure
                    ' paths, keeps clJsessionId.
                    If dicSSOSession.ContainsKey("sessionUserId") Then
                        sessionUserId = dicSSOSession.Item("sessionUserId")
                        ' msUserID is overwritten before the emptiness test, so an empty session
                        ' user id still replaces any earlier value.
                        msUserID = sessionUserId
                        ' Both comparisons are equivalent for strings, so this is true only for a
                        ' non-empty id.
                        If msUserID <> "" Or msUserID <> Nothing Then
                            ' Only the first row of the session details is read into the login,
                            ' practice and enterprise fields.
                            userSessionDetail = AALayer.GetExistingSSOSessionInformation(msUserID)
                            msLoginID = userSessionDetail(0)("login_id").GetString()
                            msPracticeID = userSessionDetail(0)("practice_id").GetString()
                            msPracticeName = userSessionDetail(0)("practice_name").GetString()
                            msEnterpriseID = userSessionDetail(0)("enterprise_id").GetString()
                            msEnterpriseName = userSessionDetail(0)("enterprise_name").GetString()

                            jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                        End If
                    Else
                        jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                    End If
                End If
            Else
                jsession_error_code = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.clJsessionId = ""
            End If
        End If
        Return jsession_error_code
    End Function

    ''' <summary>
    ''' Builds an SQL literal: a valid GUID comes back wrapped in single quotes, and anything else
    ''' comes back as the unquoted word NULL. The length-36 test means the braced (38-character) and
    ''' digits-only (32-character) forms become NULL even though Guid.TryParse accepts them.
    ''' </summary>
    Private Function FormatGUIDValues(ByVal sValue As String) As String
        Dim parsedGuid As Guid
        If sValue = Nothing Or String.IsNullOrEmpty(sValue) Or Len(sValue) <> 36 Or Not Guid.TryParse(sValue, parsedGuid) Then
            sValue = "NULL"
        Else
            sValue = "'" & sValue & "'"
        End If
        Return sValue
    End Function

#End Region

#Region "Public property"

#End Region

#Region "Private functions and procedures"

    'changes requested for CommonSignOn setup screen (1.1) Begin

    Private Function SetGSMNGUserFromExternalUser() As Boolean
        'Get the NG UserID from supplied GSM UserID
        Dim mySql As New StringBuilder()
        Dim myParams As New List(Of SmartParam)
        Dim sExternalRecID As String = String.Empty
        Dim sGSMSessionUserID As String = String.Empty

        ' The result starts as False and becomes True only when a non-negative user id is found at
        ' the end.
        SetGSMNGUserFromExternalUser = False
        Try

            ' This parameter is added even when the check below skips the query, and it is cleared
            ' before reuse.
            myParams.Add(New SmartParam("@UserIDExternalSystem", msUserIDExternalSystem, ParameterDirection.Input))
            ' With no external system id, the lookup is skipped, sExternalRecID stays empty and
            ' the Else branch below runs.
            If msUserIDExternalSystem <> Nothing Then
                mySql.Append("SELECT external_gsm_id FROM external_system WHERE external_system_id = @UserIDExternalSystem")
                Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                    sExternalRecID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                End Using
            End If

            ' The parameter list and builder are reused, so they are emptied before the next
            ' query.
            myParams.Clear()
            mySql = mySql.Clear

            If sExternalRecID <> Nothing Then
                ' The child lookup runs only when both the child session handle and child GSM id
                ' are set. Otherwise msGSMNGUserID keeps whatever value it already had.
                If Not String.IsNullOrEmpty(mlSessionHandleChild) AndAlso Not String.IsNullOrEmpty(msGSMIDChild) Then
                    'changes requested for CommonSignOn setup screen (1.1) - get the child session user ID from child session for given child gsm ID
                    GsmGetUserMapping(mlSessionHandleChild, msGSMIDChild, sExternalRecID, sGSMSessionUserID)
                    myParams.Add(New SmartParam("@GSMSessionUserID", sGSMSessionUserID, ParameterDirection.Input))
                    myParams.Add(New SmartParam("@UserIDExternalSystem", msUserIDExternalSystem, ParameterDirection.Input))
                    ' The cross-reference query runs only when the mapping produced a session user
                    ' id.
                    If String.IsNullOrEmpty(sGSMSessionUserID) = False Then
                        mySql.Append("SELECT i.internal_rec_id NGUserID FROM external_user_xref i ")
                        mySql.Append("INNER JOIN user_mstr u ON i.internal_rec_id = u.user_id ")
                        mySql.Append("WHERE i.external_rec_id = @GSMSessionUserID ")
                        mySql.Append("AND i.external_system_id = @UserIDExternalSystem")
                        Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                            msGSMNGUserID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                        End Using
                    End If
                End If
            Else
                ' This branch is reached when no external GSM id was found. It matches the child
                ' external user either by the external_gsm_id equal to msAuthServName or directly
                ' by external_system_id. Both paths skip users whose delete_ind is not 'N'.
                If msUserIDExternalSystem = Nothing Then

                    myParams.Add(New SmartParam("@external_rec_id", msGSMExternalUserIDChild, ParameterDirection.Input))
                    myParams.Add(New SmartParam("@external_gsm_id", msAuthServName, ParameterDirection.Input))
                    mySql.Append("SELECT i.internal_rec_id NGUserID FROM external_user_xref i ")
                    mySql.Append("JOIN external_system e on i.external_system_id = e.external_system_id ")
                    mySql.Append("INNER JOIN user_mstr u on i.internal_rec_id = u.user_id ")
                    mySql.Append("WHERE i.external_rec_id = @external_rec_id ")
                    mySql.Append("and e.external_gsm_id = @external_gsm_id ")
                    mySql.Append("and u.delete_ind = 'N' ")
                    Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                        msGSMNGUserID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                    End Using
                Else

                    myParams.Add(New SmartParam("@external_rec_id", msGSMExternalUserIDChild, ParameterDirection.Input))
                    myParams.Add(New SmartParam("@UserIDExternalSystem", msUserIDExternalSystem, ParameterDirection.Input))
                    mySql.Append("SELECT internal_rec_id NGUserID FROM external_user_xref i ")
                    mySql.Append("INNER JOIN user_mstr u on i.internal_rec_id = u.user_id ")
                    mySql.Append("WHERE external_rec_id = @external_rec_id ")
                    ' In this branch the user's external system id is compared with external_system_id
                    ' itself, not with external_gsm_id.
                    mySql.Append("and external_system_id = @UserIDExternalSystem ")
                    mySql.Append("and u.delete_ind = 'N' ")
                    Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                        msGSMNGUserID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                    End Using
                End If

            End If

            ' A numeric id of 0 or more becomes the current msUserID. A non-numeric value throws
            ' into the Catch block.
            If Convert.ToInt32(msGSMNGUserID) >= 0 Then
                msUserID = msGSMNGUserID
                SetGSMNGUserFromExternalUser = True
            End If
        Catch ex As Exception
            ' Errors are shown to the user instead of being passed to the caller, and the function
            ' then returns False.
            MessageBox.Show(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Looks up the template whose name equals msNameOfFunction and stores its id in
    ''' msGSMTemplateID. The Finally block is empty and there is no Catch, so query errors reach the
    ''' caller.
    ''' </summary>
    Private Sub GetGSMTemplateIDFromTemplateName()

        Dim mySQLStatement As String = String.Empty
        Dim myParams As New List(Of SmartParam)
        Try
            'Add parameters to the Datasource

            myParams.Add(New SmartParam("@template_name", msNameOfFunction, ParameterDirection.Input))
            'Set the script to call
            mySQLStatement = "SELECT template_id FROM templates WHERE template_name = @template_name"
            Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                msGSMTemplateID = cn.ExecuteSmartValue(mySQLStatement, myParams.ToArray).GetString
            End Using
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The first matching source wins: a 36-character encounter id, then the "other_id" person
    ''' type, then an external system cross-reference, and finally person_nbr. For example,
    ''' msPersonIDType "other_id" with msExternalPersonID "12345" queries person.other_id_number =
    ''' '12345'.
    ''' </summary>
    Private Function SetNGPersonID() As Boolean
        'Get the NG PersonID from supplied id.
        Dim mySql As New StringBuilder()
        Dim myParams As New List(Of SmartParam)
        Dim lOtherIDNumber As Integer = -1

        SetNGPersonID = False
        Try
            'changes requested for CommonSignOn setup screen (1.1) - take the provided id and store into NG DB
            If msNGEncounterID.Length = 36 Then
                ' New Guid throws if the 36-character string is not a valid GUID, and that
                ' exception reaches the caller.
                myParams.Add(New SmartParam("@enc_id", New Guid(msNGEncounterID), ParameterDirection.Input))
                mySql.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
                mySql.Append("FROM patient_encounter pe ")
                mySql.Append("WHERE enc_id = @enc_id ")
                Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                    msNGPersonID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                End Using
            ElseIf msPersonIDType = "other_id" Then
                myParams.Add(New SmartParam("@other_id_number", msExternalPersonID, ParameterDirection.Input))
                mySql.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
                mySql.Append("FROM person ")
                mySql.Append("WHERE other_id_number = @other_id_number ")
                Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                    msNGPersonID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                End Using
            Else
                ' A set person external system selects the person_external_xref mapping. Without
                ' one, the id is treated as a numeric person number.
                If msPersonIDExternalSystem <> Nothing Then
                    myParams.Add(New SmartParam("@external_person_id", msExternalPersonID, ParameterDirection.Input))
                    myParams.Add(New SmartParam("@person_id_external_system", msPersonIDExternalSystem, ParameterDirection.Input))
                    mySql.Append("SELECT cast(person_id as varchar(36)) person_id ")
                    mySql.Append("FROM person_external_xref where external_id = @external_person_id ")
                    mySql.Append("and external_system_id = @person_id_external_system ")
                    Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                        msNGPersonID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                    End Using
                Else
                    'added for common sign on launch screen (1.1) - to handle empty patient id that we get for legacy apps
                    If msExternalPersonID <> Nothing Then
                        ' A non-numeric id throws here. When no id was supplied, -1 is passed as
                        ' the person number instead.
                        lOtherIDNumber = Convert.ToInt32(msExternalPersonID)
                    Else
                        lOtherIDNumber = -1
                    End If

                    myParams.Add(New SmartParam("@person_nbr", lOtherIDNumber, ParameterDirection.Input))
                    mySql.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
                    mySql.Append("FROM person ")
                    mySql.Append("WHERE person_nbr = @person_nbr ")
                    Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                        msNGPersonID = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray).GetString
                    End Using
                End If
            End If

            ' The result is True once any query has run, whether or not a person matched.
            ' msNGPersonID holds whatever GetString returned.
            SetNGPersonID = True
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Maps the external encounter id through intrf_enc_xref, scoped to the external system whose
    ''' external_gsm_id equals msAuthServName.
    ''' </summary>
    Private Function SetNGEncounterID() As Boolean
        'Get the NG encounter_id from supplied id.
        Dim mySql As New StringBuilder()
        Dim myParams As New List(Of SmartParam)
        Dim vValue As SmartValue

        SetNGEncounterID = False
        Try
            myParams.Add(New SmartParam("@external_rec_id", msSiemensEncounterID, ParameterDirection.Input))
            myParams.Add(New SmartParam("@external_gsm_id", msAuthServName, ParameterDirection.Input))
            mySql.Append("SELECT CAST(enc_id AS VARCHAR(36)) enc_id ")
            mySql.Append("FROM patient_encounter pe ")
            mySql.Append("JOIN intrf_enc_xref i ON pe.enc_id = i.internal_rec_id ")
            mySql.Append("JOIN external_system e ON i.external_system_id = e.external_system_id ")
            mySql.Append("WHERE i.external_rec_id = @external_rec_id ")
            mySql.Append("AND e.external_gsm_id = @external_gsm_id ")
            Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                vValue = cn.ExecuteSmartValue(mySql.ToString(), myParams.ToArray)

                ' When nothing is returned, msNGEncounterID keeps its previous value, which
                ' SetNGPersonID then uses if it is 36 characters long.
                If vValue.Value IsNot Nothing Then
                    msNGEncounterID = vValue.GetString
                End If
            End Using
            ' The result is True whenever the query ran, even if no encounter matched.
            SetNGEncounterID = True
        Finally
        End Try
    End Function


    Private Function SetExternalSystem(Optional ByVal gsmMode As Short = 0) As Boolean
        Dim mySql As New StringBuilder()
        Dim myParams As New List(Of SmartParam)

        SetExternalSystem = False

        ' For a Short, Nothing equals 0, so both tests agree. An omitted or zero mode falls back
        ' to miGSMMode.
        If gsmMode = Nothing Or gsmMode = 0 Then
            gsmMode = miGSMMode
        End If
        Try
            ' Mode 2 fills the ...Child fields, looked up by the person's external system id or
            ' else by msAuthServName. Every other mode fills the ...Parent fields through the
            ' setup id.
            If gsmMode = 2 Then 'New logic for external system determination when GSMMode = 2
                mySql.Append("SELECT external_system_id, external_system_name, external_gsm_id, external_type ")
                mySql.Append("FROM external_system e ")
                If msPersonIDExternalSystem <> Nothing Then
                    mySql.Append("where e.external_system_id = @external_system_id ")
                    myParams.Add(New SmartParam("@external_system_id", msPersonIDExternalSystem, ParameterDirection.Input))
                Else
                    mySql.Append("WHERE e.external_gsm_id = @external_gsm_id ")
                    myParams.Add(New SmartParam("@external_gsm_id", msAuthServName, ParameterDirection.Input))
                End If
                Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                    Using rdr As New SmartDataReader(mySql.ToString(), cn, myParams.ToArray)
                        ' Only the first row is used. With no row the fields are left unchanged,
                        ' but the function still returns True.
                        If rdr.Read Then
                            mlExtSystemIDChild = rdr("external_system_id").GetInt32Safe
                            msExtSystemNameChild = rdr("external_system_name").GetString().Trim()
                            msExtSystemOtherIDChild = rdr("external_gsm_id").GetString().Trim()
                            msExtSystemTypeChild = rdr("external_type").GetString().Trim()
                            If String.IsNullOrEmpty(msExtSystemOtherIDChild) = False Then
                                ' Keeps only the text after the first colon and uppercases it, so
                                ' "abc:def" becomes "DEF". Without a colon, InStr returns 0, so
                                ' Mid starts at position 1 and the whole value is uppercased. This
                                ' happens only when the GSM id is non-empty.
                                msExtSystemTypeChild = UCase(Mid(msExtSystemTypeChild, InStr(1, msExtSystemTypeChild, ":", vbBinaryCompare) + 1, Len(msExtSystemTypeChild)))
                            End If
                        End If
                    End Using
                End Using
            Else

                ' New Guid throws when msGSMExtSystemSetupID is not a valid GUID, and the
                ' exception reaches the caller.
                myParams.Add(New SmartParam("@ext_system_setup_id", New Guid(msGSMExtSystemSetupID), ParameterDirection.Input))
                mySql.Append("SELECT external_system_id, external_system_name, external_gsm_id, external_type ")
                mySql.Append("FROM external_system e ")
                mySql.Append("JOIN ext_system_setup es ON e.external_system_id = es.ext_system_id ")
                mySql.Append("WHERE es.ext_system_setup_id = @ext_system_setup_id")

                Using cn As Object = UserSecurityDBClient.GetDatabaseClient
                    Using rdr As New SmartDataReader(mySql.ToString(), cn, myParams.ToArray)
                        If rdr.Read Then
                            mlExtSystemIDParent = rdr("external_system_id").GetInt32Safe
                            msExtSystemNameParent = rdr("external_system_name").GetString().Trim()
                            msExtSystemOtherIDParent = rdr("external_gsm_id").GetString().Trim()
                            msExtSystemTypeParent = rdr("external_type").GetString().Trim()
                            If String.IsNullOrEmpty(msExtSystemOtherIDParent) = False Then
                                ' Trims the parent type the same way as the child branch: text
                                ' after the first colon, uppercased.
                                msExtSystemTypeParent = UCase(Mid(msExtSystemTypeParent, InStr(1, msExtSystemTypeParent, ":", vbBinaryCompare) + 1, Len(msExtSystemTypeParent)))
                            End If
                        End If
                    End Using
                End Using
            End If
            ' The result is True once the lookup completes, whether or not a row was found.
            SetExternalSystem = True
        Finally
        End Try
    End Function

#End Region
End Class
