' Records which patient, encounter, item and function a workstation is currently on, in one row
' per station and product in the active_stations table, and reads the newest such row back for the
' station and user. Callers fill the properties, and may set Main_Hwnd, before calling Save. Save
' first calls Delete, then may swap in another patient through CheckIfInExclusion, inserts the
' row, checks the single sign-on session, and can copy the patient to every row for the station
' when GetUniversalPref is on. Load fills the same private fields that Save writes, and sets
' Loaded, which the next Save reads. Every query is built on a MITAREXTransType and run through
' the ODBC object. Most errors go to mcMisc.MMErrorMsg and are not thrown to the caller.
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.AppAccess

#Region "Notes"
' ********************************************************************************************************************************
'   Module:          MITAREXActiveStation.cls
'
'   Description:     Class module for Active Stations
'
' ********************************************************************************************************************************
#End Region

''' <summary>
''' All state lives in private fields behind plain properties, so the values a caller sets persist
''' across Load, Save and Delete calls on the same instance.
''' </summary>
Public Class MITAREXActiveStation

    ' Private Objects and Constants
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' Both helper objects come from the constructor and are used by every query method, so they
    ''' must be non-null before Load, Save or Delete is called.
    ''' </summary>
    Private mcODBC As NGEPMCDB

    ''' <summary>
    ''' These two codes are stored in the item_type column next to item_id. Save writes 19 when a
    ''' document id is set and 3 when only a template id is set. Load compares item_type with the
    ''' same two codes to decide which field receives item_id.
    ''' </summary>
    Const ngDocumentID = 19
    Const ngTemplateID = 3
    ' Private Variables
    Private msSamlToken As String = String.Empty
    Private msStationID As String = String.Empty
    Private msEnterpriseID As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private msLocationID As String = String.Empty
    Private msPersonID As String = String.Empty
    ''' <summary>
    ''' The user id is concatenated into the SQL text as a number in Load, Delete and
    ''' CheckIfInExclusion, but is quoted as a string in Save's exclusion lookup.
    ''' </summary>
    Private mlUserID As Integer
    Private msEncID As String = String.Empty
    Private msEncounterDate As String = String.Empty
    Private msOSUserName As String = String.Empty
    Private mbActivated As Boolean
    ''' <summary>
    ''' Load sets this flag to True only when at least one row comes back. Save requires it before
    ''' the universal person update runs.
    ''' </summary>
    Private mbLoaded As Boolean
    ''' <summary>
    ''' This window handle is written to the hwnd column on insert. It can only be set through the
    ''' write-only Main_Hwnd property.
    ''' </summary>
    Private mlHwnd As Integer
    Private miProductId As Integer
    ''' <summary>
    ''' Save's Finally block resets this field to Nothing, so a document id is written by only one
    ''' Save unless the caller sets it again. The template id is not reset.
    ''' </summary>
    Private msDocumentId As String = String.Empty
    Private msTemplateID As String = String.Empty
    Private msFunctionType As String = String.Empty
    Private msFunctionName As String = String.Empty
    Private msJSessionId As String = String.Empty

    ''' <summary>
    ''' This is the preference_id that GetUniversalPref looks up in preference_list.
    ''' </summary>
    Const ngSyncAllApps As Integer = 161

    ' Properties
    Public Property FunctionName() As String
        Get
            FunctionName = msFunctionName
        End Get
        Set(ByVal Value As String)
            msFunctionName = Value
        End Set
    End Property

    Public Property FunctionType() As String
        Get
            FunctionType = msFunctionType
        End Get
        Set(ByVal Value As String)
            msFunctionType = Value
        End Set
    End Property

    Public Property TemplateID() As String
        Get
            TemplateID = msTemplateID
        End Get
        Set(ByVal Value As String)
            msTemplateID = Value
        End Set
    End Property


    Public Property DocumentId() As String
        Get
            DocumentId = msDocumentId
        End Get
        Set(ByVal Value As String)
            msDocumentId = Value
        End Set
    End Property

    Public Property ProductId() As Integer
        Get
            ProductId = miProductId
        End Get
        Set(ByVal Value As Integer)
            miProductId = Value
        End Set
    End Property

    Public Property StationID() As String
        Get
            StationID = msStationID
        End Get
        Set(ByVal Value As String)
            msStationID = Value
        End Set
    End Property

    Public Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set(ByVal Value As String)
            msEnterpriseID = Value
        End Set
    End Property

    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property UserID() As Integer
        Get
            UserID = mlUserID
        End Get
        Set(ByVal Value As Integer)
            mlUserID = Value
        End Set
    End Property

    Public Property EncID() As String
        Get
            EncID = msEncID
        End Get
        Set(ByVal Value As String)
            msEncID = Value
        End Set
    End Property

    Public Property EncounterDate() As String
        Get
            EncounterDate = msEncounterDate
        End Get
        Set(ByVal Value As String)
            msEncounterDate = Value
        End Set
    End Property

    Public Property OSUserName() As String
        Get
            OSUserName = msOSUserName
        End Get
        Set(ByVal Value As String)
            msOSUserName = Value
        End Set
    End Property

    Public Property Activated() As Boolean
        Get
            Activated = mbActivated
        End Get
        Set(ByVal Value As Boolean)
            mbActivated = Value
        End Set
    End Property

    Public Property Loaded() As Boolean
        Get
            Loaded = mbLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbLoaded = Value
        End Set
    End Property

    Public Property SamlToken() As String
        Get
            Return msSamlToken
        End Get
        Set(ByVal value As String)
            msSamlToken = value
        End Set
    End Property

    Public Property JSessionId() As String
        Get
            Return msJSessionId
        End Get
        Set(ByVal value As String)
            msJSessionId = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only property: the handle is only stored for the next Save and is never read back.
    ''' </summary>
    Public WriteOnly Property Main_Hwnd() As Integer
        Set(ByVal Value As Integer)
            mlHwnd = Value
        End Set
    End Property

#Region "Public Method: Initialize()"

#Region "Notes"
    ' *******************************************************************************
    '   Method:     New
    '
    '   Purpose:    Initialize internal variables, supply passed in classes 
    '               and variables.
    '
    '   Inputs:     oMisc	        - Handle to MISC class object
    '               oODBC	        - Handle to ODBC class object
    '
    '   Outputs:    None.
    ' *******************************************************************************
#End Region

    ''' <summary>
    ''' The constructor only stores the two helper objects and runs no query.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODbc As NGEPMCDB)

        mcMisc = oMisc
        mcODBC = oODbc

    End Sub

#End Region

#Region "Public Method: Load()"

#Region "Notes"
    ' *******************************************************************************
    '   Method:     Load
    '
    '   Purpose:    Load the most recent active station entry for the current
    '               station and user.
    '
    '   Inputs:     None.
    '
    '   Outputs:    None.
    ' *******************************************************************************
#End Region

    ''' <summary>
    ''' Reads at most one active_stations row for this station and user, and copies its values into
    ''' the private fields. Other code can then see whether a row was found through Loaded.
    ''' </summary>
    Public Sub Load()

        Dim oTrans As MITAREXTransType
        Dim vResults2Dim(,) As String = Nothing
        Dim iSize As Short
        Dim iStatus As Integer
        Dim iErrCode As Short
        Dim iCount As Integer

        Try

            oTrans = New MITAREXTransType()

            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "active_stations"
                ' Both branches limit the result to a single newest row. SQL Server does it with
                ' "top 1" plus the descending ORDER BY. Oracle does it with the
                ' MAX(modify_timestamp) subquery and rownum added further down.
                If (mcODBC.DBMS = DBMSList.ORACLE) Then
                    .Columns = " person_id, enc_id, location_id, encounter_date,item_id,item_type,function_name,function_type"
                Else
                    .Columns = "top 1 person_id, enc_id, location_id, encounter_date,item_id,item_type,function_name,function_type"
                End If
                ' Single quotes are doubled before concatenation, so a station id such as AB'1
                ' becomes 'AB''1' in the SQL text.
                .Where = "WHERE station_id = '" & Replace(msStationID, "'", "''") & "' "
                .Where &= " AND user_id = " & mlUserID & " "

                ' With no function name set, only rows that have a person, or that have product_id
                ' 0, qualify.
                If String.IsNullOrEmpty(FunctionName) Then
                    .Where &= " AND (person_id is not null or product_id = 0) "
                End If

                ' The practice filter is added only when the user-specific preferences enterprise
                ' setting is off. When it is on, rows from any practice of this user can match.
                If CBool(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ngpUserSpecificPreferences, False)) = False Then
                    .Where &= " AND practice_id = '" & Replace(msPracticeID, "'", "''") & "' "
                End If

                If (mcODBC.DBMS = DBMSList.ORACLE) Then
                    ' The subquery copies the WHERE clause built so far, so the MAX is taken over
                    ' the same filtered rows. This line must therefore stay after every other
                    ' filter.
                    .Where &= " AND modify_timestamp = (SELECT MAX(modify_timestamp) FROM active_stations " & .Where & ") AND rownum<=1"
                End If

                .OrderBy = "Order by modify_timestamp desc"
            End With

            iSize = 0
            ' Results are indexed as (column, row) starting at 1, in SELECT order: 1 person_id, 2
            ' enc_id, 3 location_id, 4 encounter_date, 5 item_id, 6 item_type, 7 function_name, 8
            ' function_type. Only row 1 is read. Column 3 is not copied, so msLocationID keeps
            ' what the caller set.
            iStatus = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vResults2Dim, iSize, iCount))

            If iCount > 0 Then
                mbLoaded = True
                ' msPersonID should be trimmed at this point. It gets padded with 40
                ' spaces. Trimming it here resolved EPM 4967
                msPersonID = Trim(vResults2Dim(1, 1))
                ' The encounter id is trimmed the same way as the person id, because Save writes
                ' both with the leading-space format.
                msEncID = Trim(vResults2Dim(2, 1))
                msEncounterDate = Trim(vResults2Dim(4, 1))

                ' item_type decides where item_id goes. For example, item_type "19" sets
                ' DocumentId and "3" sets msTemplateID. Any other value, or a null, leaves both
                ' fields as they were.
                If vResults2Dim(6, 1) <> Nothing Then
                    If vResults2Dim(6, 1) = ngDocumentID.ToString() Then
                        DocumentId = vResults2Dim(5, 1)
                    ElseIf vResults2Dim(6, 1) = ngTemplateID.ToString() Then
                        msTemplateID = vResults2Dim(5, 1)
                    End If
                End If

                ' The function name and type are copied untrimmed, and a null column replaces any
                ' value the caller set.
                msFunctionName = vResults2Dim(7, 1)
                msFunctionType = vResults2Dim(8, 1)

            Else
                ' When no row matches, only the flag is cleared. The person, encounter and item
                ' fields keep their earlier values.
                mbLoaded = False
            End If

        Catch ex As Exception

            ' The error is reported and not rethrown. If the failure happens before the row count
            ' is checked, mbLoaded keeps its value from any earlier Load.
            mcMisc.MMErrorMsg(ex, "MITAREXActiveStations", "Load")

        Finally

            vResults2Dim = Nothing
            oTrans = Nothing

        End Try

    End Sub

#End Region

#Region "Public Method: Save()"

#Region "Notes"
    ' *******************************************************************************
    '   Method:     Save
    '
    '   Purpose:    Saves active stations by removing the current station's
    '               entry for this product and inserting the current info.
    '
    '               Info saved includes Station ID, Enterprise ID, Practice ID,
    '               User ID, Person ID, Enc ID, Location ID, Encounter Date,
    '               Product ID, OSUserName, and Hwnd
    '
    '   Inputs:     None.
    '
    '   Outputs:    None.
    ' *******************************************************************************
#End Region
    ''' <summary>
    ''' The order of steps matters. The delete must run before the insert so that each station and
    ''' product keeps one row. The exclusion lookup runs after the delete, so it only sees rows of
    ''' other products.
    ''' </summary>
    Public Sub Save()

        Dim oTrans As MITAREXTransType
        Dim iErrCode As Integer
        Dim iStatus As Integer
        Dim vParams As Object()
        Dim vResults2Dim(,) As String
        Dim iCount As Integer
        Dim iFA As Integer
        Dim iSize As Short

        Dim isSSOEnabled As Boolean
        Dim isSSOOnline As Boolean
        Dim resp As Dictionary(Of String, String)
        Try
            ' Delete catches and reports its own errors, so Save goes on to insert even if the
            ' delete failed.
            Delete()
            vParams = Nothing
            oTrans = New MITAREXTransType()

            'Check if passed in person ID is in exclusion
            If (Not IsNothing(msPersonID)) AndAlso (msPersonID <> Nothing) AndAlso CheckIfInExclusion(msPersonID) Then

                With oTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "active_stations"
                    .Columns = "person_id"
                    .Where = String.Format("WHERE station_id = '{0}' AND user_id = '{1}' AND practice_id = '{2}'" _
                                         & " AND person_id <> '{3}' AND person_id IS NOT NULL", Replace(msStationID, "'", "''"), mlUserID.ToString, Replace(msPracticeID, "'", "''"), Replace(msPersonID, "'", "''"))
                End With

                iSize = 0
                iStatus = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vResults2Dim, iSize, iCount))

                If iCount <= 0 Then
                    msPersonID = Nothing
                Else
                    ' Only the first returned row is taken, and it is not trimmed. No ORDER BY is
                    ' set, so which row comes first depends on the database.
                    msPersonID = vResults2Dim(1, 1)
                End If

            End If

            With oTrans
                .Init()
                .Trans = "INSERT "
                .Table = "active_stations"
                ' Each Vars index matches the position in VarColumns, so 1 is station_id through
                ' to 16 for jsession_id. Adding a column means adding a new index in the same
                ' order.
                .VarColumns = "station_id, enterprise_id, practice_id, user_id, person_id, enc_id, location_id, encounter_date, product_id, os_user_name, hwnd, item_id,item_type ,function_name,function_type, jsession_id "
                .Vars(1) = Trim(msStationID)
                .Vars(2) = Trim(msEnterpriseID)
                .Vars(3) = Trim(msPracticeID)
                .Vars(4) = mlUserID.ToString
                .Vars(5) = msPersonID
                ' Person, encounter and location ids get the SQLSERVERLEADINGSPACE format. Load
                ' trims the person and encounter ids when it reads them back.
                .VarFormat(5) = TransTypeFormat.SQLSERVERLEADINGSPACE
                .Vars(6) = msEncID
                .VarFormat(6) = TransTypeFormat.SQLSERVERLEADINGSPACE
                .Vars(7) = msLocationID
                .VarFormat(7) = TransTypeFormat.SQLSERVERLEADINGSPACE
                .Vars(8) = Trim(msEncounterDate)
                .Vars(9) = ProductId.ToString
                .Vars(10) = Trim(msOSUserName)
                .Vars(11) = mlHwnd.ToString
                ' A document id takes priority over a template id. If both are empty, item_id and
                ' item_type are not assigned and keep whatever Init leaves in them.
                If (msDocumentId <> Nothing) Then
                    .Vars(12) = msDocumentId
                    .Vars(13) = ngDocumentID.ToString()
                ElseIf (msTemplateID <> Nothing) Then
                    .Vars(12) = msTemplateID
                    .Vars(13) = ngTemplateID.ToString()
                End If
                .Vars(14) = msFunctionName
                .Vars(15) = msFunctionType
                .Vars(16) = msJSessionId
            End With

            ' The row is inserted before the session check, so the stored jsession_id does not
            ' depend on whether single sign-on accepts it.
            iStatus = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans))
            ' The session check runs only when a JSessionId is set and single sign-on reports that
            ' it is both enabled and online.
            If (msJSessionId <> "") Then
                isSSOEnabled = False
                isSSOOnline = False
                resp = New Dictionary(Of String, String)
                isSSOEnabled = GalraNo.Shared.AppAccess.AALayer.IsSSOEnabled()
                isSSOOnline = GalraNo.Shared.AppAccess.AALayer.IsSSOOnline()
                If (isSSOEnabled And isSSOOnline) Then
                    resp = GalraNo.Shared.AppAccess.AALayer.JSessionIdIsValid(msJSessionId)
                    ' A response with HttpResponseCode "OK" (in any letter case) makes the session
                    ' id the SAML token and pushes it to all sessions of this station and user. A
                    ' response that lacks the key triggers clean-up. A response with the key but
                    ' another code does nothing.
                    If (resp.ContainsKey("HttpResponseCode")) Then
                        If (resp.Item("HttpResponseCode").ToUpper = "OK") Then
                            SamlToken = JSessionId
                            GalraNo.Shared.AppAccess.AALayer.SetJSessionId(JSessionId)
                            GalraNo.Shared.AppAccess.AALayer.UpdatedAllSessionsWithSamlToken(msStationID, mlUserID.ToString, msJSessionId)
                        End If
                    Else
                        GalraNo.Shared.AppAccess.AALayer.CleanUpInvalidJSessionId(JSessionId)
                    End If
                End If
            End If

            ' VB's And does not short-circuit, so GetUniversalPref queries the database on every
            ' Save even when mbLoaded is False or there is no person.
            If GetUniversalPref() And mbLoaded And msPersonID <> Nothing Then

                With oTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "active_stations"
                    .VarColumns = "person_id"
                    .Vars(1) = msPersonID
                    .VarFormat(1) = TransTypeFormat.SQLSERVERLEADINGSPACE
                    ' The update is filtered only by station, so every product's and every user's
                    ' row for this station gets the same person id.
                    .Where = "WHERE station_id = '" & Replace(Trim(msStationID), "'", "''") & "'"
                End With

                iStatus = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans))

            End If


        Catch ex As Exception

            mcMisc.MMErrorMsg(ex, "MITAREXActiveStations", "Save")

        Finally

            ' The document id is cleared even when Save failed, so a retry must set DocumentId
            ' again.
            msDocumentId = Nothing
            vResults2Dim = Nothing
            oTrans = Nothing

        End Try

    End Sub

#End Region

#Region "Public Method: Delete()"

#Region "Notes"
    ' ****************************************************************************************
    '   Method:     Delete
    '
    '   Purpose:    Deletes active station information when unloading the active station
    '               object.
    '
    '   Inputs:     None.
    '   Outputs:    None.
    ' ****************************************************************************************
#End Region

    ''' <summary>
    ''' Removes this station's rows for the current ProductId, across all users. Save calls it
    ''' first, and it can also be called on its own.
    ''' </summary>
    Public Sub Delete()

        Dim oTrans As MITAREXTransType
        Dim iErrCode As Integer
        Dim iStatus As Integer
        Dim vParams As Object()

        Try

            oTrans = New MITAREXTransType()
            vParams = Nothing

            With oTrans
                .Init()
                .Trans = "DELETE"
                .Table = "active_stations"
                ' The product id is concatenated unquoted as a number, while the station id is
                ' quoted with its quotes doubled.
                .Where = "WHERE station_id = '" & Replace(msStationID, "'", "''") & "' AND product_id = " & ProductId
            End With

            iStatus = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans))

        Catch ex As Exception

            mcMisc.MMErrorMsg(ex, "MITAREXActiveStations", "Delete")

        Finally

            oTrans = Nothing

        End Try

    End Sub

#End Region

#Region "Private Method: GetUniversalPref()"

#Region "Notes"
    ' *******************************************************************************
    '   Method:     GetUniversalPref
    '   Purpose:    Loads the Sync All Apps preference from the Preference List.
    '
    '   Inputs:     None.
    '   Outputs:    Boolean representing if the preference
    '               is set (True) or not set (False).
    ' *******************************************************************************
#End Region

    ''' <summary>
    ''' Returns True only when the enterprise-wide row (user_id -1) for preference 161 holds the
    ''' value 1. A missing row, another value, or any error gives False.
    ''' </summary>
    Private Function GetUniversalPref() As Boolean

        Dim oTrans As MITAREXTransType
        Dim iStatus As Integer
        Dim iErrCode As Short
        Dim vResults2Dim(,) As String = Nothing
        Dim iSize As Short
        Dim iCount As Integer

        GetUniversalPref = False

        Try

            oTrans = New MITAREXTransType()

            With oTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "preference_value"
                .Table = "preference_list"
                ' The preference id is written as a quoted literal, for example preference_id =
                ' '161'.
                .Where = "WHERE preference_id = '" & ngSyncAllApps & "' AND user_id = -1"
            End With

            iSize = 0
            iStatus = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vResults2Dim, iSize, iCount))

            If iCount > 0 Then
                ' A string is compared with a number here, so the value is converted to a number:
                ' "1" gives True and "0" gives False. A non-numeric value raises an error, which
                ' the Catch reports, and the function returns False.
                If vResults2Dim(1, 1) = 1 Then
                    GetUniversalPref = True
                End If
            End If

        Catch ex As Exception

            mcMisc.MMErrorMsg(ex, "MITAREXActiveStations", "GetUniversalPref")

        Finally

            vResults2Dim = Nothing
            oTrans = Nothing
        End Try

    End Function

#End Region

#Region "Private Method: CheckIfInExclusion()"

#Region "Notes"
    ' ****************************************************************************************
    '   Method:     CheckIfInExclusion
    '
    '   Purpose:    Checks if the passed in person is on the exclusion list
    '
    '   Inputs:     sPersonID - The patient ID to check against
    '
    '   Outputs:    Boolean where True means the person is excluded and false means otherwise
    ' ****************************************************************************************

#End Region


    ''' <summary>
    ''' Counts the rows in user_person_filter that are marked excluded (excl_ind 'Y') for this
    ''' practice, user and person. The result is True when the count is above zero. Although
    ''' sPersonID is passed ByRef, it is only read.
    ''' </summary>
    Private Function CheckIfInExclusion(ByRef sPersonID As String) As Boolean
        Dim oTrans As MITAREXTransType
        Dim vResults2Dim As String(,) = Nothing
        Dim iSize As Short
        Dim iStatus As Short
        Dim iCount As Integer

        Try

            CheckIfInExclusion = False

            oTrans = New MITAREXTransType()
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "user_person_filter up"
                .Columns = "COUNT(*) "
                ' The practice id is trimmed before its quotes are doubled. The person id is not
                ' trimmed, so stray spaces in it would make the match fail.
                .Where = "WHERE excl_ind = 'Y' AND up.practice_id = '" & Replace(Trim(msPracticeID), "'", "''") & "' AND up.person_id = '" & Replace(sPersonID, "'", "''") & _
                         "' AND up.user_id = " & mlUserID.ToString
            End With

            ' iSize is never assigned here, so it is passed with its default of 0, the same value
            ' the other queries set explicitly.
            iStatus = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vResults2Dim, iSize, iCount))
            If iCount > 0 Then
                If vResults2Dim(1, 1) > 0 Then
                    CheckIfInExclusion = True
                End If
            End If
        Catch ex As Exception
            ' Unlike the other methods, this one shows errors in a message box instead of
            ' MMErrorMsg. It then returns False, so Save treats the person as not excluded.
            MessageBox.Show(ex.Message)
        End Try
    End Function
#End Region

End Class
