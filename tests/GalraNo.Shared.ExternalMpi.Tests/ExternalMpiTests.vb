Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.ServiceModel
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Hie.Gateway.Contracts
Imports GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts
Imports GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts
Imports GalraNo.Shared.ExternalMpi
Imports HieGatewayPatientService

' The external MPI lookup (005) on the EPM session's database object (170, opened from the INI file and DSN NGProd
' on the SQL Server stand-in, EpmDatabase). Go turns the lookup on from the practice's preference (267's practice
' cache, practice_misc) and reads the practice's preferred external system, its trust level and the gateway's
' discovery address (sys_info); the search then goes through the gateway stand-in. The other gateway tests set the
' trust level and the discovery address on the lookup directly; the link tests keep the person's external ids in
' person_external_xref.
Public Class ExternalMpiTests
    Implements IDisposable

    Private ReadOnly mcGateway As PatientServiceStandIn
    Private ReadOnly mcHost As ServiceHost
    Private ReadOnly msDiscoveryUrl As String

    Public Sub New()
        Dim oPatient As New Patient With {
            .ExternalId = "E100", .InternalId = "000000000123",
            .FirstName = "Ada", .LastName = "Lovelace", .Sex = "F", .Birthday = New DateTime(1985, 3, 7),
            .HomePhoneNumber = "(555)123-4567", .WorkPhoneNumber = "(555)765-4321 12",
            .Address = New AddressDto With {.AddressLine1 = "1 Main St", .City = "Springfield", .StateCode = "IL", .PostalCode = "12345-6789"},
            .Races = New List(Of CodeDto) From {New CodeDto With {.Code = "2106-3", .DisplayName = "White"}, New CodeDto With {.Code = "2028-9", .DisplayName = "Asian"}},
            .MaritalStatus = New CodeDto With {.Code = "M", .DisplayName = "Married"}}
        mcGateway = New PatientServiceStandIn({oPatient})
        Dim iPort As Integer = FreePort()
        mcHost = Program.Open(New Uri("http://127.0.0.1:" & iPort & "/HieGateway/"), mcGateway)
        msDiscoveryUrl = "http://127.0.0.1:" & iPort & "/HieGateway/DiscoveryService.svc"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mcHost.Close()
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim iPort As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return iPort
    End Function

    ''' <summary>The lookup as the person lookup (094) holds it: on the session's misc, database and events objects.</summary>
    Private Shared Function NewLookup(ByVal sDiscoveryUrl As String, ByVal sTrustedLinkInd As String) As NGCEMPI
        EpmDatabase.Ready()
        Dim oMisc As New MITAREXMisc
        oMisc.SilentMode = True
        oMisc.ErrorLogfile = Path.Combine(Path.GetTempPath(), "externalmpi-tests.log")
        oMisc.EnterpriseID = "90050"
        oMisc.PracticeID = "9005"
        oMisc.User = "90050"
        Dim oODBC As New NGEPMCDB
        oODBC.MMMisc = oMisc
        Assert.Equal(-1S, oODBC.DBInitEnvironment())
        Dim oEMPI As New NGCEMPI(oMisc, oODBC, New MITAREXSigEvents(oMisc, oODBC))
        GetType(NGCEMPI).GetField("msDiscoveryServiceUrl", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oEMPI, sDiscoveryUrl)
        oEMPI.TrustedLinkInd = sTrustedLinkInd
        oEMPI.NGPerson = New Person With {.PersonID = Guid.NewGuid().ToString(), .PersonNbr = "000000000123"}
        Return oEMPI
    End Function

    ' Go asks the practice's preference through the session's database object; set, it reads the practice's
    ' preferred external system (trusted) and the gateway's address, and a search by external id finds the patient
    ' at the gateway.
    <Fact>
    Public Sub Go_TurnsTheLookupOnForThePracticeAndFindsThePatientAtTheGateway()
        Using db As New DatabaseClient(New InstanceMgr("GalraNo.Shared.ExternalMpi.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            Dim oUrl As SmartValue = db.ExecuteSmartValue("SELECT hie_gateway_discovery_svc_url FROM sys_info")
            Dim clean As Action = Sub()
                                      For Each sTable As String In New String() {"practice_misc", "intrf_practice", "external_system_pract"}
                                          db.ExecuteNonQuery("DELETE FROM " & sTable & " WHERE practice_id = '9005'")
                                      Next
                                      db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = 9005")
                                  End Sub
            clean()
            Try
                db.ExecuteNonQuery("INSERT INTO practice_misc (practice_id, external_mpi_ind, override_ent_empi_ind) VALUES ('9005', 'Y', 'Y')")
                db.ExecuteNonQuery("INSERT INTO intrf_practice (enterprise_id, practice_id, external_system_id, log_enabled_ind) VALUES ('90050', '9005', 9005, 'N')")
                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name, empi_trusted_connection, patient_only_synch_ind) VALUES (9005, 'Index 9005', 'Y', 'N')")
                db.ExecuteNonQuery("INSERT INTO external_system_pract (external_system_id, practice_id, mpi_preferred_ind) VALUES (9005, '9005', 'Y')")
                db.ExecuteNonQuery("UPDATE sys_info SET hie_gateway_discovery_svc_url = @u", New SmartParam("@u", msDiscoveryUrl))
                Dim oEMPI As NGCEMPI = NewLookup(Nothing, Nothing)

                oEMPI.Go()

                Assert.Equal(NGCEMPI.ngMPIMode.ngMPIModeExternal, oEMPI.MPIMode)
                Assert.True(oEMPI.ValidExternalSetup)
                Assert.Equal("Y", oEMPI.TrustedLinkInd)
                oEMPI.GetEMPIByExtId("E100", "Lovelace")
                Assert.Equal(1, oEMPI.Count)
                Assert.Equal("Ada", oEMPI.ReturnFirstName(1))
            Finally
                db.ExecuteNonQuery("UPDATE sys_info SET hie_gateway_discovery_svc_url = @u", New SmartParam("@u", If(oUrl.IsNull, DBNull.Value, oUrl.Value)))
                clean()
            End Try
        End Using
    End Sub

    ' Linking a person to an external system keeps the person's id there; it is read back for that system, and a new
    ' id from the index replaces it.
    <Fact>
    Public Sub PatientLink_KeepsThePersonsExternalIdAndTakesANewOne()
        Dim oEMPI As NGCEMPI = NewLookup(Nothing, Nothing)
        Dim sPersonID As String = Guid.NewGuid().ToString()
        Using db As New DatabaseClient(New InstanceMgr("GalraNo.Shared.ExternalMpi.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            db.ExecuteNonQuery("DELETE FROM person_external_xref WHERE external_system_id = 9005")
            Try
                oEMPI.CreatePatientLink(sPersonID, "E100", "9005")
                oEMPI.NGPersonID = sPersonID
                Assert.Equal("E100", oEMPI.GetExternalID("9005"))

                Assert.True(oEMPI.UpdateExternalID(sPersonID, "E200"))
                Assert.Equal("E200", oEMPI.GetExternalID("9005"))
                Assert.Equal(1D, db.ExecuteScalar("SELECT COUNT(*) FROM person_external_xref WHERE external_system_id = 9005"))
            Finally
                db.ExecuteNonQuery("DELETE FROM person_external_xref WHERE external_system_id = 9005")
            End Try
        End Using
    End Sub

    ' With the lookup's preferred external system set, a new id from the index replaces the person's id in that system
    ' only; the person's id in another system stays.
    <Fact>
    Public Sub UpdateExternalID_ChangesOnlyThePreferredSystemsId()
        Dim oEMPI As NGCEMPI = NewLookup(Nothing, Nothing)
        GetType(NGCEMPI).GetField("msExtSysId", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oEMPI, "9005")
        Dim sPersonID As String = Guid.NewGuid().ToString()
        Using db As New DatabaseClient(New InstanceMgr("GalraNo.Shared.ExternalMpi.Tests"), "Interface58UD2", EpmDatabase.User, EpmDatabase.Password)
            Try
                oEMPI.CreatePatientLink(sPersonID, "E100", "9005")
                oEMPI.CreatePatientLink(sPersonID, "X300", "9006")
                oEMPI.NGPersonID = sPersonID

                Assert.True(oEMPI.UpdateExternalID(sPersonID, "E200"))

                Assert.Equal("E200", oEMPI.GetExternalID("9005"))
                Assert.Equal("X300", oEMPI.GetExternalID("9006"))
            Finally
                db.ExecuteNonQuery("DELETE FROM person_external_xref WHERE person_id = @p", New SmartParam("@p", sPersonID))
            End Try
        End Using
    End Sub

    ' A trusted link looks the person's external id up at the index, through the gateway's discovery and patient
    ' services, and keeps the one patient it returns in result slot 1: the birth date as yyyyMMdd, the phones without
    ' punctuation, a ZIP+4 without its dash, the work phone's extension after the 14th character, each race.
    <Fact>
    Public Sub GetEMPIByExtId_KeepsTheIndexPatientInSlotOne()
        Dim oEMPI As NGCEMPI = NewLookup(msDiscoveryUrl, "Y")

        Assert.Null(oEMPI.GetEMPIByExtId("E100", "Lovelace"))

        Assert.Equal(1, oEMPI.Count)
        Assert.Equal("E100", oEMPI.ReturnExternalID(1))
        Assert.Equal("Ada", oEMPI.ReturnFirstName(1))
        Assert.Equal("Lovelace", oEMPI.ReturnLastName(1))
        Assert.Equal("19850307", oEMPI.ReturnDOB(1))
        Assert.Equal("5551234567", oEMPI.ReturnHomePhone(1))
        Assert.Equal("5557654321", oEMPI.ReturnWorkPhone(1))
        Assert.Equal("12", oEMPI.ReturnWorkPhoneExt(1))
        Assert.Equal("123456789", oEMPI.ReturnZip(1))
        Assert.Equal("Springfield", oEMPI.ReturnCity(1))
        Assert.Equal("M", oEMPI.ReturnMaritalStatusID(1))
        Assert.Equal("Married", oEMPI.ReturnMaritalStatus(1))
        Assert.Equal(New String() {"2106-3", "2028-9", Nothing}, oEMPI.ReturnRaceID(1))
    End Sub

    ' An external id the index does not hold comes back as no patient: the count is 0, which the person lookup
    ' reports as "no patients found in external source".
    <Fact>
    Public Sub GetEMPIByExtId_CountsNothingForAnIdTheIndexLacks()
        Dim oEMPI As NGCEMPI = NewLookup(msDiscoveryUrl, "Y")

        oEMPI.GetEMPIByExtId("E999", "Lovelace")

        Assert.Equal(0, oEMPI.Count)
    End Sub

    ' With the gateway down the lookup has no handler of its own: the failure reaches the caller. A link that is not
    ' trusted never asks the gateway, and counts one.
    <Fact>
    Public Sub GetEMPIByExtId_FailsWhenTheGatewayIsDownAndAsksOnlyOnATrustedLink()
        Dim sClosed As String = "http://127.0.0.1:" & FreePort() & "/HieGateway/DiscoveryService.svc"

        Assert.IsAssignableFrom(Of CommunicationException)(Record.Exception(Function() NewLookup(sClosed, "Y").GetEMPIByExtId("E100", "Lovelace")))

        Dim oUntrusted As NGCEMPI = NewLookup(sClosed, "P")
        Assert.Null(oUntrusted.GetEMPIByExtId("E100", "Lovelace"))
        Assert.Equal(1, oUntrusted.Count)
    End Sub

    ' Refreshing by person number asks the index for the person's id: the same id as the current one counts one; an
    ' index without the person leaves the count as it was (and tells the user).
    <Fact>
    Public Sub RefreshPersonMpi_CountsOneOnlyWhenTheIndexHoldsThePerson()
        Dim oEMPI As NGCEMPI = NewLookup(msDiscoveryUrl, "M")
        oEMPI.RefreshPersonMpi("E100", "000000000123")
        Assert.Equal(1, oEMPI.Count)

        Dim oUnknown As NGCEMPI = NewLookup(msDiscoveryUrl, "M")
        oUnknown.RefreshPersonMpi("E100", "000000000999")
        Assert.Equal(0, oUnknown.Count)
    End Sub

    ' Adding a person sends the name given with the demographics set on the lookup, under its person number, and
    ' returns the id the index gives; a lookup of that id then finds the person.
    <Fact>
    Public Sub NGMiniAdd_ReturnsTheIndexIdOfTheNewPerson()
        Dim oEMPI As NGCEMPI = NewLookup(msDiscoveryUrl, "Y")
        oEMPI.PersonNbr = "000000000456"
        oEMPI.NGPerson = New Person With {.PersonID = Guid.NewGuid().ToString(), .PersonNbr = "000000000456"}
        oEMPI.DOB = "02/01/1990"
        oEMPI.Zip = "54321"

        Dim sNewID As String = oEMPI.NGMiniAdd("Grace", "Hopper", "F", "B")

        Assert.False(String.IsNullOrEmpty(sNewID))
        oEMPI.GetEMPIByExtId(sNewID, "Hopper")
        Assert.Equal(1, oEMPI.Count)
        Assert.Equal("Grace", oEMPI.ReturnFirstName(1))
        Assert.Equal("19900201", oEMPI.ReturnDOB(1))
        Assert.Equal("54321", oEMPI.ReturnZip(1))
    End Sub

End Class

''' <summary>The person the lookup is handed (NGPerson): its ids.</summary>
Public Class Person
    Public Property PersonID As String
    Public Property PersonNbr As String
End Class
