' Loads and saves report definitions in the reports_emr table and writes a report's patient rows
' to notification_queue. ReadDB reads the stored bytes over the DatabaseClient connection, turns
' them into text and picks a deserialiser from the opening tag. WriteDB serialises with
' XmlSerializer and replaces the row through its own ODBC connection inside one transaction. The
' DBClient property replaces a dropped connection, and CreateDBCient disposes any earlier client
' first, so each instance keeps a single current client.
Imports GalraNo.Core
Imports GalraNo.Data
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Public Class ZALRONIXReportDB

    Private mInstanceMgr As GalraNo.Core.InstanceMgr = New GalraNo.Core.InstanceMgr("EMRReport")
    Public mDBClient As DatabaseClient
    ''' <summary>
    ''' Reset to False at the start of each ReadDB call and set True only when one of its XML
    ''' branches runs.
    ''' </summary>
    Private m_blnXmlReport As Boolean

    Public Sub New()
        CreateDBCient(gsDSN)
    End Sub

    Public Sub New(ByVal strDSNName As String)
        CreateDBCient(strDSNName)
    End Sub

    Public ReadOnly Property XmlReport As Boolean
        Get
            Return m_blnXmlReport
        End Get
    End Property


    Public Sub ReadDB(ByRef objReport As Object, ByVal ReportID As String, ByVal PracticeID As String)
        On Error GoTo UseDefaultHandler
        m_blnXmlReport = False
        Dim ayReportData() As Byte = Nothing
        Dim sQuery As String = ""
        Dim strXml As String = ""
        Dim oStream As MemoryStream = New MemoryStream
        Dim ogEMRRpt As ZALRONIXReport = New ZALRONIXReport
        sQuery = "Select report_data from reports_emr where report_id = @report_id"
        sQuery = sQuery & " AND practice_id = @practice_id"
        Using cmd As New SqlClient.SqlCommand(sQuery, DBClient.DBConnection)
            cmd.Parameters.AddWithValue("@report_id", If(ReportID, String.Empty))
            cmd.Parameters.AddWithValue("@practice_id", If(PracticeID, String.Empty))
            Using oReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                ' Each row overwrites the previous bytes, so with several matches the last row
                ' wins; with no match ayReportData stays Nothing.
                While oReader.Read
                    ayReportData = CType(oReader.GetValue(0), Byte())
                End While
            End Using
        End Using
        ' With no matching row, GetString raises on Nothing and control jumps to
        ' UseDefaultHandler, so objReport is returned unchanged.
        strXml = ByteArray2Text(ayReportData)

        ' InStr is 1-based, so = 1 means the text starts with the tag. Any text containing
        ' "<ZALRONIXTopRpt" takes this path whatever the setting.
        If ((InStr(1, strXml, "<ZALRONIXReport") = 1) AndAlso BaseApp.Configuration.UseNewReportEngineIfAvaiable) OrElse InStr(1, strXml, "<ZALRONIXTopRpt") Then
            m_blnXmlReport = True
            Dim ns As ZENREROXmlSerializer = New ZENREROXmlSerializer()
            ' objReport gets its value only at the end, so a failure inside the custom
            ' deserialiser leaves the caller holding Nothing.
            objReport = Nothing
            ns.Deserialize(ogEMRRpt, strXml)
        ElseIf InStr(strXml, "<ZALRONIXReport") > 0 Then
            Dim xs As XmlSerializer = New XmlSerializer(GetType(ZALRONIXReport))
            oStream.Write(ayReportData, 0, ayReportData.Length)
            oStream.Seek(0, SeekOrigin.Begin)
            ogEMRRpt = CType(xs.Deserialize(oStream), ZALRONIXReport)
            m_blnXmlReport = True
        End If

        ' If neither branch ran, the newly constructed report is handed back with only ReportLevel
        ' set, and m_blnXmlReport stays False.
        ogEMRRpt.RptProperties.ReportLevel = 1

        objReport = ogEMRRpt

        On Error GoTo 0
        Exit Sub

UseDefaultHandler:

        Err.Source = "NGEMRReportDB.ReadDB"
        DisplayError(Err)
        WriteErrorLog(Err)
        ' Resume clears the error and leaves through ExitHere, so errors are shown and logged but
        ' never passed on to the caller.
        Resume ExitHere

ExitHere:

    End Sub

    ''' <summary>
    ''' Returns True only when both the delete and the insert commit; any exception triggers a
    ''' rollback and is absorbed, leaving False.
    ''' </summary>
    Public Function WriteDB(ByRef objReport As ZALRONIXReport, ByVal ReportID As String, ByVal PracticeID As String) As Boolean

        Dim Trans As System.Data.Odbc.OdbcTransaction = Nothing
        Dim Conn As System.Data.Odbc.OdbcConnection = Nothing
        Dim ayReportData As Object
        Dim sSQL As String
        Dim cmd As Odbc.OdbcCommand
        Dim prm As Odbc.OdbcParameter
        Dim sResult As String = String.Empty
        Dim oStream As MemoryStream = New MemoryStream

        WriteDB = False

        Try
            Dim xs As XmlSerializer = New XmlSerializer(GetType(ZALRONIXReport))

            xs.Serialize(oStream, objReport)

            ayReportData = oStream.ToArray

            Conn = New Odbc.OdbcConnection(gsADOConnString)

            Conn.Open()
            Trans = Conn.BeginTransaction()

            ' ODBC binds ? markers by position, not by name, so parameters must be added in the
            ' same order as the markers; the names serve only as labels.
            sSQL = "DELETE FROM reports_emr where report_id = ? "
            sSQL = sSQL & " AND practice_id = ?"

            cmd = New System.Data.Odbc.OdbcCommand(sSQL, Conn, Trans)
            cmd.Parameters.AddWithValue("report_id", If(ReportID, String.Empty))
            cmd.Parameters.AddWithValue("practice_id", If(PracticeID, String.Empty))

            cmd.ExecuteNonQuery()
            ' Clearing the parameters lets the same command, still inside the transaction, carry
            ' the insert.
            cmd.Parameters.Clear()

            ' parent_report_id is written only when the report has a parent; otherwise the insert
            ' leaves that column out.
            If String.IsNullOrEmpty(objReport.ParentReportID) Then
                sSQL = "INSERT INTO reports_emr(report_id,practice_id,report_data) "
                sSQL = sSQL & " VALUES(?,?,?)"
            Else
                sSQL = "INSERT INTO reports_emr(report_id,practice_id,report_data,parent_report_id) "
                sSQL = sSQL & " VALUES(?,?,?,?)"
            End If
            ' The inserted report_id is the passed ID wrapped in braces, so abc is stored as
            ' {abc}.
            cmd.Parameters.AddWithValue("report_id", "{" & ReportID & "}")
            cmd.Parameters.AddWithValue("practice_id", If(PracticeID, String.Empty))
            prm = New Odbc.OdbcParameter("report_data", ayReportData)

            cmd.Parameters.Add(prm)
            If Not String.IsNullOrEmpty(objReport.ParentReportID) Then
                cmd.Parameters.AddWithValue("parent_report_id", objReport.ParentReportID)
            End If
            cmd.CommandText = sSQL

            cmd.ExecuteNonQuery()

            Trans.Commit()

            WriteDB = True
        Catch ex As Exception
            ' Rollback undoes the delete as well, so the earlier row survives if the insert fails.
            If Trans IsNot Nothing Then Trans.Rollback()
        Finally
            If Not IsNothing(Conn) Then
                If Not Conn.State = ConnectionState.Closed Then
                    Conn.Close()
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Appends the text and a line break to &lt;sFileName&gt;.xml in the program directory. A file
    ''' already over 100000 bytes is deleted first, so the log starts again instead of growing.
    ''' Failures are ignored.
    ''' </summary>
    Public Sub WriteXMLLog(ByRef sXML As String, ByRef sFileName As String)
        Dim fs As FileInfo
        Try
            Dim filename As String

            filename = My.Application.Info.DirectoryPath & "\" & sFileName & ".xml"
            If System.IO.File.Exists(filename) Then
                fs = New FileInfo(filename)
                If fs.Length > 100000 Then
                    System.IO.File.Delete(filename)
                End If
            End If

            Using sw As StreamWriter = System.IO.File.AppendText(filename)
                sw.Write(sXML)
                sw.WriteLine()
                sw.Close()
            End Using
        Catch ex As Exception

        Finally
        End Try

    End Sub

    Private Function ReadXMLLog(ByRef sFileName As String) As String
        Dim filename As String
        Dim fs As FileInfo
        Dim sResult As String = String.Empty
        Try
            filename = My.Application.Info.DirectoryPath & "\" & sFileName & ".xml"
            If System.IO.File.Exists(filename) Then
                fs = New FileInfo(filename)
            End If
            Using sr As StreamReader = New StreamReader(filename)
                sResult = sr.ReadToEnd()
                sr.Close()
            End Using

        Catch ex As Exception

        Finally
            ' The result is assigned in Finally, so a missing file or any read failure returns an
            ' empty string.
            ReadXMLLog = sResult
        End Try

    End Function

    Private Function ByteArray2Text(ByVal varByteArray() As Byte) As String

        ' ASCII decoding turns each byte above 127 into '?', so only 7-bit content comes through
        ' unchanged.
        Dim ascObj As Encoding = Encoding.ASCII
        Dim sText As String

        sText = ascObj.GetString(varByteArray)
        Return sText

    End Function

    Private Function Text2ByteArray(ByRef strText As String) As Object

        Dim ascObj As Encoding = Encoding.ASCII
        Dim oBytes As Object

        oBytes = ascObj.GetBytes(strText)
        Return oBytes

    End Function

    ''' <summary>
    ''' Create a DB Client
    ''' </summary>
    ''' <param name="strDsnName"></param>
    ''' <remarks></remarks>
    Private Function CreateDBCient(ByVal strDsnName As String) As DatabaseClient
        ' The previous client is disposed before it is replaced, so it is released rather than
        ' abandoned.
        If Me.mDBClient IsNot Nothing Then
            Me.mDBClient.Dispose()
            Me.mDBClient = Nothing
        End If

        Me.mDBClient = New DatabaseClient(mInstanceMgr, strDsnName)
        Return Me.mDBClient
    End Function

    ''' <summary>
    ''' Get the property to check connection state. If the connection is broken, reconnect.
    ''' It is needed for long transaction without call entire program.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DBClient As DatabaseClient
        Get
            ' Creates the client on first use. Both this step and the reconnect below use gsDSN,
            ' not a DSN passed to the constructor.
            If Me.mDBClient Is Nothing Then
                Me.mDBClient = CreateDBCient(gsDSN)
            End If
            ' A dropped connection is replaced before it is returned, so each read of DBClient
            ' gives back a client that reported itself connected.
            If Not Me.mDBClient.IsConnected Then
                Me.mDBClient.Dispose()
                Me.mDBClient = CreateDBCient(gsDSN)
            End If
            Return Me.mDBClient
        End Get
    End Property
    ''' <summary>
    ''' This method writes a small subset of data into the notification_queue
    ''' </summary>
    ''' <param name="objReport"></param>
    ''' <param name="ReportID"></param>
    ''' <param name="PracticeID"></param>
    ''' <param name="EnterpriseID"></param>
    ''' <remarks></remarks>
    Public Sub WriteReportResultIntoDB(ByRef objReport As ZALRONIXReport, ByVal ReportID As String, ByVal PracticeID As String, ByVal EnterpriseID As String)

        Dim Trans As System.Data.SqlClient.SqlTransaction = Nothing
        Dim Conn As System.Data.SqlClient.SqlConnection

        ' Works on the global top report's ReportDB connection, not on this instance's DBClient.
        Conn = gcTopReport.ReportDB.DBClient.DBConnection

        ' This query runs outside the transaction. An empty table gives DBNull, which is treated
        ' as 0, so the first run_id is 1; a current maximum of 7 gives 8.
        Dim sSQL As String = "Select max(run_id) from notification_queue"
        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sSQL, Conn)
        Dim iMaxRunId As Integer = 0
        Dim oId As Object
        oId = cmd.ExecuteScalar
        If IsDBNull(oId) Then
            iMaxRunId = 0
        Else
            iMaxRunId = oId
        End If
        iMaxRunId = iMaxRunId + 1

        Try
            Trans = Conn.BeginTransaction


            ' Removes earlier rows for the report, practice and enterprise given as arguments; the
            ' insert below takes its enterprise and report IDs from objReport instead.
            sSQL = "DELETE FROM notification_queue where report_id = @report_id "
            sSQL = sSQL & " AND practice_id = @practice_id AND enterprise_id = @enterprise_id"

            cmd = New SqlClient.SqlCommand(sSQL, Conn, Trans)
            cmd.Parameters.AddWithValue("@report_id", If(ReportID, String.Empty))
            cmd.Parameters.AddWithValue("@practice_id", If(PracticeID, String.Empty))
            cmd.Parameters.AddWithValue("@enterprise_id", If(EnterpriseID, String.Empty))

            cmd.ExecuteNonQuery()

            sSQL = "INSERT INTO notification_queue(person_id,practice_id,enterprise_id,classification,report_id,report_name,run_id "
            sSQL = sSQL & " ,created_by, modified_by )"
            ' Copies one row per patient from the report's "Patients" temp table into the queue,
            ' putting last_name in the classification column; the temp table name is joined into
            ' the SQL text.
            sSQL = sSQL & " Select person_id, practice_id, @enterprise_id, last_name,"
            sSQL = sSQL & "@rpt_id, @report_name, @run_id"
            sSQL = sSQL & ", @user, @user"
            sSQL = sSQL & " FROM " & objReport.Tabs("Patients").TempTableName

            cmd = New SqlClient.SqlCommand(sSQL, Conn, Trans)
            cmd.Parameters.AddWithValue("@enterprise_id", If(objReport.EnterpriceID, String.Empty))
            cmd.Parameters.AddWithValue("@rpt_id", If(objReport.ReportID, String.Empty))
            cmd.Parameters.AddWithValue("@report_name", If(objReport.RptProperties.ReportDesc, String.Empty))
            cmd.Parameters.AddWithValue("@run_id", iMaxRunId)
            cmd.Parameters.AddWithValue("@user", gobjMisc.User)
            cmd.ExecuteNonQuery()

            Trans.Commit()

        Catch ex As Exception
            If Trans IsNot Nothing Then Trans.Rollback()
            ' Both statements are rolled back and the exception is rethrown, so unlike WriteDB the
            ' caller sees the failure.
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Joins the trimmed, non-empty values of FieldName from every row with a semicolon and four
    ''' spaces, so rows "A", "", "B" give "A;    B". An empty query returns "".
    ''' </summary>
    Public Function LoadSQLResult(ByRef SQL_Query As String, ByRef FieldName As String) As String

        Dim sResult As String = ""
        Dim row As Short
        Dim sCurResult As String

        On Error GoTo UseDefaultHandler

        LoadSQLResult = ""
        If Not String.IsNullOrEmpty(SQL_Query) Then

            Using oReader As New SmartDataReader(SQL_Query, gcTopReport.ReportDB.DBClient)
                Do While oReader.Read

                    sCurResult = Trim(oReader(FieldName).ToString())

                    If sCurResult.Length > 0 Then
                        ' row counts only non-empty values, so a separator goes before every kept
                        ' value except the first.
                        If row = 0 Then
                            sResult = sCurResult
                        Else
                            sResult = sResult & ";    " & sCurResult
                        End If
                        row = row + 1
                    End If
                Loop
            End Using
        End If

        LoadSQLResult = sResult

        On Error GoTo 0
        Exit Function

UseDefaultHandler:

        Err.Source = "NGEMRReportDB.LoadSQLResult"
        DisplayError(Err)
        WriteErrorLog(Err)
        ' After an error the values joined so far are returned, because ExitHere assigns sResult.
        Resume ExitHere


ExitHere:

        LoadSQLResult = sResult

    End Function

End Class
