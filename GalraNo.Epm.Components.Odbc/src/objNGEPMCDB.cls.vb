' Declares the contract that the ODBC database component exposes to its callers. It covers
' connection and statement handles, the execution of SQL text and stored procedures, the loading
' of results into controls and two-dimensional string arrays, value formatting through the
' TransTypeFormat enumeration, binary reads and writes, temporary tables, and cached preference
' lookups. Most operations report their outcome as a Short status, while text-building helpers
' return String. Because Option Strict is Off, the many parameters and results typed Object are
' late-bound, so a caller that passes the wrong kind of control or array gets a run-time error
' rather than a compile error.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities
Imports GalraNo.Data
Imports GalraNo.Shared
Imports GalraNo.Core.UserIdentity
Imports System.IO
Imports GalraNo.Epm.BizLogic
Imports GalraNo.Core.Caching
Imports GalraNo.Shared.Compression
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Core.ServerRpcClient

''' <summary>
''' Any class that implements this interface has to supply every member listed below, including both
''' DBReadBinary overloads.
''' </summary>
Public Interface INGEPMCDB
    Function GetDatabaseClient() As DatabaseClient
    ''' <summary>
    ''' Because sTableName is ByRef, an implementation may rewrite the caller's variable.
    ''' GetTempTableName on the next line takes the name by value, so the caller's copy of the name
    ''' is left unchanged there.
    ''' </summary>
    Function CreateTempTableConversion(ByRef sTableName As String, sTableNamePrefix As String) As String
    Function GetTempTableName(sTableName As String, sTableNamePrefix As String) As String
    Function OracleUpdateStatementConversion(sUpdateStatement As String, sDelimit As String) As String
    Function CreateTempTableOnCommitPreserveRows() As String
    Function CreateIndexConversion(bUnique As Boolean, bClustered As Boolean) As String
    Function Attempt(iResultCode As Short, sError As String, iCritical As Short) As Short
    Function GetGUIDFunctionName() As String
    Function CreateGUID() As String
    Sub DBAddComboDeselect(ByVal cCtrl As Object)
    Function DBCheckComboDeselect(cCtrl As Object) As Boolean
    Sub DBCheckComboSelectAllOptions(cCtrl As Object)
    Function DBCheckSingleQuotes(ByVal sString As String) As String
    Property LogoutTimer As Integer
    ''' <summary>
    ''' These WriteOnly properties can be set through the interface but never read back through it.
    ''' The same holds for MMApp, PreActionSelectedCount, AppBuild and AppName.
    ''' </summary>
    WriteOnly Property MessageBoxTitle As String
    Property LogSQLtoFile As Boolean
    ReadOnly Property LastExecManyErrorIndex As Short
    ReadOnly Property DBName As String
    ReadOnly Property DBMSVersion As String
    ReadOnly Property DBMSName As String
    ReadOnly Property DBMS As DBMSList
    Property ApptNbrLastModified As String
    Property BatchNbrLastModified As String
    Property DocumentNbrLastModified As String
    ReadOnly Property DBServer As String
    ReadOnly Property DBProcessing As Boolean
    ReadOnly Property DBSubsetMode As Boolean
    ReadOnly Property TimeStampUser As Boolean
    Property LogoutBypassFlag As Boolean
    Property EnableAutoCommit As Boolean
    Property ShowDBMousePointer As Boolean
    WriteOnly Property PreActionSelectedCount As Short
    ReadOnly Property LastSQL As String
    ReadOnly Property LastSQLError As String
    Property MMMisc As MITAREXMisc
    WriteOnly Property MMApp As Object
    Property mmTSEnableFlag As Boolean
    ReadOnly Property mmComboDeselectText As String
    ReadOnly Property mmTempFilePrefix As String
    ReadOnly Property mmDBMaxControls As Short
    ReadOnly Property mmTimestampInit As String
    ReadOnly Property mmTimestampNone As String
    'MM-TEMP
    ReadOnly Property mmUseSQL As Short
    ReadOnly Property ngErrorSP As Short
    ReadOnly Property ngSQLStillExecuting As Short
    ReadOnly Property mmErrorDupeKey As Short
    ReadOnly Property mmErrorTimestamp As Short
    ReadOnly Property mmErrorDeadlock As Short
    ReadOnly Property mmDBSysSkipMaxLen As Short
    ReadOnly Property mmSQLFunctionNow As String
    'MM-10760
    Property ReportServer As Boolean
    Property ReportServerSite As Boolean
    Property SourceApp As SourceApplication
    ''' <summary>
    ''' The brackets let the contextual keyword Async be used as an ordinary property name, so
    ''' callers write obj.Async without them.
    ''' </summary>
    Property [Async] As Boolean
    WriteOnly Property AppBuild As String
    WriteOnly Property AppName As String
    ''' <summary>
    ''' Henv and Hdbc are typed Integer, as are the handle parameters of DBDescribeError,
    ''' DBEndTrans, DBExecDirect and DBRowCount. A stored handle can therefore be passed straight
    ''' back in without any conversion.
    ''' </summary>
    Property Henv As Integer
    Property Hdbc As Integer

    Function DBCheckSQL(sSQL As String) As String
    Function GetConnectionData(ByRef sDSN As String, ByRef sUserID As String, ByRef sPassword As String) As Short
    Function DBDescribeError(Hdbc As Integer, Hstmt As Integer, sError As String, ByRef lNative As Integer) As Short
    Function DBDisconnect() As Short
    Function DBEndTrans(Hdbc As Integer, Hstmt As Integer, sProc As String) As Short
    Function DBExecDirect(lHstmt As Integer, sSQL As String, sError As String) As Short
    Function DBRowCount(lHstmt As Integer) As Short
    Sub ExecuteNonQueryOneParameter(abValue() As Byte, iCurrSize As Integer)
    ''' <summary>
    ''' The array is passed ByRef, so the implementation may resize or replace it and the caller
    ''' will see the new array. When both optional flags are omitted they are False.
    ''' </summary>
    Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional bShowStatus As Boolean = False, Optional bThrowEx As Boolean = False) As Short
    Sub ProcessProcedureParms(cProcedure As MITAREXProcedure)
    Function DBExecStoredProcedure(lHstmt As Integer, cProcedure As MITAREXProcedure, Optional bResultSet As Boolean = False) As Short
    Function DBExecOne(sSQL As String, ByRef lRows As Integer, Optional bAllocateStatement As Boolean = True) As Short
    Function DBExecAsync(sSQL As String, ByRef lRows As Integer, bInProgress As Boolean) As Short
    Function DBExecDirectAsync(bInProgress As Boolean, lHstmt As Integer, sSQL As String, ByRef sError As String) As Short
    ''' <summary>
    ''' Many TransTypeFormat names share one value, so an implementation receives only the number
    ''' and cannot tell the aliases apart. For example, Currency, DBMoney, tiMONEY and mmFormatMoney
    ''' all arrive as 11, and Str_Renamed, eChar and ngString all arrive as 0.
    ''' </summary>
    Function DBFormat(sItem As String, iType As TransTypeFormat, bSwitch As Boolean) As String
    Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String, ByVal iFormat As Short, Optional ByVal vDelim As Object = Nothing) As String
    Function DBGetCodeTableAttribute1(sCodeType As String, sCodeValue As String) As String
    Function DBGetDateTime(sFormat As String) As String
    Function DBGetKey2(sKeyID As String) As String
    Function DBGetMasterIndex(sCodeKey As String, sTableType As String) As Short
    Function DBGetNativeSQL(ByVal sInput As String) As String
    Function DBGetUpdateSignature() As String
    Function DBGetTimeStamp(cTransTS As MITAREXTransTSType, sMode As String) As Short
    Function DBGetZipData(oTrans() As Object, sZip As String, iFields As Short) As Short
    Function DBInitEnvironment(Optional oFrm As Object = Nothing, Optional bSkipMasters As Boolean = False, Optional sConnectionString As String = Nothing) As Short
    Function DBInitDSN(sDSN As String, Optional sDBUser As String = "", Optional sDBPassword As String = "") As Short
    ''' <summary>
    ''' Here iFormat is an Integer, whereas DBGetCodeFileDesc and DBLoadCodeListFileArray take a
    ''' Short. This overload can therefore accept format values outside the range -32768 to 32767.
    ''' </summary>
    Function DBLoadCodeListFile(cCtrl As Object, sCodeListFile As String, iFormat As Integer, Optional bShowHiddenItems As Boolean = False) As Short
    ''' <summary>
    ''' The default for bShowHiddenItems is True here but False in DBLoadCodeListFile. A caller that
    ''' omits the argument therefore gets opposite behaviour from the two loaders.
    ''' </summary>
    Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, sCodeListFile As String, iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False) As Short
    Function DBLoadMulti(oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
    ''' <summary>
    ''' abBinOut is both Optional and ByRef. When the caller omits it, VB passes a temporary, so
    ''' anything the implementation writes there is lost. The same applies to dtSchemaOut in
    ''' DBSetMaxLengths and bExecFlag in DBCounter.
    ''' </summary>
    Function DBLoadSingle(oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
    Function DBRefreshMasters(sTableType As String) As Short
    Function DBSetMaxLengths(oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchemaOut As Object = Nothing) As Short
    Function DBStartTrans(Hdbc As Integer, Hstmt As Integer, sProc As String, sSQL As String, ByRef iNumCols As Short) As Short
    Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, sTable As String) As Short
    ''' <summary>
    ''' Unlike LoadSPResultsArray, which returns a Short status, this variant returns Object. Its
    ''' result must therefore be late-bound or cast by the caller.
    ''' </summary>
    Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, sTable As String) As Object
    Function LoadSPResultsObject(oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, sTable As String) As Short
    Function GetTempTableCreate(sTable As String, iNumCols As Short, sColumns As String) As Object
    Function DBTransMulti(oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short
    Function DBTransSingle(oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short
    Function DBTransText(oTrans As Object, ByRef cTrans As MITAREXTransType) As Short
    Sub DBMousePointer(bMode As Boolean, iSavePointer As Integer)
    Function DBCounter(eType As CounterType, sMode As CounterMode, Optional sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String
    Function GetTempFilePath() As String
    Function GetTempFile() As String
    Function GetTempDir() As String
    Function GetWinDir() As String
    ''' <summary>
    ''' For this overload, sFile is ByRef, so the implementation may hand back a different path. A
    ''' call with a String second argument binds here, while one with a MemoryStream binds to the
    ''' overload below.
    ''' </summary>
    Function DBReadBinary(sImageID As String, ByRef sFile As String, Optional bCacheInd As Boolean = False, Optional bSkipCache As Boolean = False, Optional sImageType As String = "") As Short

    Function DBReadBinary(sImageID As String, ByRef outputStream As MemoryStream) As Short

    Function DBDeleteBinary(sImageID As String) As Short
    ''' <summary>
    ''' The result is typed Object rather than a Short status. The default for bSuppressStatus is
    ''' False here but True in DBWriteBinarySQL.
    ''' </summary>
    Function DBWriteBinary(sTrans As String, sImageID As String, sFile As String, Optional bCacheInd As Boolean = False, Optional bSuppressStatus As Boolean = False) As Object
    Function DBDropTempTable(sTableName As String) As Short
    Function DBDropTempTableNoExec(sTableName As String) As String
    ''' <summary>
    ''' asSQLData is passed ByRef as a two-dimensional array. The implementation can therefore
    ''' re-dimension it, and iNumCols and lNumRows come back through their ByRef parameters.
    ''' </summary>
    Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short
    Function DBLoadColumns(iIndex As Short, ByRef dtCols As Object) As Short
    Function DBLoadProcedureParms(sProcedureName As String) As Short
    Function DBBuildMultiSelectSQL(sColumn As String, oCtrl As Object, iKeyColumn As Short) As String
    Function EncryptPassword(sUncryptPassword As String, sKey As String) As String
    Function DecryptPassword(sEncryptPassword As String, sKey As String) As String
    Function DBBatchInsert(sBatchInsertTable As String, sBatchInsertFile As String, sBatchInsertColumns As String, sBatchInsertFormats As String, sBatchInsertBatchSize As String, sDelimiter As String, bTruncateTable As Boolean) As Short
    ''' <summary>
    ''' The preference getters return Object, so each caller converts the value itself. bFormatRaw
    ''' defaults to False in all of them, and the enterprise getter takes its own
    ''' EnterprisePreferenceKeyID key type.
    ''' </summary>
    Function GetPracticePref(ePref As App.PreferenceKeyID, Optional bFormatRaw As Boolean = False) As Object
    Function CheckValidCache() As Boolean
    Function GetUserPref(ePref As App.PreferenceKeyID, Optional bFormatRaw As Boolean = False) As Object
    Function GetEnterprisePref(ePref As App.EnterprisePreferenceKeyID, Optional bFormatRaw As Boolean = False) As Object
    Function GetASPref(ePref As App.PreferenceKeyID, Optional bFormatRaw As Boolean = False) As Object
    Function GetASTooltipPref(ePref As App.PreferenceKeyID, Optional bFormatRaw As Boolean = False) As Object
    ''' <summary>
    ''' Up to three optional Object arguments qualify the lookup, and any that are left out arrive
    ''' as Nothing. The cached rows come back through the ByRef two-dimensional array.
    ''' </summary>
    Function LoadFromCache(ByRef asCacheData(,) As String, eCacheMode As App.CacheMode, Optional vParm1 As Object = Nothing, Optional vParm2 As Object = Nothing, Optional vParm3 As Object = Nothing) As Short
    ''' <summary>
    ''' This takes the same TransTypeFormat values as DBFormat, so the shared aliases reach it as
    ''' the same numbers.
    ''' </summary>
    Function FormatQuotes(sInput As String, iFormat As TransTypeFormat) As String
    Sub ResetCache(eCacheID As App.PrefCacheID)
    Function DBWriteBinarySQL(sSQL As String, sFile As String, Optional bSuppressStatus As Boolean = True) As Integer
    Function StripLeadingZeros(sInput As String) As String
    Function GetDBConcat() As String
    Function GetDBMod(sDividend As String, sDivisor As String) As String
    Function GetDBConvert(sColName As String, sToDataType As String, Optional sDateFormat As String = "") As String
    ''' <summary>
    ''' The date helpers here and at GetDBDatePart, GetDBDateAdd and GetDBDateAddCol return Object,
    ''' not String, so callers that concatenate the result rely on late binding.
    ''' </summary>
    Function GetDBDateDiff(sDatePart As String, sStartDate As String, sEndDate As String, Optional sFormat As String = "") As Object
    Function GetDBFunctionCall(sFunctionName As String) As String
    Function GetDBLikeStmtUnderscoreEscapeChar(sText As String) As String
    Function GetDBTopLimit(ePref As App.PreferenceKeyID) As String
    Function GetDBDatePart(sDatePart As String, sDate As String, sFormat As String) As Object
    ''' <summary>
    ''' iNum is a Short, so the amount added must lie between -32768 and 32767. GetDBDateAddCol
    ''' takes a column name in its place instead of a fixed number.
    ''' </summary>
    Function GetDBDateAdd(sDatePart As String, iNum As Short, sDate As String, Optional sFormat As String = "") As Object
    Function GetDBDateAddCol(sDatePart As String, sColName As String, sDate As String, Optional sFormat As String = "") As Object
    Function GetLoggedOnEPMUsersCount() As Integer
    Function GetDBIsBlankOrNull(sColumnName As String) As String
    Function GetDBIsNotBlankOrNull(sColumnName As String) As String
    Function GetSysInfoValue(sColumn As String) As String
    Function GetCacheKey(sImageTable As String, sKeyColName As String, sImageId As String) As String
    Function GetDBFieldIsStringOrNull(sField As String, sValue As String) As String
    ''' <summary>
    ''' Unlike most members of this interface, this is a Sub and returns no status for the caller to
    ''' test.
    ''' </summary>
    Sub ReadSystemPreferences()
End Interface
