' Works out a workstation's storage and scanning settings from the database. LoadMachineSettings
' converts the local IP address to a number. In remote-scanning mode it first looks up the
' workgroup whose address range holds that number. It then calls the ng_machine_logon procedure,
' stores the returned storage ids in lazily created ZENREROStorageLocation objects and warns about
' locations with no connection info. The misc and ODBC helpers must be set before a location
' property is first read, since each location is built with the values current then.
' RemoteScanning must be set before LoadMachineSettings, because it picks the queries and
' parameters.
Option Compare Text

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports System.Data.Odbc


''' --------------------------------------------------------------------------------
'''	Class:		ZENRERORemoteScanning
''' --------------------------------------------------------------------------------
Public Class ZENRERORemoteScanning

    #Region "DECLARATIONS"
    Const _
        MOD_NAME As String = "ZENRERORemoteScanning"

    ''' <summary>
    ''' These are set by the two-argument constructor or by MMMisc and MMODBC. The parameterless
    ''' constructor leaves them empty, so one of those must run before any database call.
    ''' </summary>
    Public _
        mcMisc As MITAREXMisc, _
        mcODBC As NGEPMCDB


    Private _
        msScanTo As String = String.Empty,
        msScanToType As String = String.Empty,
        msFileFrom As String = String.Empty,
        msFileFromType As String = String.Empty,
        mbFileTransferMgr As Boolean,
        mbRemoteScanning As Boolean,
        msArchiveLocation As String = String.Empty,
        msArchiveLocationType As String = String.Empty,
        miSleepInterval As Integer,
        msMachineName As String = String.Empty,
        msWorkGroupID As String = String.Empty,
        msCachePath As String = String.Empty,
        miCacheDays As Integer,
        moHardDeleteLocation As ZENREROStorageLocation,
        moCacheLocation As ZENREROStorageLocation,
        moScanToLocation As ZENREROStorageLocation,
        moFileFromLocation As ZENREROStorageLocation,
        moArchiveLocation As ZENREROStorageLocation
    #End Region


    #Region " CONSTRUCTOR "
    ''' --------------------------------------------------------------------------------
    '''	method:		New
    ''' --------------------------------------------------------------------------------
    Public Sub New()

    End Sub


    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        Me.New()

        mcMisc = oMisc
        mcODBC = oODBC

    End Sub

    #End Region

    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc)

            mcMisc = oMisc
        End Set
    End Property

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)

            mcODBC = oODBC
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	property:	RemoteScanning
    ''' --------------------------------------------------------------------------------
    Public Property RemoteScanning() As Boolean
        Get
            Return mbRemoteScanning
        End Get
        Set(ByVal Value As Boolean)
            mbRemoteScanning = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	property:	FileTransferMgr
    ''' --------------------------------------------------------------------------------
    Public Property FileTransferMgr() As Boolean
        Get
            Return mbFileTransferMgr
        End Get
        Set(ByVal Value As Boolean)
            mbFileTransferMgr = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	property:	SleepInterval
    ''' --------------------------------------------------------------------------------
    Public Property SleepInterval() As Integer
        Get
            Return miSleepInterval
        End Get
        Set(ByVal Value As Integer)
            miSleepInterval = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	property:	MachineName
    ''' --------------------------------------------------------------------------------
    Public Property MachineName() As String
        Get
            If String.IsNullOrEmpty(msMachineName) Then
                ' The host name is looked up on the first read while the value is empty. Setting
                ' it to an empty string makes the next read look it up again.
                msMachineName = NGCTCP.GetIPHostName()
            End If
            Return msMachineName
        End Get
        Set(ByVal Value As String)
            msMachineName = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	property:	WorkGroupID
    ''' --------------------------------------------------------------------------------
    Public Property WorkGroupID() As String
        Get
            Return msWorkGroupID
        End Get
        Set(ByVal Value As String)
            msWorkGroupID = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	Process:	LoadMachineSettings
    ''' --------------------------------------------------------------------------------
    Public Function LoadMachineSettings() As Boolean

        Const _
            THIS_PROC As String = "LoadMachineSettings"
        Dim _
            lIPAddresses(,) As String
        Dim _
            lRows As Integer, _
            lIPNumber As Int64
        Dim _
            liMS As Short


        Dim _
            sMachineName As String = String.Empty, _
            sIPAddress As String = String.Empty, _
            sWorkGroupId As String = String.Empty

        Dim _
            sTmp As String = String.Empty

        Dim _
            liNPtr As Integer

        Dim _
            asAddr() As String

        Dim _
            lRC As Integer

        Dim _
            oTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType

        sIPAddress = String.Empty

        On Error GoTo ErrorHandler

        ' lIPAddresses is reused for both the workgroup query and the procedure results, so its
        ' contents are overwritten by the second load.
        lIPAddresses = Nothing

        sIPAddress = NGCTCP.GetIPAddress(mcMisc)

        '# Parse out first the Ip Address passed in pieces
        asAddr = Split(sIPAddress, ".")

        '# Concatinate to create a usable Ip Number
        For liNPtr = 0 To 3
            asAddr(liNPtr) = VB6.Format(asAddr(liNPtr), "000")
            lIPNumber = CLng(lIPNumber & asAddr(liNPtr))
        Next liNPtr


        '# Gets the Work Group of the machine
        If RemoteScanning Then
            oTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "workgroup"
                .Columns = "workgroup_id"
                ' This matches a workgroup row whose start and end addresses bracket the
                ' padded-octet number built above.
                .Where = " WHERE start_address <= " & _
                        lIPNumber.ToString() & _
                        " and end_address >= " & lIPNumber.ToString() & " "
            End With
            mcMisc.Process(mcODBC.DBLoadArray(oTrans, _
                                              lIPAddresses, _
                                              liMS, lRows))


            '# if workgroupid is found, set it
            If lRows > 0 Then
                ' Only the first matching row is used. With no match, a workgroup id from an
                ' earlier call is kept.
                msWorkGroupID = lIPAddresses(1, 1)
            End If
        Else
            ' Outside remote scanning the workgroup is always cleared.
            msWorkGroupID = String.Empty
        End If

        oTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType


        mcMisc.WriteToDebugLogFile("      In ZENRERORemoteScanning::LoadMachineSettings: BEFORE ' ng_machine_logon")

        ' Both branches call the same procedure; the remote branch leaves out pi_enterprise_id.
        ' pi_return_settings is 1 in both.
        If RemoteScanning Then
            With oTrans
                .Init()
                .Procedure.ProcedureName = "ng_machine_logon"
                .Procedure.AddParmVar("pi_machine_name", MachineName)
                .Procedure.AddParmVar("pi_ip_address", lIPNumber)
                .Procedure.AddParmVar("pi_practice_id", mcMisc.PracticeID)
                .Procedure.AddParmVar("pi_return_settings", 1)
            End With


        Else
            With oTrans
                .Init()
                .Procedure.ProcedureName = "ng_machine_logon"
                .Procedure.AddParmVar("pi_machine_name", MachineName)
                .Procedure.AddParmVar("pi_ip_address", lIPNumber)
                .Procedure.AddParmVar("pi_enterprise_id", mcMisc.EnterpriseID)
                .Procedure.AddParmVar("pi_practice_id", mcMisc.PracticeID)
                .Procedure.AddParmVar("pi_return_settings", 1)
            End With
        End If

        lRC = mcMisc.Process(mcODBC.LoadSPResultsArray(oTrans, _
                                                    lIPAddresses, _
                                                    liMS, lRows, "TTng_machine_logon1"))


        mcMisc.WriteToDebugLogFile("      In ZENRERORemoteScanning::LoadMachineSettings: AFTER 'ng_machine_logon")


        ' Only row 1 is read: column 3 holds the file-transfer flag, 4 to 7 the cache, scan-to,
        ' file-from and archive storage ids, and 9 the sleep interval. With no rows the locations
        ' keep their previous ids and the result is False.
        If lRows > 0 Then
            CacheLocation.StorageID = lIPAddresses(4, 1)
            ScanToLocation.StorageID = lIPAddresses(5, 1)
            FileFromLocation.StorageID = lIPAddresses(6, 1)
            ArchiveLocation.StorageID = lIPAddresses(7, 1)
            ' The hard-delete id comes from a separate query on practice_misc, not from the
            ' procedure results.
            HardDeleteLocation.StorageID = GetHardDeleteStorageId()

            ' CBool accepts True or False text, or numeric text where any nonzero value is True.
            ' Any other text raises and goes to ErrorHandler.
            FileTransferMgr = CBool(lIPAddresses(3, 1))
            ' Val reads only the leading number, so "30abc" gives 30 and a blank gives 0 before
            ' CInt.
            SleepInterval = CInt(Val(lIPAddresses(9, 1)))

            LoadMachineSettings = True
        Else
            If mcMisc.SilentMode Then
                LoadMachineSettings = False
            Else
                LoadMachineSettings = False
            End If
        End If

        ' These checks run even when no rows were returned, and they read the lazily created
        ' locations. The archive check always applies; scan-to and file-from are checked only for
        ' remote scanning.
        If ArchiveLocation.ConnectionInfo = Nothing Then
            mcMisc.ShowMessageBox("File storage locations are not setup correctly: " + vbCr + _
                                 "(Image Archive Location is not configured correctly. " + vbCr + _
                                 "Your images will not save.  Please use File Maintenance to configure them!", MsgBoxStyle.Exclamation, "")
        End If

        If RemoteScanning Then
            If ScanToLocation.ConnectionInfo = Nothing Then
                mcMisc.ShowMessageBox("File storage locations are not setup correctly: " + vbCr + _
                                      "(Scan To Location is not configured correctly. " + vbCr + _
                                      "Your images will not save.  Please use File Maintenance to configure them!", _
                                      MsgBoxStyle.Exclamation, "")
            End If
            If FileFromLocation.ConnectionInfo = Nothing Then
                mcMisc.ShowMessageBox("File storage locations are not setup correctly: " + vbCr + _
                                    "(File From Location is not configured correctly. " + vbCr + _
                                    "Your images will not save.  Please use File Maintenance to configure them!", _
                                    MsgBoxStyle.Exclamation, "")
            End If
        End If

' Both the normal path and the error handler leave through here, so ReRaiseError runs after every
' call. After an error the function returns False unless the result was already set to True.
ExitHere:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' The error is passed on with the class name and THIS_PROC so the report names this
        ' method.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), THIS_PROC)
        GoTo ExitHere
    End Function

    ''' --------------------------------------------------------------------------------
    '''	function:	GetPracticeStoragePath
    ''' --------------------------------------------------------------------------------
    Private Function GetPracticeStoragePath(ByVal sStorageType As String, ByRef sServerPath As String, ByRef sServerType As String) As String

        Dim aiStorage(,) As String = Nothing
        Try
            Dim sField As String = String.Empty
            Dim _
                liPos As Integer, _
                liRc As Integer

            Dim _
                lCols As Integer

            Dim _
                liMS As Short

            ' Because of Option Compare Text, "CACHE" or "Cache" also choose the cache column; any
            ' other value chooses the archive column.
            If sStorageType = "cache" Then
                sField = "cache_storage_id"
            Else
                sField = "archive_storage_id"
            End If

            Dim oTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Columns = "connection_Info,storage_type "
                .Table = "storage s " & _
                         "JOIN practice_misc pm " & _
                         "ON pm." & sField & " = s.storage_id " & _
                         "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"

                liRc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aiStorage, liMS, lCols))

                ' lCols holds the row count here, and any nonzero count counts as True. If a row
                ' is found but its connection info is blank, the enterprise cache directory is
                ' used and sServerType is left unchanged.
                If lCols Then
                    If String.IsNullOrEmpty(aiStorage(1, 1)) Then
                        sServerPath = Convert.ToString(mcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.MIM_CACHEDIRECTORY))
                    Else
                        sServerPath = aiStorage(1, 1)
                        sServerType = aiStorage(2, 1)
                    End If
                Else
                    ' With no row, cache gets an empty path, while archive falls back to the
                    ' enterprise cache directory with type "FILE".
                    If sStorageType = "cache" Then
                        sServerPath = String.Empty
                    Else
                        sServerPath = Convert.ToString(mcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.MIM_CACHEDIRECTORY))
                        sServerType = "FILE"
                    End If
                End If


                If sStorageType = "cache" Then
                    ' A station id that contains a colon always gets an empty cache path, whatever
                    ' was found above.
                    liPos = InStr(1, mcMisc.StationID, ":")
                    If liPos > 0 Then
                        sServerPath = String.Empty
                    End If
                End If

                ' The path is both returned and written back through sServerPath, and the type
                ' through sServerType.
                Return sServerPath

            End With


        Finally
            aiStorage = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This property and the four location properties below create their object on first read with
    ''' the current helpers. Setting one to Nothing makes the next read build a new object.
    ''' </summary>
    Public Property _
        HardDeleteLocation() As ZENREROStorageLocation
        Get
            If moHardDeleteLocation Is Nothing Then moHardDeleteLocation = New ZENREROStorageLocation(mcMisc, mcODBC)

            Return moHardDeleteLocation
        End Get
        Set(ByVal Value As ZENREROStorageLocation)
            moHardDeleteLocation = Value
        End Set
    End Property

    Public Property CacheLocation() As ZENREROStorageLocation
        Get
            If moCacheLocation Is Nothing Then moCacheLocation = New ZENREROStorageLocation(mcMisc, mcODBC)

            Return moCacheLocation
        End Get
        Set(ByVal Value As ZENREROStorageLocation)
            moCacheLocation = Value
        End Set
    End Property

    Public Property ScanToLocation() As ZENREROStorageLocation
        Get
            If moScanToLocation Is Nothing Then moScanToLocation = New ZENREROStorageLocation(mcMisc, mcODBC)

            Return moScanToLocation
        End Get

        Set(ByVal Value As ZENREROStorageLocation)
            moScanToLocation = Value
        End Set
    End Property

    Public Property FileFromLocation() As ZENREROStorageLocation
        Get
            If moFileFromLocation Is Nothing Then moFileFromLocation = New ZENREROStorageLocation(mcMisc, mcODBC)

            Return moFileFromLocation
        End Get

        Set(ByVal Value As ZENREROStorageLocation)
            moFileFromLocation = Value
        End Set
    End Property

    Public Property ArchiveLocation() As ZENREROStorageLocation
        Get
            If moArchiveLocation Is Nothing Then moArchiveLocation = New ZENREROStorageLocation(mcMisc, mcODBC)

            Return moArchiveLocation
        End Get

        Set(ByVal Value As ZENREROStorageLocation)
            moArchiveLocation = Value
        End Set
    End Property

    ''' --------------------------------------------------------------------------------
    '''	function:	GetHardDeleteStorageId
    ''' --------------------------------------------------------------------------------
    Private Function GetHardDeleteStorageId() As String

        Dim sret As String = String.Empty

        Dim lTmp(,) As String
        Dim col As Integer
        Dim rows As Long
        Dim lRC As Long

        Dim oTrans As New MITAREXTransType
        Try

            With oTrans
                .Init()
                .Trans = "select"
                .Columns = "hard_delete_storage_id"
                ' Joining on storage returns the id only when a matching storage row exists;
                ' otherwise the result is an empty string.
                .Table = " storage s join practice_misc pm on s.storage_id = pm.hard_delete_storage_id "
                .Where = "where pm.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
            End With

            lRC = mcMisc.Process(mcODBC.DBLoadArray(oTrans, lTmp, col, rows))

            ' Only the first row is used.
            If rows > 0 Then sret = lTmp(1, 1)

        Catch ex As Exception
            ' The error is reported and then dropped, so callers get an empty id instead of an
            ' exception.
            mcMisc.MMErrorMsg(ex, TypeName(Me), "GetHardDeleteStorageId")
        End Try
        GetHardDeleteStorageId = sret
    End Function

End Class
