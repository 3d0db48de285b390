Imports System.IO

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB


    'Instance of the misc class

    'Instance of the App class

    'Array of Constants objects

    'Last SQL statement sent to PUBLIC function db_SQLExecute

    ' running as a server process
    ' for extract process via mmserver.dll
    ' running as a server process
    ' for extract process in the Site DB via mmserver.dll

    ' asynchronous processing flag
    ' false = Synchronous transactions
    ' Driver does not return until the requested process is completed (default)
    ' true = Asynchronous transactions
    ' Driver returns immediately after the requested process is started

    ' flag for Actuate

    'Logout time in mlliseconds
    'Flag to disregard logout functionality during time sensitive events
    'Flag for showing DB Processing mouse pointer
    'Flag to write all SQL transactions to a file for debugging

    'Flag to enable AutoCommit property of Connection object.

    ''' <summary>
    ''' Keeps item 0 of a multi-select list in step with the other items. Item 0 is the "select all"
    ''' entry and is never counted, so every loop starts at 1. cCtrl is late bound and must expose
    ''' Items(i).Selected and Items.Count. miPreActionSelectedCount must hold the count left by the
    ''' previous call, or a value seeded through PreActionSelectedCount.
    ''' </summary>
    Public Sub DBCheckComboSelectAllOptions(ByVal cCtrl As Object) Implements INGEPMCDB.DBCheckComboSelectAllOptions
        ' Short counters limit the list to 32767 entries.
        Dim lCtr As Short, lCtr2 As Short, lTotalSelected As Short

        ' Any runtime error is reported and then still goes through RESET_PRE_COUNTER, so the
        ' stored count is rebuilt from the current selection.
        On Error GoTo ERROR_DBCHECKCOMBOSELECTALLOPTIONS

        ' Counts only the real items, not item 0.
        lTotalSelected = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items.Count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For lCtr2 = 1 To cCtrl.Items.Count - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cCtrl.Items(lCtr2).Selected = True Then
                lTotalSelected = lTotalSelected + 1
            End If
        Next lCtr2

        ' A stored count of zero means no count was saved, so the current total is used. After
        ' this line the count stays zero only when no real item is selected now.
        If miPreActionSelectedCount = 0 Then
            miPreActionSelectedCount = lTotalSelected
        End If

        'Handle Add All and Remove All first...
        'ADD ALL HANDLING
        If miPreActionSelectedCount = 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cCtrl.Items(0).Selected = True Then
                ' Item 0 was checked while nothing else was selected, so every real item is
                ' selected.
                For lCtr = 1 To cCtrl.Items.Count - 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    cCtrl.Items(lCtr).Selected = True
                Next lCtr
                ' Skips the toggle and single-item rules, which would otherwise see the new
                ' selection and change item 0 again.
                GoTo RESET_PRE_COUNTER
            End If
        End If
        'REMOVE ALL HANDLING
        If miPreActionSelectedCount = cCtrl.Items.Count - 1 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cCtrl.Items(0).Selected = False Then
                ' Example with four real items: the stored count was 4, and item 0 is now clear
                ' while the total is still 4. That means the user cleared "select all", so all
                ' four are cleared.
                For lCtr = 1 To cCtrl.Items.Count - 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    cCtrl.Items(lCtr).Selected = False
                Next lCtr
                ' Skips the single-item rules, which would otherwise re-check item 0 because all
                ' four were still counted as selected.
                GoTo RESET_PRE_COUNTER
            End If
        End If

        'Handle "Toggle" special values then...
        'TOGGLE HANDLING
        If miPreActionSelectedCount > 0 Then
            'ADD ALL ADDITIONAL OPTIONS
            If miPreActionSelectedCount = lTotalSelected Then
                'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If cCtrl.Items(0).Selected = True Then
                    ' The real-item count has not changed but item 0 is checked. That means the
                    ' user checked "select all" while only some items were selected, so the rest
                    ' are filled in.
                    For lCtr = 1 To cCtrl.Items.Count - 1
                        'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        cCtrl.Items(lCtr).Selected = True
                    Next lCtr
                    GoTo RESET_PRE_COUNTER
                End If
            End If
        End If

        'Handle individual selections here...
        If lTotalSelected = cCtrl.Items.Count - 1 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cCtrl.Items(0).Selected = True
        ElseIf lTotalSelected = miPreActionSelectedCount - 1 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cCtrl.Items(0).Selected = True Then
                'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                cCtrl.Items(0).Selected = False
            End If
        End If

' Stores the count after the action for the next call. The next call compares against this count
' to tell whether the user changed item 0 or a single item.
RESET_PRE_COUNTER:
        'reset pre-counter for next time...
        miPreActionSelectedCount = 0
        'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items.Count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        For lCtr = 1 To cCtrl.Items.Count - 1
            'UPGRADE_WARNING: Couldn't resolve default property of object cCtrl.Items(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If cCtrl.Items(lCtr).Selected = True Then
                'Count PostAction Selections
                miPreActionSelectedCount = miPreActionSelectedCount + 1
            End If
        Next lCtr

        Exit Sub

        'ERROR TRAPPING
ERROR_DBCHECKCOMBOSELECTALLOPTIONS:
        ' Needs MMMisc to be set, otherwise the handler itself fails.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DBCheckComboSelectAllOptions")
        GoTo RESET_PRE_COUNTER

    End Sub

    ''' <summary>
    ''' Value is in milliseconds.
    ''' </summary>
    Public Property LogoutTimer() As Integer Implements INGEPMCDB.LogoutTimer
        Get
            'Return value of the timer. Units are milliseconds
            LogoutTimer = glLogoutTimer
        End Get
        Set(ByVal Value As Integer)
            ' set the value of the timer. Units are milliseconds
            glLogoutTimer = Value
        End Set
    End Property

    'Sets the message box title for all message boxes.
    Public WriteOnly Property MessageBoxTitle() As String Implements INGEPMCDB.MessageBoxTitle
        'Returning is not needed or not wanted at this time...
        Set(ByVal Value As String)
            ' Forwards to the misc object, so MMMisc must be set before this is assigned.
            mcMisc.MessageBoxTitle = Value
        End Set
    End Property

    Public Function DBCheckSingleQuotes(ByVal sString As String) As String Implements INGEPMCDB.DBCheckSingleQuotes
        ' Delegates quote handling to the module-level helper.
        Return modODBC.CheckSingleQuotes((sString))
    End Function

    Public Property LogSQLtoFile() As Boolean Implements INGEPMCDB.LogSQLtoFile
        Get
            LogSQLtoFile = gbLogSQLtoFile
        End Get
        Set(ByVal Value As Boolean)
            gbLogSQLtoFile = Value
        End Set
    End Property

    ''' <summary>
    ''' The Integer field is returned as Short.
    ''' </summary>
    Public ReadOnly Property LastExecManyErrorIndex() As Short Implements INGEPMCDB.LastExecManyErrorIndex
        Get
            LastExecManyErrorIndex = miLastExecManyErrorIndex
        End Get
    End Property

    Public ReadOnly Property DBName() As String Implements INGEPMCDB.DBName
        Get
            ' Only a distributed client asks the remote database. Server-side code and
            ' non-distributed setups read the local fields. This pattern repeats in DBMSVersion,
            ' DBMSName, DBMS and DBServer.
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                Try
                    'user is not in the middle of a transaction, so the
                    'database may be disconnected, in which case we
                    'need to set up a new RemoteDB object
                    Return moParent.RemoteDB.DBName
                Catch ex As Exception
                    ' On a remote failure the exception is checked, then the object switches to
                    ' local mode and reinitialises the local environment. The value then comes from
                    ' the local field, and later calls stay local until IsDistributed is set again.
                    Call CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If

            Return msDBName
        End Get
    End Property

    Public ReadOnly Property DBMSVersion() As String Implements INGEPMCDB.DBMSVersion
        Get
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                Try
                    'user is not in the middle of a transaction, so the
                    'database may be disconnected, in which case we
                    'need to set up a new RemoteDB object
                    Return moParent.RemoteDB.DBMSVersion
                Catch ex As Exception
                    ' The remoting exception is passed on for checking before falling back to
                    ' local settings.
                    Call CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
            Return msDBMSVersion
        End Get
    End Property

    Public ReadOnly Property DBMSName() As String Implements INGEPMCDB.DBMSName
        Get
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                Try
                    'user is not in the middle of a transaction, so the
                    'database may be disconnected, in which case we
                    'need to set up a new RemoteDB object
                    Return moParent.RemoteDB.DBMSName
                Catch ex As Exception
                    Call CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
            Return msDBMSName
        End Get
    End Property

    ''' <summary>
    ''' Follows the same remote-then-local fallback as DBName.
    ''' </summary>
    Public ReadOnly Property DBMS() As DBMSList Implements INGEPMCDB.DBMS
        Get
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                Try
                    'user is not in the middle of a transaction, so the
                    'database may be disconnected, in which case we
                    'need to set up a new RemoteDB object
                    Return moParent.RemoteDB.DBMS
                Catch ex As Exception
                    Call CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
            Return meDBMS
        End Get
    End Property

    ' Appt_Nbr, Batch_Nbr, and Document_Nbr
    ' There must always be only one Appt_Nbr, Batch_Nbr, and Document_Nbr
    Public Property ApptNbrLastModified() As String Implements INGEPMCDB.ApptNbrLastModified
        Get
            ' Appt_Nbr, Batch_Nbr and Document_Nbr each hold one last-modified value. Setting one
            ' replaces the previous value.
            ApptNbrLastModified = Me.msApptNbrLastModified
        End Get
        Set(ByVal Value As String)
            Me.msApptNbrLastModified = Value
        End Set
    End Property

    Public Property BatchNbrLastModified() As String Implements INGEPMCDB.BatchNbrLastModified
        Get
            BatchNbrLastModified = Me.msBatchNbrLastModified
        End Get
        Set(ByVal Value As String)
            Me.msBatchNbrLastModified = Value
        End Set
    End Property

    Public Property DocumentNbrLastModified() As String Implements INGEPMCDB.DocumentNbrLastModified
        Get
            DocumentNbrLastModified = Me.msDocumentNbrLastModified
        End Get
        Set(ByVal Value As String)
            Me.msDocumentNbrLastModified = Value
        End Set
    End Property

    Public ReadOnly Property DBServer() As String Implements INGEPMCDB.DBServer
        Get
            If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
                Try
                    'user is not in the middle of a transaction, so the
                    'database may be disconnected, in which case we
                    'need to set up a new RemoteDB object
                    Return moParent.RemoteDB.DBServer
                Catch ex As Exception
                    Call CheckRemotingException(ex)
                    moParent.IsDistributed = False
                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
            Return msDBServer
        End Get
    End Property

    Public ReadOnly Property DBProcessing() As Boolean Implements INGEPMCDB.DBProcessing
        Get
            Return gbDBProcessing
        End Get
    End Property

    Public ReadOnly Property DBSubsetMode() As Boolean Implements INGEPMCDB.DBSubsetMode
        Get
            Return gbDBSubsetMode
        End Get
    End Property

    Public ReadOnly Property TimeStampUser() As Boolean Implements INGEPMCDB.TimeStampUser
        Get
            Return gsTSUser
        End Get
    End Property

    Public Property LogoutBypassFlag() As Boolean Implements INGEPMCDB.LogoutBypassFlag
        Get
            ' The flag is stored in a Short, so True is kept as -1 and any non-zero value reads
            ' back as True.
            LogoutBypassFlag = gbLogoutBypassFlag
        End Get
        Set(ByVal Value As Boolean)
            gbLogoutBypassFlag = Value
        End Set
    End Property

    Public Property EnableAutoCommit() As Boolean Implements INGEPMCDB.EnableAutoCommit
        Get
            EnableAutoCommit = mbEnableAutoCommit
        End Get
        Set(ByVal Value As Boolean)
            mbEnableAutoCommit = Value
        End Set
    End Property

    Public Property ShowDBMousePointer() As Boolean Implements INGEPMCDB.ShowDBMousePointer
        Get
            ShowDBMousePointer = gbShowDBMousePointer
        End Get
        Set(ByVal Value As Boolean)
            gbShowDBMousePointer = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets a caller seed the count before a list action. DBCheckComboSelectAllOptions overwrites
    ''' it at the end of every call.
    ''' </summary>
    Public WriteOnly Property PreActionSelectedCount() As Short Implements INGEPMCDB.PreActionSelectedCount
        Set(ByVal Value As Short)
            miPreActionSelectedCount = Value
        End Set
    End Property

    Public ReadOnly Property LastSQL() As String Implements INGEPMCDB.LastSQL
        Get
            ' Returns the last statement after DBGetNativeSQL has processed it, not the raw text
            ' that was saved.
            LastSQL = DBGetNativeSQL(msSaveLastSQL)
        End Get
    End Property

    Public ReadOnly Property LastSQLError() As String Implements INGEPMCDB.LastSQLError
        Get
            LastSQLError = msError
        End Get
    End Property

    Public Property MMMisc() As Misc.MITAREXMisc Implements INGEPMCDB.MMMisc
        Get

            MMMisc = mcMisc

        End Get

        Set(ByVal Value As Misc.MITAREXMisc)

            mcMisc = Value

        End Set
    End Property

    Public WriteOnly Property MMApp() As Object Implements INGEPMCDB.MMApp
        Set(ByVal Value As Object)

            ' The value is late bound. An object that is not an App.MITAREXApp fails the conversion
            ' at runtime.
            mcApp = Value
        End Set
    End Property

    Public Property mmTSEnableFlag() As Boolean Implements INGEPMCDB.mmTSEnableFlag
        Get
            mmTSEnableFlag = gbTSEnableFlag
        End Get
        Set(ByVal Value As Boolean)
            gbTSEnableFlag = Value
        End Set
    End Property

    Public ReadOnly Property mmComboDeselectText() As String Implements INGEPMCDB.mmComboDeselectText
        Get
            ' Text of the entry that clears a combo selection.
            mmComboDeselectText = ngComboDeselectItem
        End Get
    End Property

    Public ReadOnly Property mmTempFilePrefix() As String Implements INGEPMCDB.mmTempFilePrefix
        Get
            mmTempFilePrefix = ngNonCacheTempFilePrefix
        End Get
    End Property

    Public ReadOnly Property mmDBMaxControls() As Short Implements INGEPMCDB.mmDBMaxControls
        Get
            mmDBMaxControls = 410
        End Get
    End Property

    Private ReadOnly Property mmSpecialInsertListbox() As Short
        Get
            mmSpecialInsertListbox = 10000
        End Get
    End Property

    Public ReadOnly Property mmTimestampInit() As String Implements INGEPMCDB.mmTimestampInit
        Get
            mmTimestampInit = TIMESTAMP_INIT
        End Get
    End Property

    Public ReadOnly Property mmTimestampNone() As String Implements INGEPMCDB.mmTimestampNone
        Get
            mmTimestampNone = TIMESTAMP_NONE
        End Get
    End Property

    Public ReadOnly Property mmUseSQL() As Short Implements INGEPMCDB.mmUseSQL
        Get
            mmUseSQL = 2
        End Get
    End Property

    ' error # for NG Store Procs
    Public ReadOnly Property ngErrorSP() As Short Implements INGEPMCDB.ngErrorSP
        Get
            ' Error number that stored procedures raise with raiserror.
            ngErrorSP = 30000 'raiserror error
        End Get
    End Property

    ' error # for SQL still executing
    Public ReadOnly Property ngSQLStillExecuting() As Short Implements INGEPMCDB.ngSQLStillExecuting
        Get
            ngSQLStillExecuting = 2
        End Get
    End Property

    ' error # for dupe keys
    Public ReadOnly Property mmErrorDupeKey() As Short Implements INGEPMCDB.mmErrorDupeKey
        Get
            mmErrorDupeKey = 9
        End Get
    End Property

    ' error # for timestamp error
    Public ReadOnly Property mmErrorTimestamp() As Short Implements INGEPMCDB.mmErrorTimestamp
        Get
            mmErrorTimestamp = -1500
        End Get
    End Property

    ' error # for deadlock error
    Public ReadOnly Property mmErrorDeadlock() As Short Implements INGEPMCDB.mmErrorDeadlock
        Get
            ' 1205 is the SQL Server deadlock-victim error number.
            mmErrorDeadlock = 1205
        End Get
    End Property

    ' if MMS has passed more than the allowable number of records to skip (old version of MMS)
    ' it will set the user appkey to the max allowable lenght of 10
    ' if this is the case the functionality used to work around long numbers must not be executed
    Public ReadOnly Property mmDBSysSkipMaxLen() As Short Implements INGEPMCDB.mmDBSysSkipMaxLen
        Get
            ' A user appkey of this length marks a value already truncated to the maximum, so the
            ' long-number workaround must not run.
            mmDBSysSkipMaxLen = 10

        End Get
    End Property

    Public ReadOnly Property mmSQLFunctionNow() As String Implements INGEPMCDB.mmSQLFunctionNow
        Get
            ' T-SQL current date and time function, for building SQL Server statements.
            mmSQLFunctionNow = "getdate()"
        End Get
    End Property

    Public Property ReportServer() As Boolean Implements INGEPMCDB.ReportServer
        Get
            ReportServer = Me.mbReportServer
        End Get
        Set(ByVal Value As Boolean)
            Me.mbReportServer = Value
        End Set
    End Property

    Public Property ReportServerSite() As Boolean Implements INGEPMCDB.ReportServerSite
        Get
            Return Me.mbReportServerSite
        End Get
        Set(ByVal Value As Boolean)
            Me.mbReportServerSite = Value
        End Set
    End Property

    Public Property SourceApp() As Misc.SourceApplication Implements INGEPMCDB.SourceApp
        Get
            ' Kept in the module-level field, so every instance in the process shares one value.
            Return modODBC.geSourceApp
        End Get
        Set(ByVal Value As Misc.SourceApplication)
            modODBC.geSourceApp = Value
        End Set
    End Property

    ' pass in details from MMS
    Public Property Async() As Boolean Implements INGEPMCDB.Async
        Get
            Return mbAsync
        End Get
        Set(ByVal value As Boolean)
            mbAsync = value
        End Set
    End Property

    Public WriteOnly Property AppBuild() As String Implements INGEPMCDB.AppBuild
        Set(ByVal Value As String)
            Me.msAppBuild = Value
        End Set
    End Property

    Public WriteOnly Property AppName() As String Implements INGEPMCDB.AppName
        Set(ByVal Value As String)
            Me.msAppName = Value
        End Set
    End Property

    Public Property Henv() As Integer Implements INGEPMCDB.Henv
        Get
            ' Both Henv and Hdbc index macConstants by meConnectionID. The array must already hold
            ' an entry at that index, or an out-of-range error follows.
            Henv = Me.macConstants(Me.meConnectionID).Henv
        End Get
        Set(ByVal Value As Integer)
            Me.macConstants(Me.meConnectionID).Henv = Value
        End Set
    End Property

    Public Property Hdbc() As Integer Implements INGEPMCDB.Hdbc
        Get
            Hdbc = Me.macConstants(Me.meConnectionID).Hdbc
        End Get
        Set(ByVal Value As Integer)
            Me.macConstants(Me.meConnectionID).Hdbc = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns a statement only for a DBMS whose major version is 6 or below. Later versions get an
    ''' empty string, so callers should skip executing it.
    ''' </summary>
    Private Function DumpTransactionLog() As String

        ' The major version is read from the first two characters. For example "11.00" gives 11
        ' and an empty result. msDBMSVersion must be at least two characters and start with a
        ' number, or CShort raises an error.
        If CShort(Left(Me.msDBMSVersion, 2)) > 6 Then
            DumpTransactionLog = String.Empty
        Else
            DumpTransactionLog = "dump transaction tempdb with no_log"
        End If

    End Function


End Class
