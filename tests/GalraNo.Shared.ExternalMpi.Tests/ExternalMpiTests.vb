Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.ServiceModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Hie.Gateway.Contracts
Imports GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts
Imports GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts
Imports GalraNo.Shared.ExternalMpi
Imports HieGatewayPatientService

' The external MPI lookup (005) reads its settings through the EPM database object (part 170): whether the
' practice uses an external MPI, its external system, its trust level and the gateway's discovery address
' (sys_info.hie_gateway_discovery_svc_url). That object is started by the EPM session (DBInitEnvironment), which
' reads its INI through kernel32 and the login through advapi32's GetUserName and then connects; the connection
' waits for the SQL Server stand-in, so here it never holds one. The tests set the trust level through the
' lookup's own property and put the discovery address where GetExternalSystemID would have left it, then take the
' lookup's gateway path against the gateway stand-in.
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
        Dim oMisc As New MITAREXMisc
        oMisc.SilentMode = True
        oMisc.ErrorLogfile = Path.Combine(Path.GetTempPath(), "externalmpi-tests.log")
        oMisc.EnterpriseID = "00001"
        oMisc.PracticeID = "0001"
        oMisc.User = "5"
        Dim oODBC As New NGEPMCDB
        oODBC.MMMisc = oMisc
        Dim oEMPI As New NGCEMPI(oMisc, oODBC, New MITAREXSigEvents(oMisc, oODBC))
        GetType(NGCEMPI).GetField("msDiscoveryServiceUrl", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oEMPI, sDiscoveryUrl)
        oEMPI.TrustedLinkInd = sTrustedLinkInd
        oEMPI.NGPerson = New Person With {.PersonID = Guid.NewGuid().ToString(), .PersonNbr = "000000000123"}
        Return oEMPI
    End Function

    ' Go turns the lookup on from the practice's preferences, read through the database object. The session starts
    ' that object before handing it over; its start gets past the Windows calls and stops at the connection (a
    ' status of 0, no database client), so Go reads nothing and the lookup stays in GalraNo-only mode.
    <Fact>
    Public Sub Go_StaysOffWhileTheSessionStartStopsAtTheConnection()
        Dim oEMPI As NGCEMPI = NewLookup(Nothing, Nothing)
        Dim oODBC = CType(GetType(NGCEMPI).GetField("mcODBC", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oEMPI), NGEPMCDB)
        Assert.Equal(0S, oODBC.DBInitEnvironment())
        Assert.Null(oODBC.GetDataBaseClient)

        oEMPI.Go()

        Assert.Equal(NGCEMPI.ngMPIMode.ngMPIModeGalraNoOnly, oEMPI.MPIMode)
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
