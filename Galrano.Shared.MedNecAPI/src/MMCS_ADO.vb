' Wraps one ODBC connection for the library. MCSDSNConnect builds a DSN connection string from the
' passed or stored DSN, user and password, opens it and sets the status that MCSRecordset checks.
' MCSRecordset fills a DataSet table named "table1" from a SELECT, and MCSExecute runs a non-query
' on the same connection. Errors caught in these three methods are appended as "number -
' description" text to a collection, which MCSErrorLast, MCSErrorAll and MCSErrorCount read. Each
' MCSDSNConnect call replaces that collection.
Imports System.Data.Odbc

Friend Class MMCS_ADO
    Private msODBCDSN As String
    Private msODBCUserID As String
    Private msODBCUserPass As String
    ''' <summary>
    ''' Starts as eClosed, the enum's first value, so MCSRecordset refuses queries until
    ''' MCSDSNConnect succeeds; MCSClose and a failed connect set it back.
    ''' </summary>
    Private meODBCStatus As eADOStatus
    Private mlRows As Integer
    Private mbDBAccess As Boolean
    Private mcnnDB As Odbc.OdbcConnection
    ''' <summary>
    ''' Error messages as plain strings in arrival order, newest last; created in the constructor so
    ''' errors can be recorded before any connect.
    ''' </summary>
    Private mcolErrors As Collection
    Private mcolRST As Collection

    Public Property MCSODBCDSN() As String
        Get
            Return msODBCDSN
        End Get

        Set(ByVal value As String)
            msODBCDSN = value
        End Set
    End Property

    Public Property MCSODBCUserID() As String
        Get
            Return msODBCUserID
        End Get

        Set(ByVal value As String)
            msODBCUserID = value
        End Set
    End Property

    Public Property MCSODBCDBUserPass() As String
        Get
            Return msODBCUserPass
        End Get

        Set(ByVal value As String)
            msODBCUserPass = value
        End Set
    End Property

    Public ReadOnly Property MCSError() As Collection
        Get
            Return mcolErrors
        End Get
    End Property

    Public ReadOnly Property MCSODBCStatus() As eADOStatus
        Get
            Return meODBCStatus
        End Get
    End Property

    Public ReadOnly Property MCScnn() As Odbc.OdbcConnection
        Get
            Return mcnnDB
        End Get
    End Property

    ''' <summary>
    ''' Returns results in table "table1". Gives Nothing when the status is closed, after recording
    ''' error 001, and also when the fill raises, since the handler records the error and never
    ''' assigns the property.
    ''' </summary>
    Default Public ReadOnly Property MCSRecordset(ByVal sSQL As String) As DataSet
        Get
            Dim InvoiceAdapter As OdbcDataAdapter
            Dim rs As New DataSet

            On Error GoTo L1

            If meODBCStatus = eADOStatus.eClosed Then
                mcolErrors.Add("001 - No Connection Established to Database")
                MCSRecordset = Nothing
            Else
                'Execute SQL call
                InvoiceAdapter = New OdbcDataAdapter(sSQL, mcnnDB)

                InvoiceAdapter.Fill(rs, "table1")

                MCSRecordset = rs
            End If

EndProc:

            rs = Nothing
            On Error GoTo 0
            Exit Property

L1:

            CopyADOError()

            GoTo EndProc

        End Get
    End Property

    Public Property MCSMaxRows() As Integer
        Get
            Return mlRows
        End Get

        Set(ByVal value As Integer)
            mlRows = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the connection string on success and Nothing on failure. Omitted arguments default
    ''' to an empty string, which is not Nothing, so they overwrite values set through the
    ''' properties; an empty DSN or user then fails with error 002 or 003 before the connection is
    ''' touched.
    ''' </summary>
    Public Function MCSDSNConnect(
        Optional ByRef sDSN As String = "",
        Optional ByRef sUserID As String = "",
        Optional ByRef sPass As String = "") As String

        On Error GoTo L1

        Dim sRet As String

        sRet = Nothing
        mcolErrors = Nothing
        mcolErrors = New Collection

        If Not IsNothing(sDSN) Then
            msODBCDSN = Trim(sDSN)
        End If
        If Not IsNothing(sUserID) Then
            msODBCUserID = Trim(sUserID)
        End If
        If Not IsNothing(sPass) Then
            msODBCUserPass = Trim(sPass)
        End If

        If msODBCDSN = Nothing Then
            mcolErrors.Add("002 - No DSN Specified on Database Connect")
            Return sRet
        End If
        If msODBCUserID = Nothing Then
            mcolErrors.Add("003 - No UserID specified on Database Connect")
            Return sRet
        End If

        If mcnnDB Is Nothing Then
            mcnnDB = New Odbc.OdbcConnection()
        End If
        ' An open OdbcConnection does not allow its ConnectionString to be changed, so it is
        ' closed first.
        If mcnnDB.State = ConnectionState.Open Then
            mcnnDB.Close()
        End If
        ' For example DSN "Med", user "u" and password "p" give "DSN=Med;uid=u;pwd=p"; an empty
        ' password is sent as "pwd=".
        mcnnDB.ConnectionString = "DSN=" & msODBCDSN & ";uid=" & msODBCUserID & ";pwd=" & msODBCUserPass
        mcnnDB.Open()

        'This never seems to be anything other than open, under ADO this was valid.  Errors now when .open
        If Not mcnnDB.State = ConnectionState.Open Then
            sRet = Nothing
            meODBCStatus = eADOStatus.eClosed
        Else
            sRet = mcnnDB.ConnectionString
            meODBCStatus = eADOStatus.eOpen
        End If

EndProc:

        On Error GoTo 0
        Return sRet
L1:

        ' Open failures land here: the message is recorded, the stored DSN cleared and the status
        ' closed, while sRet is still Nothing when EndProc returns it.
        CopyADOError()
        msODBCDSN = ""
        meODBCStatus = eADOStatus.eClosed

        GoTo EndProc

    End Function

    Public Sub MCSClose()
        If mcnnDB IsNot Nothing AndAlso mcnnDB.State = ConnectionState.Open Then
            mcnnDB.Close()
        End If
        meODBCStatus = eADOStatus.eClosed
    End Sub

    ''' <summary>
    ''' Reads the VB Err object, so it only has meaning inside an On Error handler while the error
    ''' is still set.
    ''' </summary>
    Private Sub CopyADOError()
        mcolErrors.Add(Err.Number & " - " & Err.Description)
    End Sub

    Public Function MCSErrorLast() As String
        ' Collection indexes start at 1, so Count selects the newest message; an empty collection
        ' raises instead.
        Return mcolErrors(mcolErrors.Count)
    End Function

    Public Function MCSErrorAll() As String
        Dim ret As String
        Dim sTmp As String

        sTmp = String.Empty
        For Each ret In mcolErrors
            sTmp = sTmp & ret & vbCr
        Next

        MCSErrorAll = sTmp
    End Function

    Public Function MCSErrorCount() As String
        If mcolErrors Is Nothing Then
            MCSErrorCount = 0
        Else
            MCSErrorCount = mcolErrors.Count
        End If
    End Function

    Private Sub Class_Initialize_Renamed()
        mcolErrors = New Collection
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Function MCSODBCLogin(Optional ByRef sDSN As String = "", Optional ByRef sUserID As String = "", Optional ByRef sPass As String = "") As Boolean

    End Function

    Public Enum eADOStatus
        eClosed
        eOpen
    End Enum

    ''' <summary>
    ''' Runs on mcnnDB without checking the status. Returns True whenever ExecuteNonQuery completes,
    ''' whatever count it reports, and False after a raised error, which is recorded.
    ''' </summary>
    Public Function MCSExecute(ByRef sSQL As String) As Boolean

        On Error GoTo L1

        Dim retval As Boolean
        Dim cmdExec As OdbcCommand = New OdbcCommand(sSQL, mcnnDB)
        Dim iRes As Integer

        'Select is -1, insert is 1?
        iRes = cmdExec.ExecuteNonQuery()

        If iRes <> -1 Then
            retval = True
        Else
            retval = True
        End If

EndProc:
        On Error GoTo 0
        Return retval

L1:

        CopyADOError()

        retval = False

        Resume EndProc

    End Function

    Public Function MCSWriteLog(ByRef sFile As String, ByRef sOutput As String) As Boolean
        MCSWriteLog = MCSWriteToLog(sFile, sOutput)
    End Function

    ''' <summary>
    ''' Example: for "DSN=abc;uid=u;pwd=p" and sFind "uid", InStr gives 9; if StrBreak reports the
    ''' ";" at 14, Mid starts at 9+3+1=13, past the "=", and takes 14-9-3-1=1 character, "u". A
    ''' result of 0 sets the end one past the string, so a final "pwd=p" yields "p". A blank string,
    ''' an empty key or a missing key gives Nothing.
    ''' </summary>
    Public Function ZENDAVOGetADOProperty(ByRef sConnStr As String, ByRef sFind As String) As String
        'Parse out the server name from the connect string
        'If successful, return the server name, else return empty string
        Dim lEnd As Short
        Dim lLen As Short
        Dim lStart As Short

        lLen = Len(sFind)
        If Trim(sConnStr) = Nothing Or lLen = 0 Then
            ZENDAVOGetADOProperty = Nothing
            Exit Function
        End If

        lStart = InStr(sConnStr, sFind)
        If lStart > 0 Then
            lEnd = StrBreak(sConnStr, lStart, ";""")
            If lEnd = 0 Then
                lEnd = Len(sConnStr) + 1
            End If
            ZENDAVOGetADOProperty = Mid(sConnStr, lStart + lLen + 1, lEnd - lStart - lLen - 1)
        Else
            ZENDAVOGetADOProperty = Nothing
        End If
    End Function
End Class
