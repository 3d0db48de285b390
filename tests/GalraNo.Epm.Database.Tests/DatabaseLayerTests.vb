Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' 170's database layer behind the licence, with the session objects that the EPM start makes (misc, and the
' database object opened from the INI file and DSN NGProd on the SQL Server stand-in): rows read and written, a
' procedure run with its derived parameters, a unit of work that a rejected statement rolls back, the database
' date, and a connection that drops.
Public Class DatabaseLayerTests
    Implements IDisposable

    Private Const CodeType As String = "epm_t34"
    Private ReadOnly m_Local As DatabaseClient
    Private ReadOnly m_Misc As New MITAREXMisc
    Private ReadOnly m_Db As NGEPMCDB

    Public Sub New()
        EpmDatabase.Ready()
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Database.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
        Clean()
        m_Db = New NGEPMCDB
        m_Db.MMMisc = m_Misc
        Assert.Equal(-1S, m_Db.DBInitEnvironment())
    End Sub

    Private Sub Clean()
        m_Local.ExecuteNonQuery("DELETE FROM code_tables WHERE code_type = @t", New SmartParam("@t", CodeType))
        m_Local.ExecuteNonQuery("DELETE FROM sig_events WHERE practice_id = '9342'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    Private Sub Insert(ByVal code As String, ByVal description As String)
        m_Local.ExecuteNonQuery("INSERT INTO code_tables (code_type, code, description) VALUES (@t, @c, @d)",
                                New SmartParam("@t", CodeType), New SmartParam("@c", code), New SmartParam("@d", description))
    End Sub

    Private Function Description(ByVal code As String) As SmartValue
        Return m_Local.ExecuteSmartValue("SELECT description FROM code_tables WHERE code_type = @t AND code = @c", New SmartParam("@t", CodeType), New SmartParam("@c", code))
    End Function

    Private Function Load(ByVal where As String, ByRef data As String(,), ByRef rows As Integer) As Short
        Dim t As New MITAREXTransType
        t.Init()
        t.Trans = "SELECT"
        t.Table = "code_tables"
        t.Columns = "code, description"
        t.Where = where
        Dim cols As Short
        Return m_Db.DBLoadArray(t, data, cols, rows, Nothing)
    End Function

    <Fact>
    Public Sub LoadArrayReadsTheRowsTheTestWrote()
        Insert("B", "second")
        Insert("A", "first")
        Dim data(,) As String = Nothing
        Dim rows As Integer
        Assert.Equal(-1S, Load("WHERE code_type = '" & CodeType & "' ORDER BY code", data, rows))
        Assert.Equal(2, rows)
        Assert.Equal("A", data(1, 1))
        Assert.Equal("first", data(2, 1))
        Assert.Equal("second", data(2, 2))
    End Sub

    <Fact>
    Public Sub ExecOneInsertsAndUpdates()
        Dim rows As Integer
        Assert.Equal(-1S, m_Db.DBExecOne("INSERT INTO code_tables (code_type, code, description) VALUES ('" & CodeType & "', 'C', 'new')", rows))
        Assert.Equal(1, rows)
        Assert.Equal(-1S, m_Db.DBExecOne("UPDATE code_tables SET description = 'changed' WHERE code_type = '" & CodeType & "' AND code = 'C'", rows))
        Assert.Equal(1, rows)
        Assert.Equal("changed", Description("C").GetString())
    End Sub

    ' 143's significant event as its Save records it: ng_add_sig_events with the parameters that SqlClient derives
    ' from the procedure, its result code coming back as an output parameter.
    <Fact>
    Public Sub StoredProcedureRunsWithDerivedParameters()
        Dim id As String = Guid.NewGuid().ToString().ToUpper()
        Dim ts(1) As MITAREXTransTSType
        ts(1) = New MITAREXTransTSType
        With ts(1).Procedure
            .ProcedureName = "ng_add_sig_events"
            .AddParmVar("pi_practice_id", "9342", 0)
            .AddParmVar("pi_enterprise_id", "93402", 0)
            .AddParmVar("pi_sig_event_id", id, 0)
            .AddParmVar("pi_source1_id", "77", 82)
            For i As Integer = 2 To 4
                .AddParmVar("pi_source" & i & "_id", " ", 82)
            Next
            .AddParmVar("pi_event_source_type", 1, 0)
            .AddParmVar("pi_sig_id", 72, 0)
            .AddParmVar("pi_sig_msg", "Logon failed", 0)
            .AddParmVar("pi_pre_mod", "", 0)
            .AddParmVar("pi_post_mod", "", 0)
            .AddParmVar("pi_user_id", 93402, 0)
            .AddParmVar("pi_group_id", " ", 82)
            .AddParmVar("pi_check_sig_admin_ind", "N", 0)
            .AddParmVar("pi_create_timestamp_tz", 0, 9)
        End With
        Assert.Equal(-1S, m_Db.DBExecManyTS(ts, False, False))
        Assert.Equal("0", ts(1).Procedure.Parm("po_result_code").ParmValue)
        Dim row = m_Local.ExecuteSmartValue("SELECT sig_msg FROM sig_events WHERE sig_event_id = @id AND source1_id = '77' AND source2_id IS NULL", New SmartParam("@id", id))
        Assert.Equal("Logon failed", row.GetString())
    End Sub

    ' Text put into SQL as a literal: a plain-text value (format 4183, the 4000 group's siTEXTPLAIN) is quoted once,
    ' and a compared value with an apostrophe keeps it inside the literal.
    <Fact>
    Public Sub TextLiteralsAreQuotedOnce()
        Assert.Equal("'abc'", m_Db.FormatQuotes("abc", CType(4183, TransTypeFormat)))
        Assert.Equal("isnull(description,'') = 'O''Brien' ", m_Db.GetDBFieldIsStringOrNull("description", "O'Brien"))
    End Sub

    ' The appointment number's update asked for as SQL only (exec flag False): the statement comes back, not the
    ' conflict marker 9.
    <Fact>
    Public Sub AppointmentCounterUpdateSqlComesBackWhenNotRun()
        m_Misc.SiteID = "000"
        m_Misc.PracticeID = "9342"
        Dim sql As String = m_Db.DBCounter(CounterType.ngCounterApptNbr, CounterMode.ngCounterModeGetUpdatesSQL, "0009342000000123", False)
        Assert.StartsWith("UPDATE SYSTEM_COUNTERS", sql.ToUpper())
        Assert.Contains("appt_nbr", sql)
    End Sub

    <Fact>
    Public Sub DatabaseDateComesBack()
        Assert.Equal(DateTime.Now.ToString("MM/dd/yyyy"), m_Db.DBGetDateTime("MM/DD/YYYY"))
    End Sub

    ''' <summary>
    ''' Runs a call as the EPM's callers make it (the layer's return code handed to MITAREXMisc.Process), closing
    ''' each message it shows; returns the messages.
    ''' </summary>
    Private Function Messages(ByVal [call] As Func(Of Short)) As List(Of String)
        Dim shown As New List(Of String)
        Record.Exception(Sub() UiDriver.Run(Function() m_Misc.Process([call]()),
            Sub(form)
                Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                shown.Add(If(text Is Nothing, form.Name, CStr(text.GetValue(form))))
                form.Close()
            End Sub))
        Return shown
    End Function

    ' A unit of work whose second statement the server rejects: the server's error is reported and the first
    ' statement is rolled back.
    <Fact>
    Public Sub RejectedStatementRollsBackTheUnitOfWork()
        Dim ts(2) As MITAREXTransTSType
        ts(1) = New MITAREXTransTSType
        ts(1).Sql = "INSERT INTO code_tables (code_type, code, description) VALUES ('" & CodeType & "', 'D', 'kept?')"
        ts(2) = New MITAREXTransTSType
        ts(2).Sql = "INSERT INTO code_tables (code_type, code, no_such_column) VALUES ('" & CodeType & "', 'E', 'x')"
        Dim shown = Messages(Function() m_Db.DBExecManyTS(ts, False, False))
        For Each m In shown
            Console.WriteLine("MSG " & m)
        Next
        Assert.Contains(shown, Function(m) m.Contains("no_such_column"))
        Assert.True(Description("D").IsNull)
    End Sub

    ' The server ends the session (its database connection is killed): the next read reports that the
    ' connection was interrupted.
    <Fact>
    Public Sub DroppedConnectionIsReported()
        Dim t As New MITAREXTransType
        t.Init()
        t.Sql = "SELECT pg_backend_pid()"
        t.GenSQL = 2
        Dim data(,) As String = Nothing
        Dim cols As Short
        Dim rows As Integer
        Assert.Equal(-1S, m_Db.DBLoadArray(t, data, cols, rows, Nothing))
        m_Local.ExecuteNonQuery("SELECT pg_terminate_backend(@pid)", New SmartParam("@pid", CInt(data(1, 1))))
        Dim shown = Messages(Function() Load("WHERE code_type = '" & CodeType & "'", data, rows))
        For Each m In shown
            Console.WriteLine("MSG " & m)
        Next
        Assert.Contains(shown, Function(m) m.StartsWith("Database connection has been interrupted."))
    End Sub

End Class
