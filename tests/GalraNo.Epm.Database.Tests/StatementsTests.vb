Imports System.Data
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.DataAccess
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.GaldaRel
Imports GalraNo.GaldaRel.JALNOTIA.Appointments
Imports GalraNo.Interfaces.RosettaMgr
Imports GalraNo.NextMD.Data
Imports GalraNo.Shared.Letters

' The suite's given T-SQL, each statement run by its part's own code on the process's database, which is
' the EPM database (DSN NGProd) on the SQL Server stand-in. 009's alert tables are not in the local database: its two
' statements are run as written on tables that the test makes for its own session.
Public Class StatementsTests
    Implements IDisposable

    Private ReadOnly m_Local As DatabaseClient

    Public Sub New()
        EpmDatabase.Ready()
        If InstanceMgr.ProcessInstance Is Nothing Then InstanceMgr.InitializeProcessInstance(New InstanceMgr("GalraNo EPM"))
        ' The process's database, as 170's SetDatabaseClient sets it.
        Using New DatabaseClient(InstanceMgr.ProcessInstance, EpmDatabase.Dsn, EpmDatabase.User, EpmDatabase.Password)
        End Using
        m_Local = New DatabaseClient(New InstanceMgr("GalraNo.Epm.Database.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Local.ExecuteNonQuery("DELETE FROM forms WHERE practice_id = '9343'")
        m_Local.ExecuteNonQuery("DELETE FROM erx_pharm_zip_pairs WHERE zip LIKE '9340%'")
        m_Local.ExecuteNonQuery("DELETE FROM ngweb_appointment_xref WHERE evaluation_id = 'eval-t34'")
        m_Local.ExecuteNonQuery("DELETE FROM appointments WHERE practice_id = '9343'")
        m_Local.ExecuteNonQuery("DELETE FROM signatures WHERE signer = 'Sig Tester'")
        m_Local.ExecuteNonQuery("DELETE FROM patient_encounter WHERE enc_id = 'b7c6f1a2-0034-4a34-9a34-000000000034'")
        m_Local.ExecuteNonQuery("DELETE FROM person WHERE person_id = 'c7c6f1a2-0034-4a34-9a34-000000000034'")
        m_Local.Dispose()
    End Sub

    Private Sub Exec(ByVal sql As String, ByVal ParamArray values() As Object)
        Dim pars As New List(Of SmartParam)
        For i As Integer = 0 To values.Length - 1
            pars.Add(New SmartParam("@p" & i, values(i), ParameterDirection.Input))
        Next
        m_Local.ExecuteNonQuery(sql, pars.ToArray())
    End Sub

    ' 062 LetterRepository.cs:50 (the letter list: forms(NOLOCK) joined to its users; as written, as GetAll's later
    ' reading of each letter's object fails in 062 itself) and :422 (DELETE forms WHERE, through DeleteLetter).
    <Fact>
    Public Sub LetterListReadsTheLettersOfThePracticeAndTheDeleteRemovesOne()
        Exec("DELETE FROM user_mstr WHERE user_id = 93403")
        Exec("INSERT INTO user_mstr (user_id, login_id, password, delete_ind, last_name, first_name) VALUES (93403, 'letters.t34', '', 'N', 'Writer', 'Letter')")
        Exec("INSERT INTO forms (practice_id, form_id, letter_type, name, description, delete_ind, created_by, modified_by) VALUES ('9343', 'F34', 'OTHER', 'Recall', 'Recall letter', 'N', 93403, 93403)")
        Dim query As New Text.StringBuilder()
        query.Append("SELECT ")
        query.Append("F.form_id, F.delete_ind, F.letter_type, F.Name, F.create_timestamp, F.modify_timestamp, F.description, F.rtfdata, F.sqldata, F.letter_template, F.version, ")
        query.Append("UM.last_name c_last_name, UM.first_name c_first_name, UM1.last_name m_last_name, UM1.first_name m_first_name, F.letter_object ")
        query.Append("FROM forms(NOLOCK) F left join user_mstr(NOLOCK) UM on F.created_by = UM.user_id left join user_mstr(NOLOCK) UM1 on F.modified_by = UM1.user_id ")
        query.Append("WHERE F.practice_id = @PracticeID  AND (F.delete_ind = 'N' OR F.delete_ind IS NULL) ")
        query.Append("ORDER BY F.name, F.description")
        Dim names As New List(Of String)
        Using db As New DatabaseClient(InstanceMgr.ProcessInstance)
            Using reader As New SmartDataReader(query.ToString(), db, New SmartParam("@PracticeID", "9343", ParameterDirection.Input))
                While reader.Read()
                    names.Add(reader("form_id").GetString() & " " & reader("c_last_name").GetString())
                End While
            End Using
        End Using
        Exec("DELETE FROM user_mstr WHERE user_id = 93403")
        Assert.Equal(New String() {"F34 Writer"}, names.ToArray())

        Dim misc As New MITAREXMisc With {.PracticeID = "9343", .EnterpriseID = "93403", .User = "93403", .SilentMode = True}
        Dim letter As New Letter With {.FormID = "F34", .PracticeID = "9343"}
        Assert.True(New LetterRepository(misc).DeleteLetter(letter))
        Assert.Equal(0D, m_Local.ExecuteScalar("SELECT count(*) FROM forms WHERE practice_id = '9343'"))
    End Sub

    ' 007 ZipRadiusDbHelper.cs:112: LINQ to SQL over the client's SqlConnection.
    <Fact>
    Public Sub ZipRadiusPairsAreReadThroughLinqToSql()
        Exec("INSERT INTO erx_pharm_zip_pairs (zip, radius) VALUES ('93401', 5), ('93402', 10)")
        Dim pairs = New ZipRadiusDbHelper().GetZipRadiusPairs()
        Assert.Contains(pairs, Function(p) p.ZipCode = "93402" AndAlso p.Radius = 10)
    End Sub

    ' 258 NgwebAppointmentXref.cs:51-60: UPDATE alias SET ... FROM table alias, a link moved to the appointment that
    ' replaced the rescheduled one.
    <Fact>
    Public Sub RescheduledAppointmentLinksMoveToTheNewAppointment()
        Dim person As String = Guid.NewGuid().ToString()
        Dim oldAppt As String = Guid.NewGuid().ToString().ToUpper()
        Dim newAppt As String = Guid.NewGuid().ToString()
        Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, resched_ind, orig_appt_id) VALUES (@p0::uuid, @p1::uuid, '9343', to_char(now(), 'YYYYMMDD'), 'Y', @p0::uuid)", oldAppt, person)
        Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, resched_ind, orig_appt_id) VALUES (@p0::uuid, @p1::uuid, '9343', to_char(now(), 'YYYYMMDD'), 'N', @p2::uuid)", newAppt, person, oldAppt)
        Exec("INSERT INTO ngweb_appointment_xref (row_id, evaluation_id, appointment_id, delete_ind) VALUES (@p0, 'eval-t34', @p1, 'N')", Guid.NewGuid().ToString(), oldAppt)
        Using cdb As New ClientDatabaseConnection()
            Assert.Equal(1, NgwebAppointmentXref.UpdateRescheduledAppoitments(cdb, "eval-t34", New NGWebObject("93403", "Tester")))
        End Using
        Assert.Equal(newAppt, m_Local.ExecuteSmartValue("SELECT appointment_id FROM ngweb_appointment_xref WHERE evaluation_id = 'eval-t34'").GetString())
    End Sub

    ' 226 Migration.cs:475 and :1831: sysobjects' triggers, looked up as 'tr' (SQL Server keeps 'TR').
    <Fact>
    Public Sub AgentUpgradeFindsTheTriggersInSysobjects()
        m_Local.ExecuteNonQuery("CREATE TEMP TABLE employer_t34 (id integer)")
        m_Local.ExecuteNonQuery("CREATE FUNCTION pg_temp.employer_t34_tr() RETURNS trigger LANGUAGE plpgsql AS $$BEGIN RETURN NEW; END$$")
        m_Local.ExecuteNonQuery("CREATE TRIGGER ""Employer_Mstr_Ins_tr"" BEFORE INSERT ON employer_t34 FOR EACH ROW EXECUTE FUNCTION pg_temp.employer_t34_tr()")
        Dim agent As New Agent(False, New ConfigManager.AgentInformation("t34", "Export", "", "", New ConfigManager.DatabaseInfo(EpmDatabase.Dsn, EpmDatabase.User, EpmDatabase.Password, "127.0.0.1", "interface58ud2")))
        Dim migration As New GalraNo.Interfaces.MigrationProgram.Migration()
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Assert.True(CBool(GetType(GalraNo.Interfaces.MigrationProgram.Migration).GetMethod("EmployerTriggerExist", flags).Invoke(migration, New Object() {agent})))
        Dim triggers As New List(Of String)
        GetType(GalraNo.Interfaces.MigrationProgram.Migration).GetMethod("GetExportTriggers", flags).Invoke(migration, New Object() {agent, triggers})
        Assert.Contains("Employer_Mstr_Ins_tr", triggers)
    End Sub

    ' 087 ElectronicSignatureDataAccess.cs:98 (the guarantor's name: first_name + ' ' + last_name) and :49 (the
    ' signature row: [bracketed] columns, newid(), GETDATE()), as the signature pad's save runs them.
    <Fact>
    Public Sub SignatureIsSavedUnderTheGuarantorsName()
        Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name) VALUES ('c7c6f1a2-0034-4a34-9a34-000000000034', '93403', '9343', 'T34', 'Sig', 'Tester')")
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, guar_id) VALUES ('b7c6f1a2-0034-4a34-9a34-000000000034', '9343', 'c7c6f1a2-0034-4a34-9a34-000000000034')")
        Dim engine As New GalraNo.Epm.Shared.ElectronicSignature.ElectronicSignatureCaptureEngine(New Drawing.Bitmap(4, 2), "b7c6f1a2-0034-4a34-9a34-000000000034", "93403")
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         engine.SaveSignature()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         shown.Add(If(text Is Nothing, form.Name, CStr(text.GetValue(form))))
                         form.Close()
                     End Sub)
        Assert.Equal(New String() {"Sig Tester's signature was succesfully captured and saved."}, shown.ToArray())
        Assert.Equal(1D, m_Local.ExecuteScalar("SELECT count(*) FROM signatures WHERE doc_id = 'b7c6f1a2-0034-4a34-9a34-000000000034' AND signer = 'Sig Tester' AND signature_image IS NOT NULL"))
    End Sub

    ' 009 PatientInfoDataAccess.cs:700 (cardiology alerts: WITH(NOLOCK), ISNULL, CONVERT(VARCHAR(10), GETDATE(), 112))
    ' on an upper-case person id that the EHR looks up in lower case.
    <Fact>
    Public Sub CardiologyAlertsCountTheLiveAlertsOfThePatient()
        Using db As New DatabaseClient(InstanceMgr.ProcessInstance)
            db.ExecuteNonQuery("CREATE TEMP TABLE card_alerts_ (enterprise_id varchar(5), practice_id varchar(4), person_id citext, stopdate varchar(8))")
            db.ExecuteNonQuery("INSERT INTO card_alerts_ VALUES ('93403', '9343', 'D7C6F1A2-0034-4A34-9A34-000000000034', NULL), ('93403', '9343', 'D7C6F1A2-0034-4A34-9A34-000000000034', '20000101'), ('93403', '9343', 'D7C6F1A2-0034-4A34-9A34-000000000034', '29991231')")
            Dim sqlStmt = "SELECT COUNT(*) FROM CARD_Alerts_ WITH(NOLOCK) WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND person_id = @person_id AND (ISNULL(StopDate, '') = '' OR ISNULL(StopDate, '') > CONVERT(VARCHAR(10), GETDATE(), 112)) "
            Dim count = db.ExecuteSmartValue(sqlStmt, New SmartParam("@enterprise_id", "93403"), New SmartParam("@practice_id", "9343"),
                                             New SmartParam("@person_id", "d7c6f1a2-0034-4a34-9a34-000000000034")).GetInt32()
            Assert.Equal(2, count)
        End Using
    End Sub

    ' 009 PatientInfoDataAccess.cs:1445 (the patient's EHR alerts: quoted column aliases, CASE, outer joins).
    <Fact>
    Public Sub PatientAlertsListTheAlertsWithTheirDescriptions()
        Using db As New DatabaseClient(InstanceMgr.ProcessInstance)
            db.ExecuteNonQuery("CREATE TEMP TABLE patient_alerts_ehr (practice_id varchar(4), person_id citext, alert_id varchar(36), message_id varchar(36), source_type varchar(36), user_description varchar(80), comment varchar(255), flag_ind char(1), disruptive_ind char(1), delete_ind char(1), acknowledge_by varchar(36))")
            db.ExecuteNonQuery("CREATE TEMP TABLE ehr_alerts_mstr (message_id varchar(36), alerttype_id varchar(36), description varchar(80))")
            db.ExecuteNonQuery("CREATE TEMP TABLE ehr_alerttypes_mstr (alerttype_id varchar(36), alerttype_description varchar(80))")
            db.ExecuteNonQuery("CREATE TEMP TABLE patient_alerts_ehr_audit (alert_id varchar(36), created_by varchar(36))")
            db.ExecuteNonQuery("INSERT INTO ehr_alerttypes_mstr VALUES ('T1', 'Clinical')")
            db.ExecuteNonQuery("INSERT INTO patient_alerts_ehr VALUES ('9343', 'D7C6F1A2-0034-4A34-9A34-000000000034', 'A1', 'M1', 'T1', 'Fall risk', 'see chart', 'Y', 'N', 'N', NULL)")
            Dim sql = "SELECT etm.alerttype_description, etm.alerttype_id, pae.message_id, case when eam.description is NULL then pae.user_description else eam.description end as 'description', comment, pae.alert_id, flag_ind, disruptive_ind, pae.delete_ind, pae.acknowledge_by, paea.created_by as 'Acknowledgement_By' FROM patient_alerts_ehr pae left outer join ehr_alerts_mstr eam on (eam.message_id = pae.message_id and eam.alerttype_id = pae.source_type) inner join ehr_alerttypes_mstr etm on etm.alerttype_id = pae.source_type left outer join patient_alerts_ehr_audit paea on pae.alert_id = paea.alert_id WHERE pae.practice_id = @practice_id AND pae.person_id =  @person_id AND pae.delete_ind = 'N' order by etm.alerttype_description,eam.description"
            Using dt As New SmartDataTable(sql, db, New SmartParam("@practice_id", "9343"), New SmartParam("@person_id", "d7c6f1a2-0034-4a34-9a34-000000000034"))
                Assert.Equal(1, dt.Count)
                Assert.Equal("Fall risk", dt(0)("description").GetString())
                Assert.True(dt(0)("Acknowledgement_By").IsNull)
            End Using
        End Using
    End Sub

End Class
