' Implements part of the INGEPMCDB database interface over ODBC: audit fields for updates,
' last-modified timestamps and row counts, zip code lookups, system preferences and start-up of
' the connection environment. Start-up runs ReadIniSettings, which uses GetDataSourceInfo to fill
' the current macConstants entry, then connects through DBConnect and reads preferences that may
' set up a second connection for image storage. Most queries are built as a MITAREXTransType
' describing a SELECT and passed to DBLoadArray, which fills a 1-based Values(column, row) grid
' plus column and row counts. meConnectionID is shared state that picks the macConstants entry in
' use, and the calls shown treat -1 from DBConnect, DBLoadArray and DBRefreshMasters as success.
#Region "Compile Options"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Data

#End Region

Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB
#Region "Fields and Properties"

#End Region
#Region "Private Constants"

    ''' <summary>
    ''' Key passed to EncryptPassword and DecryptPassword for the UID value of a data source section
    ''' in the INI file.
    ''' </summary>
    Private Const ngUserKey As String = "<USER_ENCRYPTION_KEY>"
    ''' <summary>
    ''' Key passed to EncryptPassword and DecryptPassword for the PWD value of the same section,
    ''' kept apart from the user key.
    ''' </summary>
    Private Const ngPassKey As String = "<PASSWORD_ENCRYPTION_KEY>"

#End Region
#Region "Required ODBC Declarations"

#End Region
#Region "Global Data Declaration"

#End Region
#Region "NGEPMCDBODBCAPI Methods"

    ''' <summary>
    ''' Builds a fragment for the SET list of an UPDATE that stamps the audit columns. For a current
    ''' user ABC it returns modified_by=ABC,modify_timestamp=getdate(), so the server clock supplies
    ''' the time. The user name is joined in as it stands, with no quotes added.
    ''' </summary>
    Public Function DBGetUpdateSignature() As String Implements INGEPMCDB.DBGetUpdateSignature

        Dim sUpdateSignature As String
        sUpdateSignature = "modified_by=" + mcMisc.User + ",modify_timestamp=getdate()"
        Return sUpdateSignature

    End Function



    ''' <summary>
    ''' Returns the code from DBLoadArray, or 0 after an error has been shown in a message box. The
    ''' results are written back into the fields of cTransTS, because the query is run through a
    ''' separate local transaction object. An sMode that matches none of the listed modes leaves
    ''' Columns unset.
    ''' </summary>
    Public Function DBGetTimeStamp _
  (ByVal cTransTS As MITAREXTransTSType,
   ByVal sMode As String) As Short _
   Implements INGEPMCDB.DBGetTimeStamp

        'Get the Last Modification Date and Time for a Table or Tables in the database.
        'Use one of the following Modes:
        '
        '   TSONLY -    Given a transaction, table and where clause, the timestamp for the last modification
        '                 will be returned in the variable sTransTS.
        '               Example:
        '                 Call EPM_GetTimeStamp(mitaRexTransTSType,"TSONLY")
        '
        '   SINGLE -    Given a transaction, table and where clause, the timestamp and the user_name for
        '                 the last modification will be returned in the variable sTransTS for the modification
        '                 date and in the variable gsTSUser for the user name (gsTSUser is a global variable).
        '               Example:
        '                 Call EPM_GetTimeStamp(mitaRexTransTSType,"SINGLE")
        '
        '   EXECMANY -  Given ANY transaction (SELECT), a table and a where clause, a count and timestamp
        '                 will be returned in the variable mitaRexTransTSType.iRows.  If the transaction returns just one
        '                 row, then the actual modification date will be
        '                 returned.  If more than one row is returned, then the most recent modification date
        '                 will be returned.  NOTE:  the variable mitaRexTransTSType.iRows will contain the actual number of
        '                 rows and NOT the modified date for the timestamp
        '               Example:
        '                 Call EPM_GetTimeStamp(mitaRexTransTSType,"EXECMANY")
        '   USER -       Given a transaction, table and where clause, the timestamp and the user_name for
        '                 the last modification will be returned in the variables ts_date for the modification
        '                 date and in the variable gsTSUser for the user name (gsTSUser is a global variable).
        '               Example:
        '                 Call EPM_GetTimeStamp(mitaRexTransTSType,"USER")

        'Side Effects:  will change mitaRexTransTSType.Trans to 'Select'
        'Side Effects:  will fill Global variable gsTSUser
        Dim cTrans As New MITAREXTransType
        Dim iCol As Short, iRow As Integer, iRow_ct, iRet As Short
        Dim sTable As String


        Dim Values As String(,) = Nothing

        On Error GoTo ODBC_Err

        'NG37002-Start   To handle different seperator in from clause
        sTable = Trim(String_parse(cTransTS.Table, ",", 1, 1))

        If InStr(1, sTable, " ") > 0 Then

            sTable = Trim(String_parse(sTable, " ", 2, 2))
        End If

        cTrans.Trans = "Select"
        cTrans.Table = cTransTS.Table
        cTrans.Where = cTransTS.Where

        Select Case sMode
            Case "TSONLY"
                cTrans.DBSys = 1
                ' Only SQL Server keeps the last change in modify_timestamp. Every other DBMS
                ' value reads row_timestamp, and this choice is repeated in each mode below.
                Select Case meDBMS
                    Case DBMSList.ngSqlServer
                        cTrans.Columns = "MAX(" + sTable + ".modify_timestamp)"
                    Case Else
                        cTrans.Columns = "MAX(" + sTable + ".row_timestamp)"
                End Select

            Case "SINGLE"
                cTrans.DBSys = 1
                Select Case meDBMS
                    Case DBMSList.ngSqlServer
                        cTrans.Columns = "" + sTable + ".modify_timestamp," + sTable + ".modified_by"
                    Case Else
                        cTrans.Columns = ("" & sTable) + ".row_timestamp," & sTable & ".modified_by"
                End Select
            Case "EXECMANY"
                cTrans.DBSys = 1
                Select Case meDBMS
                    Case DBMSList.ngSqlServer
                        cTrans.Columns = "MAX(" + sTable + ".modify_timestamp),COUNT(*)"
                    Case Else
                        cTrans.Columns = "MAX(" + sTable + ".row_timestamp),COUNT(*)"
                End Select
                'NG37002-End
            Case "USER"
                ' Only USER mode sets a timestamp format on column 1, and only USER mode leaves
                ' DBSys unset.
                cTrans.FormatCol(1) = TransTypeFormat.mmFormatTimeStamp
                Select Case meDBMS
                    Case DBMSList.ngSqlServer
                        cTrans.Columns = "" + sTable + ".modify_timestamp," + sTable + ".modified_by"
                    Case Else
                        cTrans.Columns = ("" & sTable) + ".row_timestamp," & sTable & ".modified_by"
                End Select
        End Select

        iRet = DBLoadArray(cTrans, Values, iCol, iRow, Nothing)

        ' All outputs are cleared before the row check. A call that finds no rows then returns
        ' blanks and "<not available>" instead of values left over from an earlier call.
        gsTSUser = "<not available>"

        cTransTS.Timestamp = String.Empty
        cTransTS.Rows = 0
        cTransTS.User = String.Empty

        ' With no rows the return code from DBLoadArray is still passed back, so the caller has to
        ' check Timestamp as well as the result.
        If iRow < 1 Then
            gsTSUser = "<not available>"
            GoTo Cleanup
        End If

        Select Case sMode
            Case "TSONLY", "EXECMANY", "SINGLE"
                cTransTS.Timestamp = QPTrim(Values(1, 1))
                If sMode = "SINGLE" Then
                    cTransTS.User = QPTrim(Values(2, 1))
                    gsTSUser = cTransTS.User
                    cTransTS.Rows = 1
                End If
                If sMode = "EXECMANY" Then
                    ' With GROUP BY, each group comes back as its own row, so Rows is the number
                    ' of groups and the timestamp is the greatest of the row values. These values
                    ' are compared as strings. With three groups stamped A<B<C, the result is
                    ' Rows=3 and Timestamp=C.
                    If InStr(1, UCase(cTrans.Where), " GROUP BY ") > 0 Then 'modify_timestamp
                        cTransTS.Rows = iRow
                        For iRow_ct = 1 To iRow
                            If cTransTS.Timestamp < QPTrim(Values(1, iRow_ct)) Then
                                cTransTS.Timestamp = QPTrim(Values(1, iRow_ct))
                            End If
                        Next iRow_ct
                    Else
                        ' Without grouping there is a single row, and its second column is
                        ' COUNT(*). Val followed by CInt turns text such as "42" into 42.
                        cTransTS.Rows = CInt(Val(QPTrim(Values(2, 1))))
                    End If
                End If
            Case "USER"
                ' cTransTS.Timestamp was blanked above, so any non-empty cTrans.Timestamp is
                ' copied across. The loop then takes the user from the first row whose column 1
                ' equals that value exactly, and leaves "<not available>" if no row matches.
                If cTrans.Timestamp > cTransTS.Timestamp Then
                    cTransTS.Timestamp = cTrans.Timestamp
                End If
                For iRow_ct = 1 To iRow
                    If cTransTS.Timestamp = QPTrim(Values(1, iRow_ct)) Then
                        cTransTS.User = QPTrim(Values(2, iRow_ct))
                        gsTSUser = cTransTS.User
                        Exit For
                    End If
                Next iRow_ct
        End Select

Cleanup:
        cTrans = Nothing
        DBGetTimeStamp = iRet
        Exit Function

        'Error Handling
ODBC_Err:
        ' Reached for any runtime error in the method. It shows a common error title and text
        ' naming this function, then returns 0.
        Dim sTitle, sMsg As String

        mcMisc.GetCommonStrings(mcMisc.ERROR_MSG, sTitle, sMsg)
        MsgBox(sTitle + " (" + sMsg + ")" + " - Function 'DBGetTimeStamp'")
        DBGetTimeStamp = 0

    End Function

    ''' <summary>
    ''' Counts the rows a transaction would return by running COUNT(*) with the same Table and
    ''' Where. It returns -1 when such a count cannot stand in for the real query: SELECT DISTINCT,
    ''' GenSQL of 2, HAVING (which this code looks for in OrderBy), or UNION inside Where. It also
    ''' returns -1 when the count query does not give exactly one row.
    ''' </summary>
    Private Function DBGetCount(ByRef cTrans As MITAREXTransType) As Integer

        Dim Values As String(,) = Nothing
        Dim iCol As Short, iRow As Integer, iRet As Short
        Dim cTmpTrans As New MITAREXTransType

        If Not UCase(Trim(cTrans.Trans)) = "SELECT DISTINCT" And Not cTrans.GenSQL = 2 Then
            If InStr(UCase(cTrans.OrderBy), " HAVING ") > 0 Then
                DBGetCount = -1
            ElseIf InStr(UCase(cTrans.Where), " UNION ") > 0 Then '^12/15/05
                DBGetCount = -1
            Else
                With cTmpTrans
                    .Columns = "COUNT(*)"
                    .Trans = "Select"
                    .Table = cTrans.Table
                    .Where = cTrans.Where
                End With
                iRet = DBLoadArray(cTmpTrans, Values, iCol, iRow, Nothing)
                ' A plain COUNT(*) without grouping yields one row. Any other row count is taken
                ' as an SQL failure, so a message box is shown and -1 is returned.
                If iRow = 1 Then
                    DBGetCount = CInt(QPTrim(Values(1, 1)))
                Else
                    mcMisc.ShowMessageBox(
                        "NGEPMODBC::NGEPMCDB::DBGetCount - SQL Error - Check ODBC Error Log for details.",
                        MsgBoxStyle.OkOnly, "")
                    DBGetCount = -1
                End If
            End If
        Else
            DBGetCount = -1
        End If

        cTmpTrans = Nothing

    End Function

    ''' <summary>
    ''' Loads city, state and the other zip fields into the controls in oTrans. iFields picks how
    ''' many of the five listed columns are used, starting from city; for example, iFields=2 asks
    ''' only for city and state.
    ''' </summary>
    Public Function DBGetZipData _
        (ByVal oTrans() As Object,
        ByVal sZip As String,
        ByVal iFields As Short) As Short _
        Implements INGEPMCDB.DBGetZipData

        Dim cTrans As New MITAREXTransType
        Dim iRet As Short

        On Error GoTo ODBC_Err

        With cTrans
            .Trans = "Select"
            .Table = "zip_mstr"
            .Columns = String_parse("city,state,county_id,country_id,area_code", ",", 1, iFields)
            ' Column 2 has no code list while the maximum lengths are set, and gets ct_state only
            ' just before the data load. County and country get code lists only when at least
            ' three fields are requested.
            .CodeListFile(2) = String.Empty
            If iFields > 2 Then
                .CodeListFile(3) = "ml_county"
                .CodeListFile(4) = "ml_country"
            End If
            ' Single quotes are doubled so the zip stays inside the SQL literal; O'X becomes where
            ' zip = 'O''X'.
            .Where = "where zip = '" & Replace(sZip, "'", "''") & "'"
        End With

        iRet = DBSetMaxLengths(oTrans, cTrans, Nothing)

        cTrans.CodeListFile(2) = "ct_state"
        iRet = DBLoadSingle(oTrans, cTrans, Nothing)
        DBGetZipData = iRet
        Exit Function

' Errors reach this point and return 0.
ODBC_Err:
        iRet = 0
        DBGetZipData = iRet

    End Function

    Public Sub ExecuteNonQueryOneParameter _
           (ByVal abValue() As Byte,
           ByVal iCurrSize As Integer) _
           Implements INGEPMCDB.ExecuteNonQueryOneParameter

    End Sub

#Region "Environment Functions"

    ''' <summary>
    ''' Sets up the primary connection and the application state, returning -1 on success. A failed
    ''' connect, or a failed CT or ML refresh, exits at once with that code. On the full path the
    ''' result is the code from the last DBRefreshMasters call made. oFrm is late-bound, so only its
    ''' Handle is used.
    ''' </summary>
    Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing,
                                      Optional ByVal bSkipMasters As Boolean = False,
                                      Optional ByVal sConnectionString As String = Nothing) As Short _
    Implements INGEPMCDB.DBInitEnvironment
        'oFrm is the main application form

        Dim iLen As Integer
        Dim iRet As Short

        Dim sWinDir As New VB6.FixedLengthString(255)

        meConnectionID = ConnectionType.ngConnectionPrimary

        MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'ReadIniSettings()'...")
        ' With Option Strict Off, comparing to Nothing is also true for an empty string. INI
        ' settings are therefore read unless a non-empty connection string is supplied.
        If sConnectionString = Nothing Then
            ReadIniSettings()
        End If
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'ReadIniSettings()'...")

        gsComputerName = SystemInformation.ComputerName

        Dim sUserName As New VB6.FixedLengthString(255)

        iLen = GetUserName(sUserName.Value, 255)

        ' GetUserName fills a 255-character fixed buffer, and the name is cut at the first null
        ' character.
        If iLen > 0 Then gsUserName = Left(sUserName.Value, InStr(sUserName.Value, vbNullChar) - 1)

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'DBConnect()'...")

        ' A connect is tried only when neither handle exists for the primary entry. If a
        ' connection is already open, InitDatabaseSettings is called instead.
        If macConstants(meConnectionID).Hdbc = 0 AndAlso macConstants(meConnectionID).Henv = 0 Then

            If oFrm Is Nothing Then
                iRet = DBConnect(0, macConstants(meConnectionID).DSN, True)
            Else
                iRet = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, True)
            End If

            ' After a successful first connect, Conn is cleared. When a form is given, DBConnect
            ' is called again with False, and a failure of either call exits with its code.
            If iRet <> -1 Then
                macConstants(meConnectionID).Conn = String.Empty

                If oFrm IsNot Nothing Then
                    iRet = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, False)
                End If

            End If

            If iRet <> -1 Then GoTo DBEnvirFuncExit

        Else
            InitDatabaseSettings()

        End If

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'DBConnect()'...")

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'ReadSystemPreferences()'...")
        ReadSystemPreferences()
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'ReadSystemPreferences()'...")

        ' The image connection is tried only when ReadSystemPreferences has chosen the alternate
        ' DSN. Its result is overwritten by the master refreshes below.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            iRet = ConnectToAlternateDSN(Nothing)
        End If

        glLogoutTimer = CInt(DateAndTime.Timer)
        gbLogoutBypassFlag = 0

        ' The INIT_CT and INIT_ML refreshes always run and their results are not checked. The full
        ' CT and ML loads run unless bSkipMasters is set, and each one must return -1 for start-up
        ' to go on.
        iRet = DBRefreshMasters("INIT_CT")
        iRet = DBRefreshMasters("INIT_ML")

        If Not bSkipMasters Then
            iRet = DBRefreshMasters("CT")
            If iRet <> -1 Then GoTo DBEnvirFuncExit
            iRet = DBRefreshMasters("ML")
            If iRet <> -1 Then GoTo DBEnvirFuncExit
        End If

        DBInitMaxLengths()

        gbShowDBMousePointer = True
        ' Starting values for the last-known database and local date times, which are kept one
        ' month apart.
        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990"
        gbTSEnableFlag = False

        iLen = GetTempPath(255, sWinDir.Value)

        ' The temp path is cut at its null terminator and trimmed, then changed to its short form.
        msTempDirPath = Trim(Left(sWinDir.Value, InStr(sWinDir.Value, vbNullChar) - 1))

        msTempDirPath = GetShortName(msTempDirPath)

        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: Before Calling 'InitApp()'...")
        With mcApp
            .MMMisc = mcMisc
            .InitApp()
        End With
        MMMisc.WriteToDebugLogFile("In NGEPMBODBCAPI::DBInitEnvironment: After Calling 'InitApp()'...")

DBEnvirFuncExit:

        DBInitEnvironment = iRet

    End Function

    ''' <summary>
    ''' Connects the primary entry to a DSN the caller names, for use when the connection is made
    ''' outside the normal start-up. It does less than DBInitEnvironment: no system preferences, no
    ''' image connection and no master refresh. User and password from the INI file are replaced
    ''' only by non-empty arguments.
    ''' </summary>
    Public Function DBInitDSN _
        (ByVal sDSN As String,
        Optional ByVal sDBUser As String = "",
        Optional ByVal sDBPassword As String = "") As Short _
        Implements INGEPMCDB.DBInitDSN
        'To be used if/when there are various connections within the app or if the initial connection is done outside the dll.

        Dim iLen, iRet As Integer
        Dim oImages As MITAREXImages = New MITAREXImages
        Dim sTempPath As New VB6.FixedLengthString(255)

        meConnectionID = ConnectionType.ngConnectionPrimary

        MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")

        ReadIniSettings()

        macConstants(meConnectionID).DSN = sDSN
        If sDBUser <> String.Empty Then macConstants(meConnectionID).DBUser = sDBUser
        If sDBPassword <> String.Empty Then macConstants(meConnectionID).DBPassword = sDBPassword

        gsComputerName = SystemInformation.ComputerName
        Dim sBuffer As New VB6.FixedLengthString(255)

        iLen = GetUserName(sBuffer.Value, 255)

        If iLen > 0 Then gsUserName = Left(sBuffer.Value, InStr(sBuffer.Value, vbNullChar) - 1)

        ' A connect failure exits with the code from DBConnect before the timers, temp path and
        ' application are set up.
        If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then
            iRet = DBConnect(0, macConstants(meConnectionID).DSN, True)
            If iRet <> -1 Then GoTo DBInitDSNExit
        End If

        glLogoutTimer = CInt(DateAndTime.Timer)
        gbLogoutBypassFlag = 0

        gbShowDBMousePointer = True
        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990"
        gbTSEnableFlag = False

        iLen = GetTempPath(255, sTempPath.Value)
        msTempDirPath = Trim(Left(sTempPath.Value, InStr(sTempPath.Value, vbNullChar) - 1))
        msTempDirPath = GetShortName(msTempDirPath)

        With mcApp
            .MMMisc = mcMisc
            .InitApp()
        End With

        DBInitMaxLengths()

DBInitDSNExit:

        DBInitDSN = iRet

    End Function


    ''' <summary>
    ''' Reads site and image-storage preferences from the joined sys_info and local_site_info
    ''' tables. Only exactly one row from a successful load is used. Anything else falls back to
    ''' reading the site values from local_site_info alone, with same-DSN image storage.
    ''' </summary>
    Public Sub ReadSystemPreferences() Implements INGEPMCDB.ReadSystemPreferences

        Dim cTrans As New MITAREXTransType
        Dim Values As String(,) = Nothing
        Dim iCol As Short, iRow As Integer, iRet As Short

        On Error GoTo ODBC_Err

        With cTrans
            .Init()
            .Trans = "Select"
            .Table = "sys_info, local_site_info"
            .Columns = "EPM_image_storage_type, EPM_image_UNC_path, " &
                    "EPM_image_alt_data_source, site_id, replication_role, " &
                    "isnull(epm_pay_entry_acct_limit,0), " &
                    "report_read_unc_ind, single_signon_parms "
            ' single_signon_parms is read with the long-text format.
            .FormatCol(8) = TransTypeFormat.mmFormatLongText 'FIN-2936

        End With

        iRet = DBLoadArray(cTrans, Values, iCol, iRow, Nothing)

        If iRet <> -1 Or iRow <> 1 Then
            'Set default image storage parameters to ngImageStorageSameDSN.
            meImageStorage = ImageStorageType.ngImageStorageSameDSN

            'Read the TFP application storage settings from the local_site_info table.
            '(TFS 11931, 2007/07/03, Allow TFP to run off the new local_site_info table)

            With cTrans
                .Init()
                .Trans = "Select"
                .Table = "local_site_info"
                .Columns = "site_id, replication_role"
            End With

            iRet = DBLoadArray(cTrans, Values, iCol, iRow, Nothing)

            If iRow >= 1 Then
                mcMisc.SiteID = Values(1, 1)
                If String.IsNullOrEmpty(mcMisc.SiteID) Then
                    mcMisc.SiteID = "000"
                Else
                    ' The site id is padded with spaces or cut so that it is always three
                    ' characters: "7" becomes "7  " and "ABCD" becomes "ABC". An empty value
                    ' becomes "000".
                    mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
                End If
                mcMisc.RepRole = Values(2, 1)
            Else
                'Default Siteid to 000 when record is not found
                mcMisc.SiteID = "000"
                mcMisc.RepRole = vbNullString
            End If

        Else
            If IsNumeric(Values(1, 1)) Then
                ' Storage types that are not numeric fall back to same-DSN storage.
                meImageStorage = CShort(Values(1, 1))
            Else
                meImageStorage = ImageStorageType.ngImageStorageSameDSN
            End If
            msUNCPath = Values(2, 1)
            msImageStorageDSN = Values(3, 1)
            ' The image connection entry takes its DSN from EPM_image_alt_data_source and reuses
            ' the primary user and password. ConnectToAlternateDSN then uses this entry.
            macConstants(ConnectionType.ngConnectionImages).DSN = msImageStorageDSN
            macConstants(ConnectionType.ngConnectionImages).DBUser = macConstants(ConnectionType.ngConnectionPrimary).DBUser
            macConstants(ConnectionType.ngConnectionImages).DBPassword = macConstants(ConnectionType.ngConnectionPrimary).DBPassword

            mcMisc.SiteID = Values(4, 1)
            If String.IsNullOrEmpty(mcMisc.SiteID) Then
                mcMisc.SiteID = "000"
            Else
                mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
            End If
            mcMisc.RepRole = Values(5, 1)
            'EIP 4646
            mcMisc.PaymentEntryAccountLimit = CInt(IIf(Values(6, 1) = 0, 1000, CInt(Values(6, 1))))
            mcMisc.ReportReadUncInd = Values(7, 1)
            mcMisc.SingleSignOnParms = Values(8, 1)

        End If

        cTrans = Nothing
        Values = Nothing

' Reached both after the normal path and after any runtime error, so errors in this method are
' dropped silently.
ODBC_Err:
        Exit Sub

    End Sub
    ''' <summary>
    ''' Connects the image-storage entry of macConstants if it has no handles yet. The result is set
    ''' to -1 at the start and not changed later, so a failure shows only through mbAltDSNFailed and
    ''' the message box.
    ''' </summary>
    Private Function ConnectToAlternateDSN(ByVal oFrm As Form) As Short

        Dim iRet As Short
        ConnectToAlternateDSN = -1

        ' meConnectionID is switched to the image entry around DBConnect. It is set back to
        ' primary before returning, so code that reads macConstants(meConnectionID) later sees the
        ' primary entry again.
        meConnectionID = ConnectionType.ngConnectionImages

        If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then

            If oFrm Is Nothing Then
                iRet = DBConnect(0, macConstants(meConnectionID).DSN, True)
            Else
                iRet = DBConnect(oFrm.Handle.ToInt32(), macConstants(meConnectionID).DSN, True)
            End If

            If iRet <> -1 Then
                mbAltDSNFailed = True
                mcMisc.ShowMessageBox("The specified Image Storage DSN is invalid.  " & _
             "Please check the ODBC log file for details.", MsgBoxStyle.Exclamation, "")
            End If
        End If

        'To get back to the default DSN
        meConnectionID = ConnectionType.ngConnectionPrimary

    End Function

    ''' <summary>
    ''' Finds the INI file and loads the error log path and the DSN, user and password into
    ''' whichever macConstants entry meConnectionID selects. Both callers set this to primary first.
    ''' It throws when the Windows directory cannot be found or no INI file name is set.
    ''' </summary>
    Private Sub ReadIniSettings()

        Dim sWinDir As New VB6.FixedLengthString(255)
        Dim sIniFileName As String = String.Empty
        Dim sTmpDSN As String = String.Empty
        Dim sTmpUser As String = String.Empty
        Dim sTmpPwd As String = String.Empty
        Dim iRet As Integer

        'Get the windows directory if one was not passed in.  
        'Check this whenever Windows is called.

        iRet = GetWindowsDirectory(sWinDir.Value, 144)
        If iRet = 0 Then
            Throw New ApplicationException("Unable to determine Windows directory.")
        End If

        'Find out if the ini file name was passed in.
        If mcMisc.IniFileName.Length = 0 Then
            Throw New ApplicationException("No INI file found - " & _
                "mcMisc.IniFileName is blank.")
        End If

        'To retain compatability with previous versions of NGEPM++, check whether the ini 
        '  file name contains the path.  If not, assume the ini file is in the windows dir.

        If InStr(LCase(mcMisc.IniFileName), LCase(Trim(Left(sWinDir.Value, InStr(sWinDir.Value, vbNullChar) - 1)))) = 0 Then
            sIniFileName = Trim(Left(sWinDir.Value, InStr(sWinDir.Value, vbNullChar) - 1)) & "\" & mcMisc.IniFileName
        Else
            sIniFileName = mcMisc.IniFileName
        End If

        gsErrorLogfile = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", "", sIniFileName)

        ' The error log is looked up in ENVIRONMENT, then in ODBC_API, then falls back to
        ' NGEPMODBCError.log in the local directory. A value found only under ODBC_API is copied
        ' into ENVIRONMENT so the next read finds it there.
        If gsErrorLogfile.Length = 0 Then
            'Check for the error log file under the old ODBC_API section 
            'in the event that it's still in the ini file (due to an 
            'incomplete conversion).
            gsErrorLogfile = IniHelper.ReadString("ODBC_API", "ErrorLogfile", "", sIniFileName)
            If gsErrorLogfile.Length = 0 Then
                gsErrorLogfile = mcMisc.LocalDirectory & "NGEPMODBCError.log"
            Else
                'Write this to the new location
                IniHelper.WriteString("ENVIRONMENT", "ErrorLogfile", gsErrorLogfile, sIniFileName)
            End If
        End If

        ' A report server reads its DSN from the ReportSource1 key instead of Source1.
        If mbReportServer Then
            GetDataSourceInfo(sIniFileName, "ReportSource1", sTmpDSN, sTmpUser, sTmpPwd)
        Else
            GetDataSourceInfo(sIniFileName, "Source1", sTmpDSN, sTmpUser, sTmpPwd)
        End If
        macConstants(meConnectionID).DSN = sTmpDSN
        macConstants(meConnectionID).DBUser = sTmpUser
        macConstants(meConnectionID).DBPassword = sTmpPwd

        ' This resets image storage to the same DSN. ReadSystemPreferences may change it after the
        ' connection is made.
        meImageStorage = ImageStorageType.ngImageStorageSameDSN

    End Sub

    ''' <summary>
    ''' Reads a DSN name from the Data Sources section and, when it is not blank, reads UID and PWD
    ''' from the section named after that DSN. A blank DSN leaves sUserName and sPassword as the
    ''' caller passed them.
    ''' </summary>
    Private Sub GetDataSourceInfo(ByVal sIniFileName As String, ByVal sSource As String, ByRef sDSN As String, ByRef sUserName As String, ByRef sPassword As String)

        Dim sPassString As String = String.Empty
        sDSN = IniHelper.ReadString("Data Sources", sSource, "", sIniFileName) 'Checks the Section Data Sources and 
        'key called Source1...Source4.
        If sDSN.Trim.Length > 0 Then

            sUserName = IniHelper.ReadString(sDSN, "UID", "", sIniFileName)  'Returns the User ID

            sPassword = IniHelper.ReadString(sDSN, "PWD", "", sIniFileName) 'Returns the password
            ' A leading "~" marks a value that is already encrypted. It is stripped and the rest
            ' is decrypted. Any other value is returned as read, and its encrypted form with the
            ' "~" added is written back to the file, so after the first read the file holds only
            ' encrypted values.
            If sUserName.StartsWith("~") Then 'If the first character in String is "~", then the UID
                'is assumed to be already encrypted.
                sPassString = Right(sUserName, Len(sUserName) - 1)
                sUserName = DecryptPassword(sPassString, ngUserKey)  'Since UID is in an encrypted form, 
                'decrypt it before returning.

            Else
                'Since we are here, "~" is not there. Lets encrypt the user id and write it back to the ini file.
                sPassString = "~" & EncryptPassword(sUserName, ngUserKey)
                IniHelper.WriteString(sDSN, "UID", sPassString, sIniFileName)

            End If
            If Left(sPassword, 1) = "~" Then 'Same logic as before 
                sPassString = Right(sPassword, Len(sPassword) - 1)
                sPassword = DecryptPassword(sPassString, ngPassKey)
            Else
                'Since we are here, "~" is not there. We will encrypt the password and write it back to the ini file.
                sPassString = "~" & EncryptPassword(sPassword, ngPassKey)
                IniHelper.WriteString(sDSN, "PWD", sPassString, sIniFileName)
            End If
        End If
    End Sub

#End Region

#Region "PrivateFunctions"

    '5.9.1   
    Private Function DBLoadArrayPreProcess(ByRef cTrans As MITAREXTransType,
                                           ByVal iOrigCols As Short) As Short


        ' Works out how many result columns remain once multi-part formats are merged. iRow is the
        ' index of the current logical column's format, and iIndex counts the raw columns consumed
        ' for it. The group sizes are: phone and SSN take 6, MICR and custom date take 4, box and
        ' the time formats take 3, and the formats in the last list take 2. A format outside every
        ' list counts as one column.
        Dim bNewCol As Boolean
        Dim iRetCols, iCol, iRow, iIndex As Short

        DBLoadArrayPreProcess = 0

        iRetCols = iOrigCols
        bNewCol = True
        iRow = 1
        iIndex = 1

        For iCol = 1 To iOrigCols
            ' Only the format code modulo 1000 chooses the group size, so a code plus a multiple
            ' of 1000 is grouped like its base format.
            Select Case cTrans.FormatCol(iRow) Mod 1000
                Case TransTypeFormat.mmFormatNgPhone
                    If iIndex = 6 Then
                        bNewCol = True
                        iRetCols -= 5
                    Else
                        iIndex += 1
                        bNewCol = False
                    End If
                Case TransTypeFormat.mmFormatSSNum
                    If iIndex = 6 Then
                        bNewCol = True
                        iRetCols -= 5
                    Else
                        iIndex += 1
                        bNewCol = False
                    End If
                Case TransTypeFormat.mmFormatMICR,
                    TransTypeFormat.mmFormatCustomDate
                    If iIndex = 4 Then
                        bNewCol = True
                        iRetCols -= 3
                    Else
                        iIndex += 1
                        bNewCol = False
                    End If
                Case TransTypeFormat.mmFormatBox,
                     TransTypeFormat.mmFormatCustomTime,
                     TransTypeFormat.mmFormatTimeStamp,
                     TransTypeFormat.mmFormatTime,
                     TransTypeFormat.mmFormatProtected
                    If iIndex = 3 Then
                        bNewCol = True
                        iRetCols -= 2
                    Else
                        iIndex += 1
                        bNewCol = False
                    End If
                Case TransTypeFormat.mmFormatBox,
                        TransTypeFormat.mmFormatCustomCurrency,
                        TransTypeFormat.mmFormatDate,
                        TransTypeFormat.mmFormatLongText,
                        TransTypeFormat.mmFormatInt,
                        TransTypeFormat.mmFormatDecimal,
                        TransTypeFormat.mmFormatDayOfWeekList,
                        TransTypeFormat.mmFormatMonthOfYearList,
                        TransTypeFormat.mmFormatMod97Check
                    ' Example with four raw columns whose formats are 1=Date and 2=Int. Column 1
                    ' moves iIndex to 2, and column 2 closes the Date group, so the count goes
                    ' from 4 to 3. Columns 3 and 4 close the Int group, giving a final result of
                    ' 2.
                    If iIndex = 2 Then
                        bNewCol = True
                        iRetCols -= 1
                    Else
                        iIndex += 1
                        bNewCol = False
                    End If
            End Select

            ' The format index moves on only when a group is complete, so every raw column in a
            ' group is checked against the same format.
            If bNewCol Then
                iIndex = 1
                iRow += 1
            End If
        Next

        DBLoadArrayPreProcess = iRetCols

    End Function

#End Region

#End Region

End Class
