' Serves preferences and cached lists to callers through INGEPMCDB and writes files into the
' database over ODBC. Numeric preference IDs are routed by range to a cache, then read through
' GetPref, which checks the cache first and then returns raw or processed data from mcApp. Every
' preference reader needs mcApp.AppClassInit to succeed first, and calls mcApp.InitWhere when the
' current practice or user differs from the one mcApp holds, so the cache filters match the
' session. DBWriteBinarySQL shares the connection state in macConstants(meConnectionID) and
' serialises access on mobjLock. The closing helpers build SQL fragments that differ between
' Oracle and other DBMS targets.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc.modODBC

Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB


    ''' <summary>
    ''' Returns True only when the practice pref cache query and then the enterprise pref cache
    ''' query each return exactly one row; any other count, or a runtime error, gives False.
    ''' </summary>
    Public Function CheckValidCache() As Boolean Implements INGEPMCDB.CheckValidCache
        Dim tTransTSType As New MITAREXTransTSType
        Dim tTrans As New MITAREXTransType
        Dim iCols As Short
        Dim iRows As Integer
        Dim asCacheData(0, 0) As String
        Dim bSilentMode As Boolean = False
        Dim bReturn As Boolean
        Dim rc As Short

        Dim i As Short
        Static sMsg As String

        On Error GoTo ErrorHandler

        bReturn = True
        ' Saves the caller's silent mode and forces it on for the queries; ExitHere turns it back
        ' off only when it was off on entry, so a caller already in silent mode keeps it.
        bSilentMode = mcMisc.SilentMode
        If Not bSilentMode Then mcMisc.SilentMode = True

        ' Table, filter, columns, order and database type all come from mcApp's definition of the
        ' cache, so the query matches whatever InitWhere last set.
        With tTrans
            .Init()
            .Trans = "Select"
            .Table = mcApp.GetTable(CacheNameEnum.ngPracPrefCache)
            .Where = mcApp.GetWhere(CacheNameEnum.ngPracPrefCache)
            .Columns = mcApp.GetColumns(CacheNameEnum.ngPracPrefCache)
            .OrderBy = mcApp.GetOrderBy(CacheNameEnum.ngPracPrefCache)
            'UPGRADE_WARNING: Couldn't resolve default property of object tTrans.DBSys. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .DBSys = mcApp.GetCacheType(CacheNameEnum.ngPracPrefCache)
        End With

        ' DBLoadArray fills asCacheData and sets iCols and iRows; only iRows decides the outcome
        ' below.
        rc = mcMisc.Process(DBLoadArray(tTrans, asCacheData, iCols, iRows, Nothing))
        ' Zero rows and more than one row both count as failure; the message includes the server,
        ' database, row count and generated SQL.
        If iRows <> 1 Then
            'make sure our practice is valid by checking for one unique row in the practPrefCache
            mcMisc.ShowMessageBox("Rebuilding the practice pref cache did not return the expected amount of rows.  Database: " & DBServer & "." & DBName & "." & vbCrLf & "Number of rows returned was :  " & iRows & "." & vbCrLf & "If the problem persists, please contact technical support." & vbCrLf & tTrans.Sql, MsgBoxStyle.Exclamation, "")
            bReturn = False
        Else
            ' The enterprise check runs only after the practice check passed; tTrans is reused, so
            ' Init clears the previous query first.
            With tTrans
                .Init()
                .Trans = "Select"
                .Table = mcApp.GetTable(CacheNameEnum.ngEntPrefCache)
                .Where = mcApp.GetWhere(CacheNameEnum.ngEntPrefCache)
                .Columns = mcApp.GetColumns(CacheNameEnum.ngEntPrefCache)
                .OrderBy = mcApp.GetOrderBy(CacheNameEnum.ngEntPrefCache)
                'UPGRADE_WARNING: Couldn't resolve default property of object tTrans.DBSys. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .DBSys = mcApp.GetCacheType(CacheNameEnum.ngEntPrefCache)
            End With

            rc = mcMisc.Process(DBLoadArray(tTrans, asCacheData, iCols, iRows, Nothing))
            If iRows <> 1 Then
                mcMisc.ShowMessageBox("Rebuilding the enterprise pref cache did not return the expected amount of rows.  Database: " & DBServer & "." & DBName & "." & vbCrLf & "Number of rows returned was :  " & iRows & "." & vbCrLf & "If the problem persists, please contact technical support." & vbCrLf & tTrans.Sql, MsgBoxStyle.Exclamation, "")
                bReturn = False
            End If
        End If
' Both the normal path and the error handler end here, so silent mode is restored either way.
ExitHere:
        If Not bSilentMode Then mcMisc.SilentMode = False
        CheckValidCache = bReturn
        Exit Function

' Any runtime error forces False, is reported through MMErrorMsg, and jumps back so the cleanup
' still runs.
ErrorHandler:
        bReturn = False
        mcMisc.MMErrorMsg(Err, "NGEPMBODBCAPI:", "CheckValidCache")
        GoTo ExitHere
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetPracticePref
    ' Date      : 6/27/2008
    ' Purpose   : Load the Practice Preference from the PracPrefCache
    '---------------------------------------------------------------------------------------
    Public Function GetPracticePref(ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetPracticePref
        ' Routes a practice preference ID to its cache by hundreds range and returns its value, or
        ' Nothing on failure.
        Dim iRC As Short
        Dim sPath As String
        Dim sValue As String
        Dim vPracPref As Object

        sValue = String.Empty
        sPath = String.Empty
        vPracPref = Nothing

        ' Leaving here returns Nothing, the default for an Object function.
        If Not mcApp.AppClassInit() Then
            'Error handled in appClassInit()
            Exit Function
        End If

        ' A change of practice rebuilds the cache filters and refreshes the global practice ID and
        ' country key before anything is read.
        If mcApp.PracticeID <> mcMisc.PracticeID Then
            mcApp.InitWhere()
            gsPracticeID = mcMisc.PracticeID
            gsCountryKey = mcMisc.CountryKey
        End If

        ' Each range subtracts an offset so the ID lands in the 1000s, and GetPref then takes Mod
        ' 1000 as the slot; for 1307, 1307 - 300 = 1007 and 1007 Mod 1000 = 7. The offset is
        ' passed only so error messages can show the original ID. IDs 2000 to 2099 and 2200 to
        ' 3499 fall to Case Else.
        Select Case ePref
            Case 1000 To 1099
                Return GetPref(CacheNameEnum.ngPracCoding, ePref, bFormatRaw)
            Case 1100 To 1199
                Return GetPref(CacheNameEnum.ngPracGeneral, ePref - 100, bFormatRaw, 100)
            Case 1200 To 1299
                Return GetPref(CacheNameEnum.ngPracImgCapture, ePref - 200, bFormatRaw, 200)

            ' Interop values are turned into strings; for ID 1307 a non-empty value other than
            ' "False" is treated as a path, and the binary content read from it is returned in
            ' place of the path.
            Case 1300 To 1399
                vPracPref = GetPref(CacheNameEnum.ngPracInterop, ePref - 300, bFormatRaw, 300)
                If vPracPref Is Nothing Then Return Nothing
                vPracPref = vPracPref.ToString
                If vPracPref <> String.Empty And Not vPracPref.Equals("False") And ePref = 1307 Then
                    sPath = vPracPref
                    iRC = DBReadBinary(sPath, sValue, True, False, "")
                    vPracPref = sValue
                End If
                Return vPracPref

            Case 1400 To 1499
                Return GetPref(CacheNameEnum.ngPracPOS, ePref - 400, bFormatRaw, 400)

            Case 1500 To 1599
                Return GetPref(CacheNameEnum.ngPracPrinting, ePref - 500, bFormatRaw, 500)

            Case 1600 To 1699
                Return GetPref(CacheNameEnum.ngPracPopups, ePref - 600, bFormatRaw, 600)

            Case 1700 To 1799
                Return GetPref(CacheNameEnum.ngPracPrefCache, ePref - 700, bFormatRaw, 700)

            Case 1800 To 1899
                Return GetPref(CacheNameEnum.ngPracTemplates, ePref - 800, bFormatRaw, 800)

            Case 1900 To 1999
                Return GetPref(CacheNameEnum.ngPracWorkflow, ePref - 900, bFormatRaw, 900)

            Case 2100 To 2199
                Return GetPref(CacheNameEnum.ngPracEncounterRules, ePref - 1100, bFormatRaw, 1100)
            Case 3500 To 3999
                Return GetPref(CacheNameEnum.ngPracCDSConfig, ePref - 2500, bFormatRaw, 2500)

            ' Unknown IDs show a message and return Nothing.
            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPracPref - Invalid practice preference.  [ePref = " & ePref & "]", MsgBoxStyle.Exclamation, "")
                Exit Function
        End Select
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetPref
    ' Date      : 6/25/2008
    ' Purpose   : To determine if pref row passed in module variables matches process
    '             database variables. If so, then just return the Process variable. If
    '             not, then issue a SQLQuery to get information from the database and
    '             return result back to calling point.
    '---------------------------------------------------------------------------------------
    Private Function GetPref(ByVal eCacheName As CacheNameEnum, _
                             ByVal lPref As Integer, _
                             ByVal bFormatRaw As Boolean, _
                             Optional ByVal iOffset As Short = 0) As Object

        ' Returns Nothing when the cache check fails or an error occurs, after showing a message.
        Dim sCacheData(,) As Object = Nothing

        On Error GoTo ErrorHandler

        ' CheckCache must succeed before the cached data is read; LoadFromCache compares the same
        ' call's result with -1.
        If CheckCache(eCacheName) Then
            ' lPref Mod 1000 is the slot inside the cache, so 1007 and 7007 both read slot 7; raw
            ' mode also passes 1 to GetRawData.
            If bFormatRaw Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mcApp.GetRawData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GetPref = mcApp.GetRawData(eCacheName, lPref Mod 1000, 1)
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mcApp.GetProcessedData(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                GetPref = mcApp.GetProcessedData(eCacheName, lPref Mod 1000)
            End If
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - CheckCache error.", MsgBoxStyle.Exclamation, "")
        End If

ExitHere:
        Exit Function
' lPref + iOffset rebuilds the caller's ID for the message, for example 1007 + 300 = 1307.
ErrorHandler:
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - Error retrieving preference for #" & lPref + iOffset & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
        GoTo ExitHere
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetUserPref
    ' Date      : 6/25/2008
    ' Purpose   : Get the User Preference.
    '---------------------------------------------------------------------------------------
    Public Function GetUserPref(ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetUserPref
        ' Chooses the user or user-application cache from ePref's quotient against the user cache
        ' base, and passes ePref unchanged so GetPref's Mod 1000 picks the slot.
        If Not mcApp.AppClassInit() Then
            'Error handled in appClassInit()
            Exit Function
        End If

        ' A change of user rebuilds the cache filters so the user cache is read for the current
        ' user.
        If mcApp.UserID <> mcMisc.User Then
            mcApp.InitWhere()
        End If

        ' Matches when ePref and the user cache base fall in the same thousand.
        If ePref \ 1000 = mcApp.GetBase(CacheNameEnum.ngUserPrefCache) \ 1000 Then
            If mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            Return GetPref(CacheNameEnum.ngUserPrefCache, ePref, bFormatRaw)
        ElseIf ePref \ 7000 = mcApp.GetBase(CacheNameEnum.ngUserPrefCache) \ 2000 Then
            If mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            Return GetPref(CacheNameEnum.ngUserAppPrefCache, ePref, bFormatRaw)
        Else
            ' IDs matching neither test show a message and return Nothing.
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetUserPref - Invalid user preference.", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : GetEnterprisePref
    ' Date      : 6/28/2008
    ' Purpose   : Get the Enterprise Pref.
    '---------------------------------------------------------------------------------------
    Public Function GetEnterprisePref(ByVal ePref As GalraNo.Epm.Components.App.EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetEnterprisePref
        ' Reads the enterprise cache; the filters are rebuilt only when mcApp has no practice ID
        ' yet, not when the practice changes.
        If Not mcApp.AppClassInit() Then
            'Error handled in appClassInit()
            Exit Function
        End If

        If mcApp.PracticeID = String.Empty Then
            mcApp.InitWhere()
        End If
        Return GetPref(CacheNameEnum.ngEntPrefCache, ePref, bFormatRaw)
    End Function

    ''' <summary>
    ''' Accepts only IDs in the same thousand as the appointment scheduling cache base; OrElse skips
    ''' the user comparison once the practice has changed.
    ''' </summary>
    Public Function GetASPref(ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetASPref
        If Not mcApp.AppClassInit() Then
            'Error handled in appClassInit()
            Exit Function
        End If

        If ePref \ 1000 = mcApp.GetBase(CacheNameEnum.ngApptSchPrefCache) \ 1000 Then
            If mcApp.PracticeID <> mcMisc.PracticeID OrElse mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            Return GetPref(CacheNameEnum.ngApptSchPrefCache, ePref, bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling preference.", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Same shape as GetASPref for the tooltip cache; Or evaluates both comparisons before
    ''' deciding.
    ''' </summary>
    Public Function GetASTooltipPref(ByVal ePref As GalraNo.Epm.Components.App.PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetASTooltipPref
        If Not mcApp.AppClassInit() Then
            'Error handled in appClassInit()
            Exit Function
        End If

        If ePref \ 1000 = mcApp.GetBase(CacheNameEnum.ngApptSchTooltipCache) \ 1000 Then
            If mcApp.PracticeID <> mcMisc.PracticeID Or mcApp.UserID <> mcMisc.User Then
                mcApp.InitWhere()
            End If
            Return GetPref(CacheNameEnum.ngApptSchTooltipCache, ePref, bFormatRaw)
        Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment scheduling tooltip preference.", MsgBoxStyle.Exclamation, "")
            Exit Function
        End If
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : LoadFromCache
    ' Date      : 6/11/2002
    '---------------------------------------------------------------------------------------
    Public Function LoadFromCache(ByRef asCacheData As String(,), _
                                  ByVal eCacheMode As GalraNo.Epm.Components.App.CacheMode, _
                                  Optional ByVal vParm1 As Object = Nothing, _
                                  Optional ByVal vParm2 As Object = Nothing, _
                                  Optional ByVal vParm3 As Object = Nothing) As Short Implements INGEPMCDB.LoadFromCache

        ' Fills asCacheData for the requested mode and returns the CheckCache result, -1 on
        ' success, or 0 when the mode is not handled.
        Dim iRC As Short
        Dim sParm1 As String
        Dim sParm2 As String

        ' Missing optional arguments become empty strings before being passed on to the load
        ' routines.
        If IsNothing(vParm1) Then
            sParm1 = String.Empty
        Else
            sParm1 = vParm1
        End If

        If IsNothing(vParm2) Then
            sParm2 = String.Empty
        Else
            sParm2 = vParm2
        End If

        iRC = 0
        Select Case eCacheMode
            ' All order and priority modes share the transaction code master cache; vParm1 and
            ' vParm2 are passed through as strings.
            Case CacheMode.EpmiOrderPriority, CacheMode.HL7ImagesPriority, CacheMode.EpmiAmndPriority, CacheMode.EpmiBillingOrderPriority, CacheMode.EpmiLabOrderPriority
                iRC = Me.CheckCache(CacheNameEnum.ngTranCodeMstr)
                If iRC = -1 Then
                    mcApp.LoadTranCodeMstr(asCacheData, eCacheMode, sParm1, sParm2, "")
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation, "")
                End If
            ' RenderingProviders is checked against the provider cache and the EPMI variant
            ' against the rendering provider cache; both then load through LoadRenderingProviders.
            Case CacheMode.RenderingProviders, CacheMode.EpmiRenderingProviders
                If mcApp.PracticeID <> mcMisc.PracticeID Then
                    mcApp.InitWhere()
                End If
                If eCacheMode = CacheMode.RenderingProviders Then
                    iRC = Me.CheckCache(CacheNameEnum.ngProviderCache)
                Else
                    iRC = CheckCache(CacheNameEnum.ngRenderingProviderCache)
                End If
                If iRC = -1 Then
                    mcApp.LoadRenderingProviders(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation, "")
                End If
            Case (CacheMode.Locations)
                If mcApp.PracticeID <> mcMisc.PracticeID Then
                    mcApp.InitWhere()
                End If
                iRC = Me.CheckCache(CacheNameEnum.ngLocationCache)
                If iRC = -1 Then
                    mcApp.LoadLocations(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation, "")
                End If
            Case CacheMode.SchedulingLocations
                If mcApp.PracticeID <> mcMisc.PracticeID Then
                    mcApp.InitWhere()
                End If
                iRC = Me.CheckCache(CacheNameEnum.ngSchedLocation)
                If iRC = -1 Then
                    mcApp.LoadSchedulingLocations(asCacheData, eCacheMode)
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation, "")
                End If
            Case Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - Invalid Cache Mode.", MsgBoxStyle.Exclamation, "")
        End Select

' Only the CheckCache result is returned; the load calls return nothing here.
ExitHere:
        LoadFromCache = iRC
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash by stepping InStr from each found position; for
    ''' "C:\a\b.txt" it finds 3 and then 5, so Right takes 10 - 5 = 5 characters, "b.txt".
    ''' </summary>
    Private Function GetFileName(ByVal sFilePath As String) As String
        Dim iPos As Short, ilastPos As Short
        Dim sURL As String
        Dim sName As String
        Dim sLine As String


        sName = String.Empty
        sURL = String.Empty
        If Len(sFilePath) > 0 Then

            sURL = sFilePath
            iPos = 1
            Do While iPos
                ilastPos = iPos
                iPos = InStr(iPos + 1, sURL, "\")
            Loop

            sName = Right(sURL, Len(sFilePath) - ilastPos)

        Else
            sName = sFilePath
        End If

        GetFileName = sName
    End Function

    Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String Implements INGEPMCDB.FormatQuotes
        FormatQuotes = FormatQuotesBase(sInput, iFormat)
    End Function

    ''' <summary>
    ''' Delegates to mcApp so the named preference cache is refreshed on its next check.
    ''' </summary>
    Public Sub ResetCache(ByVal eCacheID As GalraNo.Epm.Components.App.PrefCacheID) Implements INGEPMCDB.ResetCache
        mcApp.ResetCache(eCacheID)
    End Sub

    ''' <summary>
    ''' Streams a file into the single parameter of sSQL using ODBC data-at-execution: bind the
    ''' parameter, execute, call SQLParamData, send the data with SQLPutData, then call SQLParamData
    ''' again to finish. Returns -1 on success or the failing step's code.
    ''' </summary>
    Public Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, Optional ByVal bSuppressStatus As Boolean = True) As Integer Implements INGEPMCDB.DBWriteBinarySQL
        'PURPOSE:- GENERIC Function to write/save/insert a particular SQL statement
        'ASSUMES:- A SQL Statement and the filename where the data resides

        Dim iFileLen As Integer
        Dim bBoolStatus As Boolean
        Dim iRC As Short
        Dim iIndex As Integer
        Dim hStmt As Integer
        Dim sDataBuffer() As Byte
        Dim iFileNum As Short
        Dim iDataLen As Integer
        Dim i As Integer
        Dim iNum10Thou As Integer
        Dim iNumRemainder As Integer
        Dim iReturn As Integer
        Dim bLocked As Boolean = False

        iReturn = False
        On Error GoTo ErrorHandler

        ' The hourglass is switched off at ExitHere on every path.
        DBMousePointer(True, 0) 'show Hourglass

        'let user know we're saving a file to the database
        iFileLen = FileLen(sFile)

        ' Progress is shown only when status is not suppressed, the file exceeds 40000 bytes, and
        ' silent mode is off.
        If bSuppressStatus = False And iFileLen > 40000 Then
            bBoolStatus = True
            If Not mcMisc.SilentMode Then
                With mcFloatingStatus
                    .FloatingCaption = "Saving File to Database (bytes)..."
                    .MaxRecValue = iFileLen
                    .Go()
                End With
            End If
        Else
            bBoolStatus = False
        End If

        'LOCK
        System.Threading.Monitor.Enter(mobjLock)
        bLocked = True

        'allocate a statement handle

        iRC = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, hStmt), "DBWriteBinary SQLAllocStmt", 1)
        ' The statement handle is stored on the current connection so DBEndTrans later works on
        ' the same handle.
        macConstants(meConnectionID).Hstmt = hStmt

        If iRC = -1 Then
            ' Binds parameter 1 as long binary of the file's length; the last argument, -2, is
            ' ODBC's data-at-execution marker, so the bytes are supplied later through SQLPutData
            ' rather than from a buffer.
            iRC = Attempt(SQLBindParameter(hStmt, _
                              System.Convert.ToInt16(1), _
                              SQL_PARAM_INPUT, _
                              SQL_C_BINARY, _
                              SQL_LONGVARBINARY, _
                              iFileLen, _
                              System.Convert.ToInt16(0), _
                              iIndex, _
                              0, _
                              -2), _
                              "DBWriteBinary SQLBindParameter", 1)

            If iRC = -1 Then
                ' Call SQLExecDirect() to execute the preprepared SQL
                iRC = DBExecDirect(hStmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

                If iRC = -1 Then
                    ' Call SQLParamData() the first time to check if we actually need to feed SQLExecute() with data
                    iRC = Attempt(SQLParamData(hStmt, iIndex), _
                                  "DBWriteBinary SQLParamData", 1)

                    ' A -1 from SQLParamData means the driver is asking for the parameter data.
                    If iRC = -1 Then
                        ' If it is, the parameter index is returned with the pointer and we need to feed in the data
                        iFileNum = FreeFile()

                        FileOpen(iFileNum, sFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Default, -1)

                        ' For a 25000-byte file this gives 2 full blocks and a remainder of 5000;
                        ' the remainder is read and sent first, then the full blocks. Reads are
                        ' sequential, so the bytes still go in file order.
                        iNum10Thou = iFileLen \ 10000
                        iNumRemainder = iFileLen Mod 10000

                        ' for every block but the last, call SQLPUTData() to put this block, 10000 long,
                        ' then loop to the next block
                        If iNumRemainder = 0 And iNum10Thou = 0 Then
                            ReDim sDataBuffer(1)    'null
                            iRC = Attempt(SQLPutData(hStmt, sDataBuffer(0), iNumRemainder), _
                                          "DBWriteBinary SQLPutData", 1)
                        Else
                            If iNumRemainder > 0 Then
                                ReDim sDataBuffer(iNumRemainder - 1)
                                'UPGRADE_WARNING: Get has been upgraded to allow for a generic object (sDataBuffer(0)). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67596825"'
                                FileGet(CShort(iFileNum), sDataBuffer)
                                iRC = Attempt(SQLPutData(hStmt, sDataBuffer(0), iNumRemainder), "DBWriteBinarySQL SQLPutData", 1)
                            End If
                        End If

                        ' FileGet fills the whole array, so the buffer is resized to exactly 10000
                        ' bytes for each full block.
                        ReDim sDataBuffer(9999)

                        For i = 1 To iNum10Thou
                            ' Stops at the first failed piece and keeps that code as the result.
                            If iRC <> -1 Then Exit For
                            If bBoolStatus And Not mcMisc.SilentMode Then
                                ' Progress is scaled to 99 until the end; block 1 of a 25000-byte
                                ' file gives 10000 * 99 / 25000 = 39.6, which CInt rounds to 40.
                                mcFloatingStatus.FloatingStatus(CInt(CDbl(i) * 10000 * 99 / iFileLen), i * 10000, "", False)
                            End If

                            'UPGRADE_WARNING: Get has been upgraded to allow for a generic object (sDataBuffer(0)). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67596825"'
                            FileGet(CShort(iFileNum), sDataBuffer)
                            iRC = Attempt(SQLPutData(hStmt, sDataBuffer(0), 10000), "DBWriteBinarySQL SQLPutData", 1)
                        Next

                        If bBoolStatus And Not mcMisc.SilentMode Then
                            mcFloatingStatus.FloatingStatus(100, iFileLen, "", False)
                        End If
                        FileClose(iFileNum)

                        ' The second SQLParamData tells the driver all data was sent and completes
                        ' the statement.
                        If iRC = -1 Then iRC = Attempt(SQLParamData(hStmt, iDataLen), "DBWriteBinarySQL SQLParamData", 1)
                        ' Code 2716 gets its own message about the driver's binary size limit.
                        If iRC = 2716 Then
                            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - Data not saved.  Binary data size exceeded database driver limit.", MsgBoxStyle.Exclamation, "")
                        End If
                    End If
                End If
            End If
        End If

        ' This ends the transaction on the current connection's handles whether or not the earlier
        ' steps returned -1; a failure of an earlier step stays the result.
        If iRC = -1 Then iRC = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary") Else DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")

        ' For JF properties, move from the image storage db back to the primary db, if necessary.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If

' Reached from both the normal path and the error handler, so the hourglass and lock are always
' released here.
ExitHere:
        DBMousePointer(False, 0)
        'UNLOCK
        If bLocked Then System.Threading.Monitor.Exit(mobjLock)

        Return iRC

' Reports the error, then turns off error handling so a failure during cleanup is raised to the
' caller.
ErrorHandler:
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - " & Err.Description, MsgBoxStyle.Exclamation, "DBWriteBinaryGenericError")

        On Error GoTo 0

        ' The file is closed only when a file number was assigned.
        If iFileNum <> 0 Then FileClose(iFileNum)

        ' SQLParamData and DBEndTrans close out the pending statement; the end-transaction result
        ' becomes the return value.
        iRC = Attempt(SQLParamData(hStmt, iDataLen), "DBWriteBinary SQLParamData", 1)

        iRC = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
        GoTo ExitHere

    End Function

    Public Function StripLeadingZeros(ByVal sInput As String) As String Implements INGEPMCDB.StripLeadingZeros
        StripLeadingZeros = modODBC.StripLeadingZeros(sInput)
    End Function

    ' Return the query key for concatenating two or more strings.
    Public Function GetDBConcat() As String Implements INGEPMCDB.GetDBConcat
        ' Oracle joins strings with ||; every other DBMS gets +.
        If DBMS = DBMSList.ngOracle Then
            Return " || "
        Else
            Return " + "
        End If
    End Function

    ''' <summary>
    ''' For dividend "a" and divisor "7", Oracle gets " MOD(a,7) " and other targets get " a % 7 ".
    ''' </summary>
    Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String Implements INGEPMCDB.GetDBMod
        If DBMS = DBMSList.ngOracle Then
            Return " MOD(" & sDividend & "," & sDivisor & ") "
        Else
            Return " " & sDividend & " % " & sDivisor & " "
        End If
    End Function

End Class
