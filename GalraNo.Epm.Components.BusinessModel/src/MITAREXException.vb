''' <summary>
''' Holds one exception record as plain values: payer, provider, location, service item, begin and
''' end service dates, place of service, two modifiers, revenue code, base contract, exception ID
''' and two amounts. Every property only stores and returns its own field, with no checks or
''' conversions. The ComClass attribute exposes the class to COM under the three identifiers
''' repeated in the constants below.
''' </summary>
<Microsoft.VisualBasic.ComClass("368A767A-C5B4-4af9-A6D5-F5001CAF3ACE", "BAC9217D-17A5-4bb5-BDDA-9CB174382B7A", "7957BE45-EBC4-472a-B5D8-737C1488AC73")> _
Public Class MITAREXException

#Region "MEMBERS AND CONSTANTS"
    ''' <summary>
    ''' These must stay equal to the identifiers in the ComClass attribute, which COM clients use to
    ''' find the class, its interface and its events.
    ''' </summary>
    Public Const ClassId As String = "368A767A-C5B4-4af9-A6D5-F5001CAF3ACE"
    Public Const InterfaceId As String = "BAC9217D-17A5-4bb5-BDDA-9CB174382B7A"
    Public Const EventsId As String = "7957BE45-EBC4-472a-B5D8-737C1488AC73"

    ''' <summary>
    ''' Each field starts as Nothing and is read and written only through its matching property.
    ''' </summary>
    Private msPayerID As String
    Private msProviderID As String
    Private msServiceItemID As String
    ''' <summary>
    ''' Service dates are kept as text, so no format and no order between begin and end is enforced.
    ''' </summary>
    Private msBeginServiceDate As String
    Private msEndServiceDate As String
    Private msLocationID As String
    ''' <summary>
    ''' Both amounts are typed Object and accept any value, including Nothing or text, without
    ''' conversion.
    ''' </summary>
    Private mvAmount As Object
    Private mvFacAmount As Object
    Private msPlaceOfService As String
    Private msExceptionID As String
    Private msModifier1 As String
    Private msModifier2 As String
    Private msRevenueCode As String
    Private msBaseContract As String
#End Region

#Region "PUBLIC"
    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    Public Property BaseContract() As String
        Get
            BaseContract = msBaseContract
        End Get
        Set(ByVal Value As String)
            msBaseContract = Value
        End Set
    End Property

    Public Property LocationID() As String
        Get
            LocationID = msLocationID
        End Get
        Set(ByVal Value As String)
            msLocationID = Value
        End Set
    End Property

    Public Property ProviderID() As String
        Get
            ProviderID = msProviderID
        End Get
        Set(ByVal Value As String)
            msProviderID = Value
        End Set
    End Property

    Public Property ServiceItemID() As String
        Get
            ServiceItemID = msServiceItemID
        End Get
        Set(ByVal Value As String)
            msServiceItemID = Value
        End Set
    End Property

    Public Property BeginServiceDate() As String
        Get
            BeginServiceDate = msBeginServiceDate
        End Get
        Set(ByVal Value As String)
            msBeginServiceDate = Value
        End Set
    End Property

    Public Property EndServiceDate() As String
        Get
            EndServiceDate = msEndServiceDate
        End Get
        Set(ByVal Value As String)
            msEndServiceDate = Value
        End Set
    End Property

    Public Property Amount() As Object
        Get
            Amount = mvAmount
        End Get
        Set(ByVal Value As Object)
            mvAmount = Value
        End Set
    End Property

    Public Property FacilityAmount() As Object
        Get
            FacilityAmount = mvFacAmount
        End Get
        Set(ByVal Value As Object)
            mvFacAmount = Value
        End Set
    End Property

    Public Property PlaceOfService() As String
        Get
            PlaceOfService = msPlaceOfService
        End Get
        Set(ByVal Value As String)
            msPlaceOfService = Value
        End Set
    End Property

    Public Property ExceptionID() As String
        Get
            ExceptionID = msExceptionID
        End Get
        Set(ByVal Value As String)
            msExceptionID = Value
        End Set
    End Property

    Public Property Modifier1() As String
        Get
            Modifier1 = msModifier1
        End Get
        Set(ByVal Value As String)
            msModifier1 = Value
        End Set
    End Property

    Public Property Modifier2() As String
        Get
            Modifier2 = msModifier2
        End Get
        Set(ByVal Value As String)
            msModifier2 = Value
        End Set
    End Property

    Public Property RevenueCode() As String
        Get
            RevenueCode = msRevenueCode
        End Get
        Set(ByVal Value As String)
            msRevenueCode = Value
        End Set
    End Property
#End Region

End Class
