Imports System.IO
Imports System.Threading.Tasks
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' 170's database layer when a step fails (a statement the server rejects, a procedure that does not exist) and its
' batch insert from a file, with the session objects that the EPM start makes.
Public Class DatabaseLayerFailureTests
    Implements IDisposable

    Private Const Practice As String = "9347"
    Private Const BatchTable As String = "epm_t34_batch_g4"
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
        m_Local.ExecuteNonQuery("DELETE FROM sig_events WHERE practice_id = @p", New SmartParam("@p", Practice))
        m_Local.ExecuteNonQuery("DROP TABLE IF EXISTS " & BatchTable)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Local.Dispose()
    End Sub

    ' A unit of work run for a caller that wants the error thrown: its first step (a significant event recorded
    ' through ng_add_sig_events) is rolled back with the rejected second one.
    <Fact>
    Public Sub ThrownRejectionRollsBackTheUnitOfWork()
        Dim id As String = Guid.NewGuid().ToString().ToUpper()
        Dim ts(2) As MITAREXTransTSType
        ts(1) = New MITAREXTransTSType
        With ts(1).Procedure
            .ProcedureName = "ng_add_sig_events"
            .AddParmVar("pi_practice_id", Practice, 0)
            .AddParmVar("pi_enterprise_id", "93472", 0)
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
            .AddParmVar("pi_user_id", 93472, 0)
            .AddParmVar("pi_group_id", " ", 82)
            .AddParmVar("pi_check_sig_admin_ind", "N", 0)
            .AddParmVar("pi_create_timestamp_tz", 0, 9)
        End With
        ts(2) = New MITAREXTransTSType
        ts(2).Sql = "DELETE FROM epm_t34_no_such_table"
        Assert.ThrowsAny(Of Exception)(Function() m_Db.DBExecManyTS(ts, False, True))
        Assert.Equal(0D, m_Local.ExecuteScalar("SELECT count(*) FROM sig_events WHERE sig_event_id = @id", New SmartParam("@id", id)))
    End Sub

    ' Loading the parameters of a procedure that does not exist fails; the layer is then still usable from
    ' another thread.
    <Fact>
    Public Sub MissingProcedureLeavesTheLayerUsableFromAnotherThread()
        Assert.ThrowsAny(Of Exception)(Function() m_Db.DBLoadProcedureParms("ng_t34_no_such_procedure"))
        Dim rows As Integer
        Dim other As Task(Of Short) = Task.Run(Function() m_Db.DBExecOne("SELECT 1", rows))
        Assert.True(other.Wait(20000), "The other thread's statement did not run.")
        Assert.Equal(-1S, other.Result)
    End Sub

    ' A batch insert that empties the table first: the table holds the file's rows alone, and no count
    ' mismatch is reported.
    <Fact>
    Public Sub BatchInsertWithTruncateReplacesTheRows()
        m_Local.ExecuteNonQuery("CREATE TABLE " & BatchTable & " (code varchar(10))")
        m_Local.ExecuteNonQuery("INSERT INTO " & BatchTable & " (code) VALUES (@c)", New SmartParam("@c", "OLD"))
        Dim file As String = Path.GetTempFileName()
        Try
            System.IO.File.WriteAllLines(file, New String() {"A", "B"})
            Dim ret As Short
            Dim shown = EpmSession.Shown(Sub() ret = m_Db.DBBatchInsert(BatchTable, file, "code", "0", "10", "|", True))
            Assert.Empty(shown)
            Assert.Equal(-1S, ret)
            Assert.Equal("A,B", m_Local.ExecuteSmartValue("SELECT string_agg(code, ',' ORDER BY code) FROM " & BatchTable).GetString())
        Finally
            System.IO.File.Delete(file)
        End Try
    End Sub

End Class
