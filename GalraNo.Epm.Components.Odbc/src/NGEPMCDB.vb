Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities

''' <summary>
''' ODBC engine for standard components.  IMPLMENTATION
''' </summary>
''' <remarks>implements ODBC calls to DB</remarks>
<ComClass(NGEPMCDB.ClassId, NGEPMCDB.InterfaceId, NGEPMCDB.EventsId)>
Public Class NGEPMCDB
	Inherits MarshalByRefObject

#Region " Com Class Declaration "
       Public Const ClassId As String = "94cfad11-2dcb-48df-ae54-70f66b3fa182"
       Public Const InterfaceId As String = "90ac46d3-bd5c-46b0-a322-85ffc3374e02"
       Public Const EventsId As String = "9fb6621a-99b1-42c2-99a2-8fbcee09d9a6"
#End Region

       Private msConnectionString As String

       Public Sub New(ByVal sNothing As String)

       End Sub

       Public Sub New()
           moDB = New NGEPMCDBADO(Me)
       End Sub

#Region "Method to initialize COM Components - .NET COM Interop: No Change."

       Public Sub InitCom()

           moDB = New NGEPMCDBADO(Me)

       End Sub

#End Region


#Region " Class Property Methods (Get / Let / Set) "

	Public Function CreateTempTableConversion(ByRef sTableName As String, ByVal sTableNamePrefix As String) As String
		Return moDB.CreateTempTableConversion(sTableName, sTableNamePrefix)
	End Function
	Public Function GetTempTableName(ByVal sTableName As String, ByVal sTableNamePrefix As String) As String

		Return moDB.GetTempTableName(sTableName, sTableNamePrefix)
	End Function

	Public Function OracleUpdateStatementConversion(ByVal sUpdateStatement As String, ByVal sDelimit As String) As String
		Return moDB.OracleUpdateStatementConversion(sUpdateStatement, sDelimit)
	End Function

	Public Function CreateTempTableOnCommitPreserveRows() As String
		Return moDB.CreateTempTableOnCommitPreserveRows()
	End Function

	Public Function CreateIndexConversion(ByVal bUnique As Boolean, ByVal bClustered As Boolean) As String
		Return moDB.CreateIndexConversion(bUnique, bClustered)
	End Function

	Public Function Attempt(ByVal iResultCode As Short, ByVal sError As String, ByVal iCritical As Short) As Short
		Return moDB.Attempt(iResultCode, sError, iCritical)
	End Function

       Public ReadOnly Property RemoteDB As NGEPMCDB
           Get
               Return moRemoteDB
           End Get
       End Property

       Public Property DBConnectionString() As String
           Get
               Return msConnectionString
           End Get
           Set(BYVal Value as String)
               msConnectionString = Value
           End Set
       End Property

       Public Property CommandTimeout() As Integer
		Get
               Return miCommandTimeout
		End Get
           Set(ByVal Value As Integer)
               miCommandTimeout = Value
		End Set
	End Property

	Public Property AppLoading() As Boolean
		Get
               Return mbAppLoading
		End Get
           Set(ByVal Value As Boolean)
               mbAppLoading = Value
		End Set
	End Property

       Public Property ASEnterprise() As String
           Get
               Return msASEnterprise
           End Get
           Set(ByVal sValue As String)
               msASEnterprise = sValue
           End Set
       End Property

       Public Property IsServerSide() As Boolean
           Get
               Return mbServerSide
           End Get
           Set(ByVal bValue As Boolean)
               mbServerSide = bValue
           End Set
       End Property

       Public Property IsDisconnected() As Boolean
           Get
               Return mbDisconnected
           End Get
           Set(ByVal bValue As Boolean)
               mbDisconnected = bValue
           End Set
       End Property

	Public Property LogoutTimer() As Integer
		Get
			Return moDB.LogoutTimer
		End Get
           Set(ByVal iValue As Integer)
               moDB.LogoutTimer = iValue
		End Set
	End Property

	Public WriteOnly Property MessageBoxTitle() As String
           Set(ByVal sValue As String)
               moDB.MessageBoxTitle = sValue
		End Set
	End Property

       Public Property LogSQLtoFile() As Boolean
           Get
               Return moDB.LogSQLtoFile
           End Get
           Set(ByVal bValue As Boolean)
               moDB.LogSQLtoFile = bValue
           End Set
       End Property

	Public ReadOnly Property LastExecManyErrorIndex() As Short
		Get
               Return moDB.LastExecManyErrorIndex
		End Get
	End Property

	Public ReadOnly Property DBName() As String
		Get
               Return moDB.DBName
		End Get
	End Property

	Public ReadOnly Property DBMSVersion() As String
		Get
               Return moDB.DBMSVersion
		End Get
	End Property

	Public ReadOnly Property DBMSName() As String
		Get
               Return moDB.DBMSName
		End Get
	End Property

	Public ReadOnly Property DBMS() As DBMSList
		Get
               Return moDB.DBMS
		End Get
	End Property

	Public Property ApptNbrLastModified() As String
		Get
               Return moDB.ApptNbrLastModified
		End Get
           Set(ByVal Value As String)
               moDB.ApptNbrLastModified = Value
		End Set
	End Property
	Public Property BatchNbrLastModified() As String
		Get
               Return moDB.BatchNbrLastModified
		End Get
           Set(ByVal Value As String)
               moDB.BatchNbrLastModified = Value
		End Set
	End Property
	Public Property DocumentNbrLastModified() As String
		Get
               Return moDB.DocumentNbrLastModified
		End Get
           Set(ByVal Value As String)
               moDB.DocumentNbrLastModified = Value
		End Set
	End Property

	Public ReadOnly Property DBServer() As String
		Get
               Return moDB.DBServer
		End Get
	End Property

	Public ReadOnly Property DBProcessing() As Boolean
		Get
               Return moDB.DBProcessing
		End Get
	End Property

	Public ReadOnly Property DBSubsetMode() As Boolean
		Get
               Return moDB.DBSubsetMode
		End Get
	End Property

	Public ReadOnly Property TimeStampUser() As Boolean
		Get
               Return moDB.TimeStampUser
		End Get
	End Property

       Public Property LogoutBypassFlag() As Boolean
           Get
               Return moDB.LogoutBypassFlag
           End Get
           Set(BYVal bValue As Boolean)
               moDB.LogoutBypassFlag = bValue
           End Set
       End Property

       Public Property EnableAutoCommit() As Boolean
           Get
               Return moDB.EnableAutoCommit
           End Get
           Set(BYVal bValue As Boolean)
               moDB.EnableAutoCommit = bValue
           End Set
       End Property

       Public Property ShowDBMousePointer() As Boolean
           Get
               Return moDB.ShowDBMousePointer
           End Get
           Set(BYVal Value as Boolean)
               moDB.ShowDBMousePointer = Value
           End Set
       End Property

       Public WriteOnly Property PreActionSelectedCount() As Short
           Set(BYVal Value as Short)
               moDB.PreActionSelectedCount = Value
           End Set
       End Property

       Public ReadOnly Property LastSQL() As String
           Get
               Return moDB.LastSQL
           End Get
       End Property

	Public ReadOnly Property LastSQLError() As String
		Get
               Return moDB.LastSQLError
		End Get
	End Property

	Public Property MMMisc() As MITAREXMisc
		Get
               Return moDB.MMMisc
		End Get
           Set(BYVal Value as MITAREXMisc)
               moDB.MMMisc = Value
           End Set
	End Property

       Public WriteOnly Property MMApp() As Object
           Set(BYVal Value as Object)
               moDB.MMApp = Value
           End Set
       End Property

	Public Property mmTSEnableFlag() As Boolean
		Get
               Return moDB.mmTSEnableFlag
		End Get
           Set(BYVal Value as Boolean)
               moDB.mmTSEnableFlag = Value
		End Set
	End Property

	Public ReadOnly Property mmComboDeselectText() As String
		Get
               Return moDB.mmComboDeselectText
		End Get
	End Property

	Public ReadOnly Property mmTempFilePrefix() As String
		Get
               Return moDB.mmTempFilePrefix
		End Get
	End Property

	Public ReadOnly Property mmDBMaxControls() As Short
		Get
               Return moDB.mmDBMaxControls
		End Get
	End Property

	Public ReadOnly Property mmTimestampInit() As String
		Get
               Return moDB.mmTimestampInit
		End Get
	End Property

	Public ReadOnly Property mmTimestampNone() As String
		Get
               Return moDB.mmTimestampNone
		End Get
	End Property

	Public ReadOnly Property mmUseSQL() As Short
		Get
               Return moDB.mmUseSQL
		End Get
	End Property

	Public ReadOnly Property ngErrorSP() As Short
		Get
               Return moDB.ngErrorSP
		End Get
	End Property

	Public ReadOnly Property ngSQLStillExecuting() As Short
		Get
               Return moDB.ngSQLStillExecuting
		End Get
	End Property

	Public ReadOnly Property mmErrorDupeKey() As Short
		Get
               Return moDB.mmErrorDupeKey
		End Get
	End Property

	Public ReadOnly Property mmErrorTimestamp() As Short
		Get
               Return moDB.mmErrorTimestamp
		End Get
	End Property

	Public ReadOnly Property mmErrorDeadlock() As Short
		Get
               Return moDB.mmErrorDeadlock
		End Get
	End Property

	Public ReadOnly Property mmDBSysSkipMaxLen() As Short
		Get
               Return moDB.mmDBSysSkipMaxLen
		End Get
	End Property

	Public ReadOnly Property mmSQLFunctionNow() As String
		Get
               Return moDB.mmSQLFunctionNow
		End Get
	End Property

	Public Property ReportServer() As Boolean
		Get
			Return moDB.ReportServer
		End Get
		Set(ByVal Value As Boolean)
               moDB.ReportServer = Value
		End Set
	End Property

       Public Property ReportServerSite() As Boolean
           Get
               Return moDB.ReportServerSite
           End Get
           Set(BYVal Value as Boolean)
               moDB.ReportServerSite = Value
           End Set
       End Property

       Public Property SourceApp() As SourceApplication
           Get
               Return moDB.SourceApp
           End Get
           Set(BYVal value as SourceApplication)
               moDB.SourceApp = value
           End Set
       End Property

       Public Property [Async]() As Boolean
           Get
               Return moDB.Async
           End Get
           Set(BYVal value as Boolean)
               moDB.Async = value
           End Set
       End Property


#End Region

#Region "Build path and component names - .NET Migration"

       Public WriteOnly Property AppBuild() As String
           Set(BYVal Value as String)
               moDB.AppBuild = Value
           End Set
       End Property

       Public WriteOnly Property AppName() As String
           Set(BYVal Value as String)
               moDB.AppName = Value
           End Set
       End Property

#End Region
#Region " .NET - ODBC changed to ADO.NET changes "

       Public Property Henv() As Integer
           Get
               Return moDB.Henv
           End Get
           Set(ByVal value As Integer)
               moDB.Henv = value
           End Set
       End Property

       Public Property Hdbc() As Integer
           Get
               Return moDB.Hdbc
           End Get
           Set(ByVal value As Integer)
               moDB.Hdbc = value
           End Set
       End Property

#End Region

#Region "Defined for distributed processing"

       Public Property RemoteURL() As String
           Get
               Return msRemoteURL
           End Get
           Set(ByVal sValue As String)
               msRemoteURL = sValue
           End Set
       End Property

       Public Property IsDistributed() As Boolean
           Get
               Return mbDistributed
           End Get
           Set(ByVal bValue As Boolean)
               mbDistributed = bValue
           End Set
       End Property

       Public Property MMMiscRemote() As MITAREXMisc
           Get
               Return mMiscRemote
           End Get
           Set(ByVal Value As MITAREXMisc)
               mMiscRemote = Value
           End Set
       End Property

       Private moRemoteDB As NGEPMCDB = Nothing

       ' accessible only from within this class, used to control which branch of the if statement
       ' calls are executed on
       Dim mbDistributed As Boolean = False
       Dim msRemoteURL As String = "tcp://appserver.example:9090/GalraNoEPM"

       Dim mMiscRemote As MITAREXMisc
       Private moRemoteMisc As MITAREXMisc

       ' object that does all of the actual work after getting it's parameters across the server call
       ' this is created on the server. If you;'re using it on the client we should not create it here
       Private moDB As INGEPMCDB
       ' control variable to tell the object that it's on the server side or the client side, 
       ' used to control unwanted recursion
       Private mbServerSide As Boolean = False
       ' to handle error message for disconnect issue
       Private mbDisconnected As Boolean = False
       ' random ivars
       Private miCommandTimeout As Integer = 0
       Private mbAppLoading As Boolean = False

       Private msASEnterprise As String = String.Empty

#End Region

#Region " Non-Distributed Methods "


       Public Function GetGUIDFunctionName() As String

           GetGUIDFunctionName = moDB.GetGUIDFunctionName

       End Function

       Public Function CreateGUID() As String

           CreateGUID = moDB.CreateGUID

       End Function

	Public Sub DBAddComboDeselect(ByVal cCtrl As Object)

           moDB.DBAddComboDeselect(cCtrl)

	End Sub

       Public Function DBCheckComboDeselect(ByVal cCtrl As Object) As Boolean

           DBCheckComboDeselect = moDB.DBCheckComboDeselect(cCtrl)

       End Function

	Public Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object)

           moDB.DBCheckComboSelectAllOptions(cCtrl)

	End Sub

	Public Function DBCheckSingleQuotes(ByVal sString As String) As String

           DBCheckSingleQuotes = moDB.DBCheckSingleQuotes(sString)

	End Function

       Public Function DBCheckSQL(ByVal sSQL As String) As String

           DBCheckSQL = moDB.DBCheckSQL(sSQL)

       End Function

       Public Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short
           GetConnectionData = moDB.GetConnectionData(sDSN, sUserID, sPassword)
       End Function

       Public Function DBDescribeError(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sError As String, ByRef lNative As Integer) As Short
           DBDescribeError = moDB.DBDescribeError(Hdbc, Hstmt, sError, lNative)
       End Function

       Public Function DBDisconnect() As Short
           DBDisconnect = moDB.DBDisconnect()
       End Function

       Public Function DBEndTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String) As Short
           DBEndTrans = moDB.DBEndTrans(Hdbc, Hstmt, sProc)
       End Function

       Public Function DBExecDirect(ByVal lHstmt As Integer, ByVal sSQL As String, ByVal sError As String) As Short

           If IsDistributed Then
               If IsServerSide Then
                   Return (moDB.DBExecDirect(lHstmt, sSQL, sError))
               Else

                   Try
                       ' if we havne't been called from the server then call back over to the server
                       Return (moRemoteDB.DBExecDirect(lHstmt, sSQL, sError))
                   Catch e As Exception

                   End Try

               End If


           Else
               Return (moDB.DBExecDirect(lHstmt, sSQL, sError))
           End If

       End Function

       Public Function DBRowCount(ByVal lHstmt As Integer) As Short
           DBRowCount = moDB.DBRowCount(lHstmt)
       End Function

       Public Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure)
           moDB.ProcessProcedureParms(cProcedure)
       End Sub

	Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short
           ' remoting only sends the first of miscs
           CheckMisc()
           Return moDB.DBExecManyTS(acTransTS, bShowStatus, bThrowEx)
	End Function

       Private Sub CheckMisc()
           ' we need to know if the user has changed (and more?)that we need to compare and put it across to the remoteDB object so that it's local
           ' time out (use for processing all form elements) can be set
           If (IsDistributed And Not (IsServerSide)) Then

               If (String.IsNullOrEmpty(MMMisc.User) OrElse (MMMisc.User.Equals(moRemoteMisc.User))) AndAlso (String.IsNullOrEmpty(MMMisc.PracticeID) OrElse (MMMisc.PracticeID.Equals(moRemoteMisc.PracticeID))) Then
                   ' they're the same
               Else
                   moRemoteDB.RemoteRefreshMisc(MMMisc.User, MMMisc.PracticeID)

                   With moRemoteMisc
                       .User = MMMisc.User
                       .PracticeID = MMMisc.PracticeID
                   End With
               End If
           End If
       End Sub

       Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, Optional ByVal bResultSet As Boolean = False) As Short
           CheckMisc()
           DBExecStoredProcedure = moDB.DBExecStoredProcedure(lHstmt, cProcedure, bResultSet)
       End Function

       Public Function DBExecOne(ByVal sSQL As String, ByRef lRows As Integer, Optional ByVal bAllocateStatement As Boolean = True) As Short
           CheckMisc()
           DBExecOne = moDB.DBExecOne(sSQL, lRows, bAllocateStatement)
       End Function

       Public Function DBExecAsync(ByVal sSQL As String, ByRef lRows As Integer, ByVal bInProgress As Boolean) As Short
           CheckMisc()
           DBExecAsync = moDB.DBExecAsync(sSQL, lRows, bInProgress)
       End Function

       Public Function DBExecDirectAsync(ByVal bInProgress As Boolean, ByVal lHstmt As Integer, ByVal sSQL As String, ByRef sError As String) As Short
           CheckMisc()
           DBExecDirectAsync = moDB.DBExecDirectAsync(bInProgress, lHstmt, sSQL, sError)
       End Function

       Public Function DBFormat(ByVal sItem As String, ByVal iType As TransTypeFormat, Optional ByVal bSwitch As Boolean = False) As String
           DBFormat = moDB.DBFormat(sItem, iType, bSwitch)
	End Function

       Public Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String, Optional ByVal iFormat As Short = 0, Optional ByVal vDelim As Object = Nothing) As String
           CheckMisc()
           DBGetCodeFileDesc = moDB.DBGetCodeFileDesc(sCodeListFile, sCodeValue, iFormat, vDelim)
       End Function

       Public Function DBGetCodeTableAttribute1(ByVal sCodeType As String, ByVal sCodeValue As String) As String
           CheckMisc()
           DBGetCodeTableAttribute1 = moDB.DBGetCodeTableAttribute1(sCodeType, sCodeValue)
       End Function

       Public Function DBGetDateTime(ByVal sFormat As String) As String
           CheckMisc()
           DBGetDateTime = moDB.DBGetDateTime(sFormat)
       End Function

       Public Function GetDataBaseClient() As GalraNo.Data.DatabaseClient

           GetDataBaseClient = moDB.GetDatabaseClient()

       End Function

       Public Function DBGetKey2(ByVal sKeyID As String) As String
           'must be executed on Process Mgr
           DBGetKey2 = moDB.DBGetKey2(sKeyID)
       End Function

       Public Function DBGetMasterIndex(ByVal sCodeKey As String, ByVal sTableType As String) As Short
           'must be executed on Process Mgr
           DBGetMasterIndex = moDB.DBGetMasterIndex(sCodeKey, sTableType)
       End Function

       Public Function DBGetNativeSQL(ByVal sInput As String) As String
           DBGetNativeSQL = moDB.DBGetNativeSQL(sInput)
       End Function

       Public Function DBGetUpdateSignature() As String
           DBGetUpdateSignature = moDB.DBGetUpdateSignature()
       End Function

       Public Function DBGetTimeStamp(ByVal cTransTS As MITAREXTransTSType, ByVal sMode As String) As Short
           DBGetTimeStamp = moDB.DBGetTimeStamp(cTransTS, sMode)
       End Function

       Public Function DBGetZipData(ByVal oTrans() As Object, ByVal sZip As String, ByVal iFields As Short) As Short
           DBGetZipData = moDB.DBGetZipData(oTrans, sZip, iFields)
       End Function

       Public Sub RemoteRefreshMisc(ByVal strUser As String, ByVal strPracticeID As String)
           With MMMisc
               .User = strUser
               .PracticeID = strPracticeID
           End With
       End Sub

       Public Function DBInitEnvironmentRemote(ByRef oMiscRemote As MITAREXMisc) As Short
           Dim oMisc As MITAREXMisc

           oMisc = New MITAREXMisc

           ' migth as well carr it across on the server call, as long as you say nothing to the user you shold be fine
           MMMiscRemote = oMiscRemote

           oMisc.SilentMode = True
           MMMisc = oMisc

           IsServerSide = True

           oMisc.IniFileName = IniHelper.GetNgConfigIniFileName

           Me.MessageBoxTitle = "Remote"

           MMMisc = oMisc

           DBInitEnvironmentRemote = DBInitEnvironment()

       End Function

	Public Function DBInitEnvironment(Optional ByVal oFrm As Object = Nothing, Optional ByVal bSkipMasters As Boolean = False) As Short

		'A boolean that gets written to each time we call DBInitEnvironment
		Dim bPreviousDistributed As Boolean = Me.IsDistributed

		Dim iReturn As Short = 0


           'hard code port until the services are running on the application server
           Dim port As Integer = 9090


           'Keep calling DBInitEnvironment until we have 2 calls in succession
           'in which the IsDistributed value is the same. This guarantees we
           'call it enough times when we are changing from Distributed - Not to
           'not distributed - Distributed
           Do

               Try

                   If IsDistributed Then

                       If IsServerSide Then
                           MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: Before Calling 'moDB.DBInitEnvironment()'...")
                           Return moDB.DBInitEnvironment(oFrm, bSkipMasters, msConnectionString)
                       Else

                           ' put the connect in a seperate try block, this lets a environement come up on the client, even though it's not
                           ' communicating well to the client this way you're still okay to pick up resources from the client machine.

                           Dim args() As Object

                           MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: Before Calling 'else DBInitEnvironment()'...")

                           Try

                               Try
                                   Dim sinkProvider As Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider = New Runtime.Remoting.Channels.BinaryServerFormatterSinkProvider
                                   sinkProvider.TypeFilterLevel = Runtime.Serialization.Formatters.TypeFilterLevel.Low
                                   Dim properties As New System.Collections.Hashtable
                                   properties("port") = 0
                                   properties("name") = String.Empty

                                   Dim channel As New Runtime.Remoting.Channels.Tcp.TcpChannel(properties, Nothing, sinkProvider)

                                   Runtime.Remoting.Channels.ChannelServices.RegisterChannel(channel, False)
                                   Runtime.Remoting.RemotingConfiguration.ApplicationName = channel.ChannelData.ChannelUris(0)

                                   Runtime.Remoting.RemotingConfiguration.RegisterActivatedServiceType(GetType(MITAREXMisc))
                               Catch ex As Exception
                               End Try

                           Catch ex As Exception
                           End Try

                           Try
                               Dim tcpChannel As New Runtime.Remoting.Channels.Tcp.TcpClientChannel
                               ' You need this call to register the TCP channel even if they
                               ' call it at the server end.
                               Runtime.Remoting.Channels.ChannelServices.RegisterChannel(tcpChannel, False)
                           Catch ex As Exception
                           Finally


                           End Try

                           ' the iActivationType is not important here.
                           ' this is the url at whcih the client comm's with the server
                           ' The CreateInstance() is called on the client side, not the server
                           ' server at the moement does the register type.

                           ReDim args(0)
                           ' we set it up to go the server call with webserices, the time out is generally a rather largish one
                           args(0) = New Runtime.Remoting.Activation.UrlAttribute(msRemoteURL)

                           ' constructor args are passed in as the second parameter
                           moRemoteDB = CType(Activator.CreateInstance(GetType(NGEPMCDBR), Nothing, args), NGEPMCDB)


                           moRemoteMisc = New MITAREXMisc

                           With moRemoteMisc
                               .User = MMMisc.User
                               .PracticeID = MMMisc.PracticeID
                           End With

                           moRemoteDB.DBInitEnvironmentRemote(MMMisc)

                           MMMisc.WriteToDebugLogFile("In NGEPMDB::DBInitEnvironment: After Calling 'else DBInitEnvironment()'...")


                       End If
                   End If

               Catch ex As Exception

                   ' quit trying to use the remote server, initalize ourseleves
                   MsgBox("Error connecting to the Application server, changing to direct mode")
                   mbDistributed = False

               End Try

               iReturn = moDB.DBInitEnvironment(oFrm, bSkipMasters, msConnectionString)

               'When we get 2 calls in succession with the same IsDistributed
               'value, then leave the loop.
               If Me.IsDistributed = bPreviousDistributed Then
                   Exit Do
               Else
                   'This value will be returned in the next while check
                   bPreviousDistributed = Me.IsDistributed
               End If

           Loop

           Return iReturn

       End Function

       Public Overrides Function InitializeLifetimeService() As Object
           Dim lease = CType(MyBase.InitializeLifetimeService(), System.Runtime.Remoting.Lifetime.ILease)
           If lease Is Nothing Then
               Console.WriteLine("Cannot lease.")
               Return 0
           Else
               lease.InitialLeaseTime = New TimeSpan(365, 0, 0)
               Return lease
           End If
       End Function

       Public Sub ReadSystemPreferences()
           moDB.ReadSystemPreferences()
       End Sub

	Public Function DBInitDSN(ByVal sDSN As String, Optional ByVal sDBUser As String = "", Optional ByVal sDBPassword As String = "") As Short
           DBInitDSN = moDB.DBInitDSN(sDSN, sDBUser, sDBPassword)
	End Function


       Public Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short
           CheckMisc()
           DBLoadCodeListFile = moDB.DBLoadCodeListFile(cCtrl, sCodeListFile, iFormat, bShowHiddenItems)
       End Function

       Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False) As Short
           CheckMisc()
           DBLoadCodeListFileArray = moDB.DBLoadCodeListFileArray(asCodeDesc, sCodeListFile, iFormat, bShowHiddenItems, bBypassRefresh)
       End Function

       Public Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
           CheckMisc()
           DBLoadMulti = moDB.DBLoadMulti(oCtrl, cTrans, iNumCols, lNumRows)
       End Function

	Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
           CheckMisc()
           DBLoadSingle = moDB.DBLoadSingle(oTrans, cTrans)
	End Function

       Public Function DBRefreshMasters(ByVal sTableType As String) As Short
           CheckMisc()
           DBRefreshMasters = moDB.DBRefreshMasters(sTableType)
       End Function

       Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchemaOut As Object = Nothing) As Short
           CheckMisc()
           DBSetMaxLengths = moDB.DBSetMaxLengths(oTrans, cTrans, dtSchemaOut)
       End Function

       Public Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short
           CheckMisc()
           DBStartTrans = moDB.DBStartTrans(Hdbc, Hstmt, sProc, sSQL, iNumCols)
       End Function

       Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
           CheckMisc()
           LoadSPResultsArray = moDB.LoadSPResultsArray(cTrans, asSQLData, iNumCols, lNumRows, sTable)
       End Function

       Public Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object
           CheckMisc()
           Return moDB.LoadSPResultsArrayDS(cTrans, asSQLData, iNumCols, lNumRows, sTable)
       End Function


       Public Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short
           CheckMisc()
           LoadSPResultsObject = moDB.LoadSPResultsObject(oTrans, cTrans, iNumCols, lNumRows, sTable)
       End Function

       Public Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) As Object
           Return moDB.GetTempTableCreate(sTable, iNumCols, sColumns)
       End Function

       Public Function DBTransMulti(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
           CheckMisc()
           DBTransMulti = moDB.DBTransMulti(oTrans, cTrans, iNumCols, lNumRows)
       End Function

       Public Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
           CheckMisc()
           DBTransSingle = moDB.DBTransSingle(oTrans, cTrans)
       End Function

       Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short
           DBTransText = moDB.DBTransText(oTrans, cTrans)
       End Function

       Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer)
           moDB.DBMousePointer(bMode, iSavePointer)
       End Sub

       Public Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, Optional ByVal sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String
           Return moDB.DBCounter(eType, sMode, sUpdateValue, bExecFlag)
       End Function

       Public Function GetTempFilePath() As String
           Return moDB.GetTempFilePath()
       End Function

       Public Function GetTempFile() As String
           Return moDB.GetTempFile()
       End Function

       Public Function GetTempDir() As String
           Return moDB.GetTempDir()
       End Function

       Public Function GetWinDir() As String
           Return moDB.GetWinDir()
       End Function

	Public Function DBReadBinary(ByVal sImageID As String, ByRef sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSkipCache As Boolean = False, Optional ByVal sImageType As String = "") As Short
           CheckMisc()
		DBReadBinary = moDB.DBReadBinary(sImageID, sFile, bCacheInd, bSkipCache, sImageType)
	End Function

       Public Function DBReadBinary(ByVal sImageID As String, ByRef outputStream As System.IO.MemoryStream) As Short
           CheckMisc()
           DBReadBinary = moDB.DBReadBinary(sImageID, outputStream)
       End Function

	Public Function DBDeleteBinary(ByVal sImageID As String) As Short
           CheckMisc()
		DBDeleteBinary = moDB.DBDeleteBinary(sImageID)
	End Function

       Public Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSuppressStatus As Boolean = False) As Object
           CheckMisc()
           Return moDB.DBWriteBinary(sTrans, sImageID, sFile, bCacheInd, bSuppressStatus)
       End Function

       Public Function DBDropTempTable(ByVal sTableName As String) As Short
           Return moDB.DBDropTempTable(sTableName)
       End Function

       Public Function DBDropTempTableNoExec(ByVal sTableName As String) As String
           Return moDB.DBDropTempTableNoExec(sTableName)
       End Function

	Public Sub ExecuteNonQueryOneParameter(ByVal abValue() As Byte, ByVal iCurrSize As Integer)
           CheckMisc()
           moDB.ExecuteNonQueryOneParameter(abValue, iCurrSize)
	End Sub


       Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short
           CheckMisc()
           DBLoadArray = moDB.DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, abBinOut)
       End Function


       Public Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short
           DBLoadColumns = moDB.DBLoadColumns(iIndex, dtCols)
	End Function

	Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short
            DBLoadProcedureParms = moDB.DBLoadProcedureParms(sProcedureName)
	End Function

       Public Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String
           DBBuildMultiSelectSQL = moDB.DBBuildMultiSelectSQL(sColumn, oCtrl, iKeyColumn)
       End Function

       Public Function EncryptPassword(ByVal sUnencryptedPassword As String, ByVal sKey As String) As String
           EncryptPassword = moDB.EncryptPassword(sUnencryptedPassword, sKey)
       End Function

       Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String
           DecryptPassword = moDB.DecryptPassword(sEncryptPassword, sKey)
       End Function

       Public Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short
           DBBatchInsert = moDB.DBBatchInsert(sBatchInsertTable, sBatchInsertFile, sBatchInsertColumns, sBatchInsertFormats, sBatchInsertBatchSize, sDelimiter, bTruncateTable)
       End Function

       Public Function GetPracticePref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
           GetPracticePref = moDB.GetPracticePref(ePref, bFormatRaw)
       End Function

       Public Function GetUserPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
           GetUserPref = moDB.GetUserPref(ePref, bFormatRaw)
       End Function

       Public Function GetEnterprisePref(ByVal ePref As EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
           GetEnterprisePref = moDB.GetEnterprisePref(ePref, bFormatRaw)
       End Function

       Public Function GetASPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
           GetASPref = moDB.GetASPref(ePref, bFormatRaw)
       End Function

       Public Function GetASTooltipPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object
           GetASTooltipPref = moDB.GetASTooltipPref(ePref, bFormatRaw)
       End Function

       Public Function LoadFromCache(ByRef asCacheData(,) As String, ByVal eCacheMode As CacheMode, Optional ByVal vParm1 As Object = Nothing, Optional ByVal vParm2 As Object = Nothing, Optional ByVal vParm3 As Object = Nothing) As Short
           LoadFromCache = moDB.LoadFromCache(asCacheData, eCacheMode, vParm1, vParm2, Nothing)
       End Function

       Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String
           FormatQuotes = moDB.FormatQuotes(sInput, iFormat)
       End Function

       Public Sub ResetCache(ByVal eCacheID As PrefCacheID)
           moDB.ResetCache(eCacheID)
       End Sub

       Public Function CheckValidCache() As Boolean

           CheckValidCache = moDB.CheckValidCache()

       End Function

       Public Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, Optional ByVal bSuppressStatus As Boolean = True) As Integer
           CheckMisc()
           DBWriteBinarySQL = moDB.DBWriteBinarySQL(sSQL, sFile, bSuppressStatus)
       End Function

       Public Function StripLeadingZeros(ByVal sInput As String) As String
           StripLeadingZeros = moDB.StripLeadingZeros(sInput)
       End Function

       Public Function GetDBConcat() As String
           GetDBConcat = moDB.GetDBConcat()
       End Function

       Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String
           GetDBMod = moDB.GetDBMod(sDividend, sDivisor)
       End Function

       Public Function GetDBConvert(ByVal sColName As String, ByVal sToDataType As String, Optional ByVal sDateFormat As String = "") As String
           GetDBConvert = moDB.GetDBConvert(sColName, sToDataType, sDateFormat)
       End Function

       Public Function GetDBDateDiff(ByVal sDatePart As String, ByVal sStartDate As String, ByVal sEndDate As String, Optional ByVal sFormat As String = "") As Object
           GetDBDateDiff = moDB.GetDBDateDiff(sDatePart, sStartDate, sEndDate, sFormat)
       End Function

       Public Function GetDBLikeStmtUnderscoreEscapeChar(ByVal sText As String) As String
           GetDBLikeStmtUnderscoreEscapeChar = moDB.GetDBLikeStmtUnderscoreEscapeChar(sText)
       End Function

       Public Function GetDBFunctionCall(ByVal sFunctionName As String) As String
           GetDBFunctionCall = moDB.GetDBFunctionCall(sFunctionName)
       End Function

       Public Function GetDBTopLimit(ByVal ePref As PreferenceKeyID) As String
           GetDBTopLimit = moDB.GetDBTopLimit(ePref)
       End Function

       Public Function GetDBDatePart(ByVal sDatePart As String, ByVal sDate As String, ByVal sFormat As String) As Object
           GetDBDatePart = moDB.GetDBDatePart(sDatePart, sDate, sFormat)
       End Function

       Public Function GetDBDateAdd(ByVal sDatePart As String, ByVal iNum As Short, ByVal sDate As String,
                                    Optional ByVal sFormat As String = "") As Object
           GetDBDateAdd = moDB.GetDBDateAdd(sDatePart, iNum, sDate, sFormat)
       End Function

       Public Function GetDBDateAddCol(ByVal sDatePart As String, ByVal sColName As String, ByVal sDate As String,
                                    Optional ByVal sFormat As String = "") As Object
           GetDBDateAddCol = moDB.GetDBDateAddCol(sDatePart, sColName, sDate, sFormat)
       End Function

       Public Function GetLoggedOnEPMUsersCount() As Integer
           GetLoggedOnEPMUsersCount = moDB.GetLoggedOnEPMUsersCount()
       End Function

       Public Function GetDBIsBlankOrNull(ByVal sColumnName As String) As String
           GetDBIsBlankOrNull = moDB.GetDBIsBlankOrNull(sColumnName)
       End Function

       Public Function GetDBIsNotBlankOrNull(ByVal sColumnName As String) As String
           GetDBIsNotBlankOrNull = moDB.GetDBIsNotBlankOrNull(sColumnName)
       End Function

       Public Function GetSysInfoValue(ByVal sColumn As String) As String
           GetSysInfoValue = moDB.GetSysInfoValue(sColumn)
       End Function

	Public Function GetCacheKey(ByVal sImageTable As String, ByVal sKeyColName As String, ByVal sImageId As String) As String
		Return moDB.GetCacheKey(sImageTable, sKeyColName, sImageId)
	End Function

       Public Function GetDBFieldIsStringOrNull(ByVal sField As String, ByVal sValue As String) As String
           Return moDB.GetDBFieldIsStringOrNull(sField, sValue)
       End Function


#End Region

   End Class
