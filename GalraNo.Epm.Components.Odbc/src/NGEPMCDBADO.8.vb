Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Core.Configuration
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities

Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB

    '-------------------------------------------------------------------------------
    ' Internal Variables
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    ' Internal Variables
    '-------------------------------------------------------------------------------
	
    ''' <summary>
    ''' Returns -1 on success, or the first failing status from DBConnect or the CT/ML master loads.
    ''' Returns 0 without connecting when reading the INI changes the distributed flag. Otherwise it
    ''' returns the last status obtained.
    ''' </summary>
    Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing, Optional ByVal bSkipMasters As Boolean = False,
                                Optional ByVal sConnectionString As String = Nothing) As Short Implements INGEPMCDB.DBInitEnvironment

        'Get the Windows usage [Must be before "ReadIniSettings"]
        'Changed: Don't default an invalid value-force a valid value to be there.
        Dim sUserName As New VB6.FixedLengthString(255)
        Dim iRetVal As Integer   'Return value from registry functions
        Dim iRetVal1 As Integer  'Return value from GetTempPath function

        ' Must be set before ReadIniSettings, which writes the INI's DSN and credentials into
        ' macConstants(meConnectionID).
        meConnectionID = ConnectionType.ngConnectionPrimary
        'Setup the DB cursor
        MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")


        '-------------------------------------------------------
        'Set EPMDB as Distributed if EPM_Site_Info record exists
        '(Moved from this point)
        '-------------------------------------------------------
        Dim bOrgDistributed As Boolean = moParent.IsDistributed

        'Read the .INI file to find the data source
        If sConnectionString = Nothing Then

            ' VB treats an empty string as equal to Nothing, so an empty connection string also
            ' falls back to the INI settings.
            ReadIniSettings()
        End If


        ' ReadIniSettings only ever sets IsDistributed to True. A change here means the INI
        ' switched this session to distributed mode, and the remaining setup is skipped.
        If bOrgDistributed <> moParent.IsDistributed Then

            Exit Function
        End If

        gsComputerName = SystemInformation.ComputerName
        iRetVal = GetUserName(sUserName.Value, 255)
        If iRetVal > 0 Then
            ' Keeps the text up to the first null terminator written by GetUserName. gsUserName
            ' stays unchanged when the call fails.
            gsUserName = Left(sUserName.Value, InStr(sUserName.Value, vbNullChar) - 1)
        End If

        Dim iSQLReturn As Short
        ' A distributed client (not server-side) opens no database connection here and loads no
        ' preferences or image DSN.
        If Not moParent.IsDistributed Or moParent.IsServerSide Then

            ' If a connection already exists, only the database settings are re-initialised.
            If macConstants(meConnectionID).DbConnection Is Nothing Then
                If sConnectionString <> Nothing Then
                    iSQLReturn = DBConnect(Nothing, String.Empty, False, sConnectionString)
                Else
                    ' A window handle of 0 is used without a form and on the server side, where no
                    ' parent window is available.
                    If oFrm Is Nothing Or moParent.IsServerSide Then
                        iSQLReturn = DBConnect(0, macConstants(meConnectionID).DSN)
                    Else
                        iSQLReturn = DBConnect(oFrm.Handle.ToInt32, macConstants(meConnectionID).DSN)
                    End If
                End If

                ' DBConnect returns -1 on success. On failure the stored connection string is
                ' cleared, and with a form the connection is retried with the extra False
                ' argument.
                If iSQLReturn <> -1 Then
                    macConstants(meConnectionID).Conn = String.Empty
                    If (Not oFrm Is Nothing) And (Not moParent.IsServerSide) Then
                        iSQLReturn = DBConnect(oFrm.Handle.ToInt32, macConstants(meConnectionID).DSN, False)
                    End If
                End If
                ' Any other status is returned to the caller unchanged.
                If iSQLReturn <> -1 Then
                    Return iSQLReturn
                End If
            Else
                ' Exit if connected from DMI29. since MAIN_DB_APP is not setup in DMI. instead 
                ' Init's will be called from the functions when the connection is initiated.
                InitDatabaseSettings()
            End If



            'Read system preferences
            ReadSystemPreferences()

            'Connect to alternate image DSN if needed
            If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
                ' ConnectToAlternateDSN always returns -1. A failed image connection shows up only
                ' in mbAltDSNFailed.
                iSQLReturn = ConnectToAlternateDSN(Nothing)
            End If
        End If
        'Set variables
        glLogoutTimer = CInt(DateAndTime.Timer)
        gbLogoutBypassFlag = 0

        'Load the code lookups into moCodeLookups
        '  NOTE: moDWMisc must be set before loading the code tables
        iSQLReturn = DBRefreshMasters("INIT_CT")

        ' INIT_ML is skipped while the application is still loading. INIT_CT always runs.
        If Not moParent.AppLoading Then
            iSQLReturn = DBRefreshMasters("INIT_ML")
        End If


        ' CT is loaded before ML, and the first failure stops initialisation before max lengths,
        ' temp path and InitApp.
        If Not bSkipMasters Then
            'Load the code lookups into moCodeLookups
            '  NOTE: moDWMisc must be set before loading the code tables
            iSQLReturn = DBRefreshMasters("CT")
            If iSQLReturn <> -1 Then Return iSQLReturn

            iSQLReturn = DBRefreshMasters("ML")
            If iSQLReturn <> -1 Then Return iSQLReturn
        End If

        DBInitMaxLengths()

        gbShowDBMousePointer = True
        'Set the last date/time previously read for DB Changes
        msDBLastDateTime = "01/01/1990"
        msNowLastDateTime = "02/01/1990" 'On Jan 1st, 1990, there is string compare problem,so workaround
        'Set ThereIsNewInfo to unchecked
        gbTSEnableFlag = False

        'Get the temp directory for this app and save it
        iRetVal1 = GetTempPath(255, sUserName.Value)
        ' The sUserName buffer is reused to receive the temp path, and the text is cut at the
        ' first null terminator.
        msTempDirPath = Trim(Left(sUserName.Value, InStr(sUserName.Value, vbNullChar) - 1))

        'If the Temp directory name has more than 8 chars then we need 8.3 name
        msTempDirPath = GetShortName(msTempDirPath)

        ' MMMisc must be assigned before InitApp runs.
        With mcApp
            .MMMisc = mcMisc
            .InitApp()
        End With

        'Call the application to see if there we need to close the
        'DB connection on disconnect.
        GetCloseOnDisconnectValue()


        ' When bSkipMasters is True this is the INIT_CT or INIT_ML status, which is not checked
        ' earlier.
        DBInitEnvironment = If(iSQLReturn <> -1, iSQLReturn, -1)
    End Function

	''' <summary>
	''' Like DBInitEnvironment, but the DSN comes from the caller. It loads no preferences, masters
	''' or image DSN, and connects only when both handles are still 0.
	''' </summary>
	Public Function DBInitDSN(ByVal sDSN As String, Optional ByVal sDBUser As String = "", Optional ByVal sDBPassword As String = "") As Short Implements INGEPMCDB.DBInitDSN
		Dim iSQLReturn As Short
        Dim sUserName As New VB6.FixedLengthString(255)
		Dim iRetVal As Integer   'Return value from registry functions
		Dim iRetVal1 As Integer  'Return value from GetTempPath function
		
		Dim moClsImages As New MITAREXImages
		meConnectionID = ConnectionType.ngConnectionPrimary
		'Setup the DB cursor
		MITAREXImages.SetupImage(pMousePointer, "DBCURSOR")
		
		'Read the .INI file to find the data source
		ReadIniSettings()
		
		' Must come after ReadIniSettings, which would otherwise overwrite the DSN with the INI's
		' Source1 entry.
		macConstants(meConnectionID).DSN = sDSN
		' Empty user or password arguments keep the values read from the INI.
		If sDBUser <> String.Empty Then
			macConstants(meConnectionID).DBUser = sDBUser
		End If
		
		If sDBPassword <> String.Empty Then
			macConstants(meConnectionID).DBPassword = sDBPassword
		End If
		
		'Get the Windows usage
		'Changed: Don't default an invalid value-force a valid value to be there.
		
		gsComputerName = SystemInformation.ComputerName
		iRetVal = GetUserName(sUserName.Value, 255)
		If iRetVal > 0 Then
            gsUserName = Left(sUserName.Value, InStr(sUserName.Value, vbNullChar) - 1)
		End If
		
		'Connect to the DB
		If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then
			iSQLReturn = DBConnect(0, macConstants(meConnectionID).DSN)
			If iSQLReturn <> -1 Then Return iSQLReturn
		End If
		
		'Set variables
		glLogoutTimer = CInt(DateAndTime.Timer)
		gbLogoutBypassFlag = 0
		gbShowDBMousePointer = True
		'Set the last date/time previously read for DB Changes
		msDBLastDateTime = "01/01/1990"
		msNowLastDateTime = "02/01/1990" 'On Jan 1st, 1990, there is string compare problem,so workaround
		'Set ThereIsNewInfo to unchecked
		gbTSEnableFlag = False
		
		'Get the temp directory for this app and save it
		iRetVal1 = GetTempPath(255, sUserName.Value)
		msTempDirPath = Trim(Left(sUserName.Value, InStr(sUserName.Value, vbNullChar) - 1))
		
		'If the Temp directory name has more than 8 chars then we need 8.3 name
		msTempDirPath = GetShortName(msTempDirPath)

		With mcApp
			.MMMisc = mcMisc
			.InitApp()
		End With

		DBInitMaxLengths()

		' Returns -1 when the connection already existed or DBConnect succeeded.
		Return If(iSQLReturn <> -1, iSQLReturn, -1)

	End Function
	
	''' <summary>
	''' Loads site identity, replication role, image storage and payment limit. Without exactly one
	''' sys_info row, only local_site_info is read and images stay on the same DSN.
	''' </summary>
	Public Sub ReadSystemPreferences() Implements INGEPMCDB.ReadSystemPreferences
		Dim rc As MITAREXTransType
		Dim sReceiveArray(,) As String = Nothing
        Dim iReceiveMaxCols As Short
        Dim iReceiveMaxRows As Integer
		Dim iSQLReturn As Short
		
		rc = New MITAREXTransType

        With rc
            .Init()
            .Trans = "Select"
            .Table = "sys_info, local_site_info"
            .Columns = "EPM_image_storage_type, " &
                       "EPM_image_UNC_path, " &
                       "EPM_image_alt_data_source, " &
                       "site_id, " &
                       "replication_role, " &
                       "isnull(epm_pay_entry_acct_limit,0), " &
                       "report_read_unc_ind, " &
                       "single_signon_parms "
            .FormatCol(12) = TransTypeFormat.mmFormatLongText
        End With

        iSQLReturn = DBLoadArray(rc, sReceiveArray, iReceiveMaxCols, iReceiveMaxRows, Nothing)
        ' Falls back when the query fails or does not return exactly one row.
        If (Not (iSQLReturn = -1)) Or (Not (iReceiveMaxRows = 1)) Then
            ' Init Site_ID and Replication_Role variables based on the local_site_info table

            meImageStorage = ImageStorageType.ngImageStorageSameDSN

            With rc
                .Init()
                .Trans = "Select"
                .Table = "local_site_info"
                .Columns = "site_id, replication_role"
            End With

            iSQLReturn = DBLoadArray(rc, sReceiveArray, iReceiveMaxCols, iReceiveMaxRows, Nothing)


            If iReceiveMaxRows >= 1 Then
                ' sReceiveArray is indexed (column, row), both from 1.
                mcMisc.SiteID = sReceiveArray(1, 1)

                If String.IsNullOrEmpty(mcMisc.SiteID) Then

                    mcMisc.SiteID = "000" ' check to avoid db error if db null

                Else
                    ' Pads or truncates to exactly three characters, e.g. "7" becomes "7  " and
                    ' "12345" becomes "123".
                    mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3)
                End If

                mcMisc.RepRole = sReceiveArray(2, 1)

            Else
                ' With no local_site_info row, the site ID defaults to "000" and the role is
                ' cleared.
                mcMisc.SiteID = "000"
                mcMisc.RepRole = Nothing
            End If

        Else
            'Set up the image repository
            If IsNumeric(sReceiveArray(1, 1)) Then
                ' A non-numeric or empty storage type falls back to the same DSN.
                meImageStorage = CType(CShort(sReceiveArray(1, 1)), ImageStorageType)
            Else
                meImageStorage = ImageStorageType.ngImageStorageSameDSN
            End If

            msUNCPath = sReceiveArray(2, 1)
            msImageStorageDSN = sReceiveArray(3, 1)
            'Setup the alternate DSN array based constant
            macConstants(ConnectionType.ngConnectionImages).DSN = msImageStorageDSN
            macConstants(ConnectionType.ngConnectionImages).DBUser = macConstants(ConnectionType.ngConnectionPrimary).DBUser
            macConstants(ConnectionType.ngConnectionImages).DBPassword = macConstants(ConnectionType.ngConnectionPrimary).DBPassword

            mcMisc.SiteID = sReceiveArray(4, 1)

            If String.IsNullOrEmpty(mcMisc.SiteID) Then

                mcMisc.SiteID = "000" ' check to avoid db error if db null
            Else
                mcMisc.SiteID = (mcMisc.SiteID & New String(" "c, 3)).Substring(0, 3) ' Allow for SiteID to be 3 digits
            End If
            mcMisc.RepRole = sReceiveArray(5, 1)
            ' The query maps NULL to 0, and 0 becomes a limit of 1000. For example, 0 gives 1000
            ' and 250 gives 250.
            mcMisc.PaymentEntryAccountLimit = IIf(sReceiveArray(6, 1) = 0, 1000, CInt(sReceiveArray(6, 1)))

            mcMisc.ReportReadUncInd = sReceiveArray(7, 1)
            mcMisc.SingleSignOnParms = sReceiveArray(8, 1)
            'If ServerSide it will set its own mcMisc so just update values there
            If moParent.IsServerSide Then
                ' On the server side the same values are mirrored into the remote misc object.
                moParent.MMMiscRemote.SiteID = mcMisc.SiteID
                moParent.MMMiscRemote.RepRole = mcMisc.RepRole
                moParent.MMMiscRemote.PaymentEntryAccountLimit = mcMisc.PaymentEntryAccountLimit
                moParent.MMMiscRemote.ReportReadUncInd = mcMisc.ReportReadUncInd
                moParent.MMMiscRemote.SingleSignOnParms = mcMisc.SingleSignOnParms
            End If

        End If

        rc = Nothing
        sReceiveArray = Nothing
    End Sub
	
    ''' <summary>
    ''' Connects the image DSN only if both its handles are still 0. A failure sets mbAltDSNFailed
    ''' and shows a message but still returns -1.
    ''' </summary>
    Private Function ConnectToAlternateDSN(ByVal oFrm As System.Windows.Forms.Form) As Short
        Dim iSQLReturn As Short
        ConnectToAlternateDSN = -1
        ' DBConnect works on the connection selected by meConnectionID, so it is switched to the
        ' image slot for this call.
        meConnectionID = ConnectionType.ngConnectionImages
        'Connect to the second DB
        If macConstants(meConnectionID).Hdbc = 0 And macConstants(meConnectionID).Henv = 0 Then
            If oFrm Is Nothing Then
                iSQLReturn = DBConnect(0, macConstants(meConnectionID).DSN)
            Else
                iSQLReturn = DBConnect(oFrm.Handle.ToInt32, macConstants(meConnectionID).DSN)
            End If
            If iSQLReturn <> -1 Then
                mbAltDSNFailed = True
                mcMisc.ShowMessageBox("The specified Image Storage DSN is invalid.  Please check the ODBC log file for details.", vbExclamation Or vbOKOnly, "")
            End If
        End If
        ' Restored so that later calls go to the primary connection.
        meConnectionID = ConnectionType.ngConnectionPrimary 'Reset the connection ID to the primary
    End Function
	
    '**
    '- Purpose: Get relevant settings from ODBC.INI/ODBC.INI
    '- Flow:
    '- Called By:
    '       .Init in this file
    '- Calls To: None
    '*
    Private Sub ReadIniSettings()
		Dim sRetVal As String  'Value extracted from .ini file
		Dim sStringVal As New VB6.FixedLengthString(255)
		Dim lRetVal As Integer  'Value extracted from .ini file
		Dim sUserName As String 'Local variable for UserName
		Dim sPassword As String 'Local variable for Password
		
        Dim sValue As String

		sUserName = String.Empty
		sPassword = String.Empty
		
		'*** Get windows directory
		lRetVal = GetWindowsDirectory(sStringVal.Value, 144)
		' GetWindowsDirectory returns 0 on failure. The INI path cannot be built without it.
		If lRetVal = 0 Then
            Throw New System.ApplicationException("Unable to determine Windows directory.")
		End If
		
		'Raise and error if the mcMisc.IniFileName is blank
		If (mcMisc.IniFileName.Length = 0) Then
            Throw New System.ApplicationException("No INI file found - mcMisc.IniFileName is blank.")
		End If
		
		'First check if the Windows directory is included in the .ini filename
		'If not default to Windows directory
		If InStr(LCase(mcMisc.IniFileName), LCase(Trim(Left(sStringVal.Value, InStr(sStringVal.Value, vbNullChar) - 1)))) = 0 Then
            msIniFileName = Trim(Left(sStringVal.Value, InStr(sStringVal.Value, vbNullChar) - 1)) & "\" & mcMisc.IniFileName
		Else
			msIniFileName = mcMisc.IniFileName
		End If
		
		'Check if disconnected mode
		sRetVal = String.Empty
		sRetVal = IniHelper.ReadString("ENVIRONMENT", "IsDisconnected", String.Empty, msIniFileName)
		
		' Only "Y" (trimmed, any case) sets the flag. Any other value leaves the current setting
		' unchanged.
		If sRetVal.Trim().ToUpper().Equals("Y") Then
			moParent.IsDisconnected = True
		End If
		
		
		'Check if distributed mode
		sRetVal = String.Empty
		sRetVal = IniHelper.ReadString("ENVIRONMENT", "IsDistributed", String.Empty, msIniFileName)
		
        If sRetVal.Trim().ToUpper().Equals("Y") Then
            moParent.IsDistributed = True

            ' RemoteURL is changed only when the INI supplies a non-empty value.
            sValue = IniHelper.ReadString("ENVIRONMENT", "RemoteURL", String.Empty, msIniFileName)

            If sValue.Length > 0 Then
                moParent.RemoteURL = sValue
            End If
        Else
            'Initialize path to Error Log file
            gsErrorLogfile = IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", String.Empty, msIniFileName)
            If gsErrorLogfile.Length = 0 Then
                ' Falls back to the ODBC_API section. A value found there is copied to ENVIRONMENT
                ' so the next read finds it first.
                gsErrorLogfile = IniHelper.ReadString("ODBC_API", "ErrorLogfile", String.Empty, msIniFileName)
                If gsErrorLogfile.Length = 0 Then
                    gsErrorLogfile = mcMisc.LocalDirectory & "NGEPMODBCError.log"
                Else
                    'If found write the old setting to new key in the ini file
                    IniHelper.WriteString("ENVIRONMENT", "ErrorLogfile", gsErrorLogfile, msIniFileName)
                End If
            End If

            'Get the default data sources
            If mbReportServer Then
                ' A report server reads ReportSource1 instead of Source1.
                GetDataSourceInfo(msIniFileName, "ReportSource1", msDSN, sUserName, sPassword)
            Else
                GetDataSourceInfo(msIniFileName, "Source1", msDSN, sUserName, sPassword)
            End If
            macConstants(meConnectionID).DSN = msDSN
            macConstants(meConnectionID).DBUser = sUserName
            macConstants(meConnectionID).DBPassword = sPassword

            ' In distributed mode neither the DSN, the credentials nor the image storage type is
            ' set here.
            meImageStorage = ImageStorageType.ngImageStorageSameDSN
        End If


    End Sub

    '**
    '- Purpose: To get the DSN values fom the Ini files
    '- Flow:
    '- Called By:
    '       .ReadIniSettings in this file
    '- Calls To: None
    '*
    Private Sub GetDataSourceInfo(ByVal sIniFileName As String, ByVal sSource As String, ByRef sDSN As String, ByRef sUserName As String, ByRef sPassword As String)

        'Read the data source info. The Source is defined in the application
        'Also users can modify the same from Registry editor entry
        'via a custom control panel/different .ini file

        'Store current .ini file
        Dim sInifile As String = AppConfig.Instance.INI_FileName

        'Change the ini file temporarily 
        AppConfig.Instance.INI_FileName = sIniFileName

        ' AppConfig is a shared instance, so the INI file is switched only for these three reads
        ' and then restored.
        sDSN = AppConfig.Instance("Data Sources/" & sSource).ToString()

        sUserName = AppConfig.Instance.GetUID(sDSN)

        'Extract the encrypted Password from Connection string
        sPassword = AppConfig.Instance.GetPWD(sDSN)

        'Set the back to the original ini file.
        AppConfig.Instance.INI_FileName = sInifile

    End Sub

    ''' <summary>
    ''' Writes server, database name and DBMS into the INI section named after the DSN. A blank DSN
    ''' writes nothing.
    ''' </summary>
    Private Sub SaveDataSourceInfo(ByVal sIniFileName As String, ByRef sDSN As String)
        Dim sConnectionString As String = String.Empty


        'Write the parms to the .INI file 
        If sDSN.Trim.Length > 0 Then
            IniHelper.WriteString(sDSN, "ADODBServer", DBServer, sIniFileName)
            IniHelper.WriteString(sDSN, "ADODBName", DBName, sIniFileName)
            If meDBMS = DBMSList.ngSqlServer Then
                IniHelper.WriteString(sDSN, "ADODBMS", "SQL", sIniFileName)
            Else
                ' Every DBMS other than SQL Server is recorded as "ORA".
                IniHelper.WriteString(sDSN, "ADODBMS", "ORA", sIniFileName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the count of raw column entries into a count of logical columns. Long, big-integer
    ''' and date/time columns take 6 entries, decimal and numeric 4, double, integer, long-text,
    ''' real and tiny-int 3, and the other listed types 2. For example, 8 entries formatted LongInt
    ''' then Char give 8 - 5 - 1 = 2.
    ''' </summary>
    Private Function DBLoadArrayPreProcess(ByRef cTrans As MITAREXTransType, ByVal iOrigCols As Short) As Short

        Dim i, j As Short
        Dim bSetFlags As Boolean
        Dim iLastTableRef As Short
        Dim iAdjustedCols As Short

        iAdjustedCols = iOrigCols
        bSetFlags = True
        iLastTableRef = 1

        Dim iNoOfIterations As Integer

        ' Flag all columns that are going to be actual returned by instantiating
        ' a new column array and setting the fields with TRUE or FALSE
        j = 1
        iNoOfIterations = 1 'for the first iteration
        For i = 1 To iOrigCols
            ' j advances only after a column's last entry, so the same format is read for all of a
            ' column's entries. Mod 1000 keeps only the base type.
            Select Case (cTrans.FormatCol(j) Mod 1000)
                Case TransTypeColumns.mmColBigInt, TransTypeColumns.mmColLongInt 'Long Integer - Numeric w/out decimal
                    If iLastTableRef = 6 Then
                        bSetFlags = True
                        iAdjustedCols = iAdjustedCols - 5
                    Else
                        iLastTableRef = iLastTableRef + 1
                        bSetFlags = False
                    End If
                Case TransTypeColumns.mmColDateTime
                    If iLastTableRef = 6 Then
                        bSetFlags = True
                        iAdjustedCols = iAdjustedCols - 5
                    Else
                        iLastTableRef = iLastTableRef + 1
                        bSetFlags = False
                    End If
                Case TransTypeColumns.mmColDecimal, TransTypeColumns.mmColNumeric
                    If iLastTableRef = 4 Then
                        bSetFlags = True
                        iAdjustedCols = iAdjustedCols - 3
                    Else
                        iLastTableRef = iLastTableRef + 1
                        bSetFlags = False
                    End If
                Case TransTypeColumns.mmColDouble, TransTypeColumns.mmColInteger, TransTypeColumns.mmColLongText, TransTypeColumns.mmColReal, TransTypeColumns.mmColTinyInt
                    If iLastTableRef = 3 Then
                        bSetFlags = True
                        iAdjustedCols = iAdjustedCols - 2
                    Else
                        iLastTableRef = iLastTableRef + 1
                        bSetFlags = False
                    End If
                Case TransTypeColumns.mmColBit, TransTypeColumns.mmColChar, TransTypeColumns.mmColMemo, TransTypeColumns.mmColMoney, _
                     TransTypeColumns.mmColSmallInt, TransTypeColumns.mmColText, TransTypeColumns.mmColTime, TransTypeColumns.mmColTimeStamp, _
                     TransTypeColumns.mmColVarChar, TransTypeColumns.mmColVarChar2000, TransTypeColumns.mmColVarChar2500, TransTypeColumns.mmColVarChar3000, _
                     TransTypeColumns.mmColVarChar3500, TransTypeColumns.mmColVarChar4000, TransTypeColumns.mmColVarCharRaw
                    'Standard field - single table reference
                    If iLastTableRef = 2 Then
                        bSetFlags = True
                        iAdjustedCols = iAdjustedCols - 1
                    Else
                        iLastTableRef = iLastTableRef + 1
                        bSetFlags = False
                    End If
            End Select
            ' A format matching no Case leaves bSetFlags True, so it counts as a single entry.
            ' Entries of a column left unfinished at iOrigCols are not subtracted.
            If bSetFlags = True Then
                iLastTableRef = 1
                j = j + 1
            End If
        Next i

        DBLoadArrayPreProcess = iAdjustedCols

    End Function


End Class
