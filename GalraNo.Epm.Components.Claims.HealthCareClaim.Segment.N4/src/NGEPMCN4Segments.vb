Option Explicit On

''' <summary>
''' Every getter here returns an empty string, or False for Required, and every setter discards
''' its value. PrintString is therefore always empty whatever the delimiter, and no segment
''' parent is ever counted.
''' </summary>
Public Class NGEPMIN4Segment
    Implements _NGEPMIN4Segment
#Region "Not Used"
    Public Sub New()

    End Sub

    Public ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            Return String.Empty
        End Get
    End Property


    ''' <summary>
    ''' The delimiter is ignored and the result is always empty.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The getter has no body, so it returns the Boolean default False. The setter ignores the
    ''' value.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property


    Public Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property
#End Region
End Class


#Region "N4 BillingProv Other"
'*************************************************************************************************************************************
'*    This section contains the NGEPMCN4BillingProvCity class.
'*    These classes are used to collect information for segments used when the claim level 
'*    Billing provider differs from the service line rendering provider.
'*************************************************************************************************************************************
#Region "N4 BillingProv Other class NGEPMCN4BillingProvCity"
''' <summary>
'''  This class contains segment N4 which is used when reporting the billing provider's  
''' </summary>
Public Class NGEPMCN4BillingProvCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' Neither the constructor nor AddBillingProvCity assigns the parent. The caller must set
    ''' SegmentParent before setting Required to True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the parent is called. A failure in the parent call
            ' therefore still leaves Required reading True.
            mbRequired = Value

            If mbRequired Then
                ' IncrementSegmentCount runs every time True is assigned, including a repeated
                ' True, so the parent counts this segment once per assignment. Assigning False
                ' never decrements. SegmentParent must be set before this. Otherwise
                ' mobjSegParent is Nothing, a NullReferenceException is thrown, and mbRequired
                ' is already True with no count recorded.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' These members are private, so they can only be reached through _NGEPMIN4Segment. N401 to
    ''' N404 read and write City, State, Zip and Country, so writing through either name changes
    ''' the same field.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            ' Me is passed as _NGEPMIN4Segment, so the module reads the N401 to N404 mappings
            ' rather than the private fields.
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' The interface setter goes through the public Required property, so setting
            ' Required through _NGEPMIN4Segment also increments the parent's segment count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            ' Every N4 class returns this same name, so SegName cannot tell them apart; only
            ' the class type can.
            SegName = "N4"
        End Get
    End Property

End Class
#End Region

#Region "N4 BillingProv Other class NGEPMCN4OrderingProvCity"
''' <summary>
'''  This class contains segment N4 which is used when reporting the ordering/referring provider's
''' </summary>
Public Class NGEPMCN4OrderingProvCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' Not assigned by AddOrderingProvCity. Set it before Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' Runs on every assignment of True, so the parent counts a repeated True more
                ' than once; False never decrements. SegmentParent must already be set, or
                ' this throws a NullReferenceException with mbRequired already True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' Reachable only through the interface; N401 to N404 share storage with City, State, Zip
    ''' and Country.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Goes through the public Required, so the interface setter also increments the
            ' parent count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property

End Class
#End Region

#Region "N4 BillingProv Other class NGEPMCN4OtherPayer"
'*************************************************************************************************************************************
'*    This class contains segment N4 for the reporting of the Other Payer result.
'*    Segment N4 contains the city, state, ZIP code, and country of the entity
'*************************************************************************************************************************************
''' <summary>
'''   This class contains segment N4 for the reporting of the Other Payer result.  Segment N4 contains the city, state, ZIP code, and country of the entity
''' </summary>
Public Class NGEPMCN4OtherPayer
    Implements _NGEPMIN4Segment

    Private msCity As String   ' was Variant/pay-city-or-town
    Private msState As String   ' was Variant/pay-state
    Private msZip As String   ' was Variant/pay-postal-code
    Private msCountry As String   ' was Variant/pay-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' AddOtherPayerCity leaves this Nothing. Assign it before setting Required to True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property


    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' Increments on every True assignment, repeated or not, and never decrements
                ' on False. This needs SegmentParent set beforehand, because a Nothing parent
                ' throws after the flag is stored.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' N401 to N404 are the interface view of City, State, Zip and Country, and share the same
    ''' fields.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Interface assignments reach the public setter, so they also add to the parent's
            ' segment count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property

End Class
#End Region


#Region "N4 BillingProv Other class NGEPMCN4OtherSubscriberCity"
''' <summary>
'''   This class contains segment N4 for the subscriber giving us city,state and zip
''' </summary>
Public Class NGEPMCN4OtherSubscriberCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/ohs-pay-city-or-town
    Private msState As String   ' was Variant/ohs-pay-state
    Private msZip As String   ' was Variant/ohs-pay-postal-code
    Private msCountry As String   ' was Variant/pri-pay-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' Not set by AddOtherSubscriberCity; it must be assigned before Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' Each assignment of True adds one to the parent's count, even if the flag was
                ' already True. False leaves the count unchanged. A parent that was not set
                ' causes a NullReferenceException here.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' Private interface members; writing N401 changes City and the reverse, and the same holds
    ''' for the other three.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property


    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Delegates to the public Required, so the parent count also rises when the flag
            ' is set through the interface.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property
End Class
#End Region

#Region "N4 Pat Other class NGEPMCN4PatientCity"
''' <summary>
'''  This class contains segment N4 that is used to repost the 
''' </summary>
Public Class NGEPMCN4PatientCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' AddPatientCity does not assign this; the caller sets it before Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' The parent count rises once for every True assigned, including repeats, and
                ' is not lowered by False. SegmentParent must be set first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' N401 to N404 read and write the same storage as City, State, Zip and Country.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property


    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Interface writes pass through the public setter and increment the parent count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property


End Class
#End Region

#Region "N4 BillingProv Other class NGEPMCN4PayerCity"
''' <summary>
'''   This class contains segment N4 for the payer
''' </summary>
Public Class NGEPMCN4PayerCity
    Implements _NGEPMIN4Segment

    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' AddPayerCity leaves this Nothing; assign it before setting Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' One increment per True assignment, repeated or not, and none on False. A
                ' Nothing parent throws after mbRequired has been stored.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' Private interface mappings onto City, State, Zip and Country.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property


    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Setting Required through the interface also increments the parent count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property


End Class
#End Region

#Region "N4 BillingProv Other class NGEPMCN4PayToProvCity"
''' <summary>
'''  This class contains segment N4 which is used to hold the entity's address information.
''' </summary>
Public Class NGEPMCN4PayToProvCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' Not set by AddPayToProvCity; the caller assigns it before Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' Every True assignment increments the parent's count, and False never
                ' reverses it. SegmentParent has to be set before this runs.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' N401 to N404 share storage with City, State, Zip and Country.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Interface writes reach the public setter and so count the segment as well.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property

End Class
#End Region

#Region "N4 BillingProv Other class NGEPMCN4RespPartyCity"
''' <summary>
'''  This class contains segment N4 which contains location information as to where the responsible party resides
''' </summary>
Public Class NGEPMCN4RespPartyCity
    Implements _NGEPMIN4Segment
    Private msCity As String   ' was Variant/pri-city-or-town
    Private msState As String   ' was Variant/pri-state
    Private msZip As String   ' was Variant/pri-postal-code
    Private msCountry As String   ' was Variant/pri-country-code

    ' These are for internal use only
    Private mbRequired As Boolean
    ''' <summary>
    ''' AddRespPartyCity does not set this; assign it before Required.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Required parameter to indicate object to which this segment belongs
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property


    ''' <summary>
    ''' Required parameter to indicate if claim is UB/HCF or
    '''  CMS 1500.  Required to determine which segments 
    '''  are required
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            If mbRequired Then
                ' Increments once per True assignment, including a repeated True; False does
                ' not decrement. This throws if SegmentParent was never assigned.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(ByVal Value As String)
            msCity = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(ByVal Value As String)
            msZip = Value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' Private interface mappings; both names change the same fields.
    ''' </summary>
    Private Property N401() As String Implements _NGEPMIN4Segment.N401
        Get
            N401 = City
        End Get
        Set(ByVal Value As String)
            City = Value
        End Set
    End Property

    Private Property N402() As String Implements _NGEPMIN4Segment.N402
        Get
            N402 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    Private Property N403() As String Implements _NGEPMIN4Segment.N403
        Get
            N403 = Zip
        End Get
        Set(ByVal Value As String)
            Zip = Value
        End Set
    End Property

    Private Property N404() As String Implements _NGEPMIN4Segment.N404
        Get
            N404 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    '''  This property is for recieving the segment
    '''  as a string.
    ''' </summary>
    ''' <returns>String</returns>
    Private ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
        Get
            PrintString = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property


    Private Property _Required() As Boolean Implements _NGEPMIN4Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' The interface setter runs the public setter, so it also increments the parent
            ' count.
            Required = Value
        End Set
    End Property

    ''' <returns>String</returns>
    Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
        Get
            SegName = "N4"
        End Get
    End Property

End Class
#End Region

#Region "Helper Modules"
''' <summary>
''' Every N4 class builds its PrintString here, so a change in this module changes the output of
''' all of them. It reads values only through the interface, so it sees N401 to N404, which each
''' class maps to City, State, Zip and Country.
''' </summary>
Friend Module modN4Segment
    ''' <summary>
    '''  This function will suppress the next fields from printing in the string output of PrintString( )
    ''' </summary>
    ''' <param name="objIN4Segment">An _NGEPMIN4Segment object.</param>
    ''' <returns>String</returns>
    Public Function SuppressPrintFields(ByVal objIN4Segment As _NGEPMIN4Segment, ByVal sFieldDelimiter As String) As String
        ' The result holds only the element values and delimiters. The segment name is not
        ' part of it; callers that need "N4" read SegName separately.
        Dim sReturn As String = String.Empty
        With objIN4Segment
            ' City, state and ZIP are always joined, even when some are empty, so their
            ' positions stay fixed. With "*" as the delimiter, City "Springfield", State "IL",
            ' Zip "62701" and no Country give "Springfield*IL*62701". Adding Country "CA"
            ' gives "Springfield*IL*62701*CA". An empty State gives "Springfield**62701".
            ' Fields that were never set hold Nothing and concatenate as empty text.
            sReturn = .N401 & sFieldDelimiter & .N402 & sFieldDelimiter & .N403
            ' Comparing with vbNullString uses Visual Basic string equality, where Nothing and
            ' an empty string are equal. The country element and its leading delimiter are
            ' therefore dropped both when Country was never set and when it was set to an
            ' empty string. A country made only of spaces is not empty and is printed.
            If .N404 <> vbNullString Then
                sReturn = sReturn & sFieldDelimiter & .N404
            End If
        End With
        Return sReturn
    End Function
End Module

#End Region
#End Region


'UPGRADE_NOTE: Object N4Segments may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
Public Class NGEPMCN4Segments
    Implements System.Collections.IEnumerable
    ''' <summary>
    ''' This is a Microsoft.VisualBasic.Collection. Positions start at 1, string keys match
    ''' ignoring case, and it holds references, so changes made through a segment returned by an
    ''' Add function show up in the stored item.
    ''' </summary>
    Private mcolN4Segments As Collection

    ''' <summary>
    '''  This function will add a new segment to the collection
    ''' </summary>
    ''' <returns>_NGEPMIN4Segment</returns>
    ''' <remarks>Do not define in the interface since this is specific to the Segment collection class</remarks>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIN4Segment
        ' This stores an instance whose setters discard values, so anything written through
        ' the returned interface is lost.
        Dim objSegment As New NGEPMIN4Segment
        AddN4Segment(objSegment, sKey)
        Add = objSegment
        'UPGRADE_NOTE: Object objSegment may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objSegment = Nothing
    End Function

    ''' <summary>
    '''  This function is used to retrieve a segment from the collection.
    ''' </summary>
    ''' <returns>_NGEPMIN4Segment</returns>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIN4Segment
        Get
            ' An Integer argument is a 1-based position and a String argument is a key; a
            ' numeric string is looked up as a key, not a position. An unknown key or an
            ' out-of-range position throws.
            Return CType(mcolN4Segments.Item(vIndexKey), _NGEPMIN4Segment)
        End Get
    End Property

    ''' <summary>
    '''  This function will return an integer value indicating the
    '''  number of segments in the collection
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property Count() As Integer
        Get
            ' Counts every stored segment, whether or not it was marked Required. This is not
            ' the same as the parent's segment count.
            Count = mcolN4Segments.Count()
        End Get
    End Property

    ''' <summary>
    '''  This function will return an IEnumerator to allow the user to cycle
    '''  through the collections items with a for/next loop
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates in insertion order. Items arrive as Object and need a cast to
        ' _NGEPMIN4Segment or to the concrete class.
        Return mcolN4Segments.GetEnumerator()
    End Function

#Region "No Longer Used"
    ''' <summary>
    '''  This segment is outdated and no longer used
    ''' </summary>
    ''' <param name="iIndex"></param>

    Public Sub Remove(ByVal iIndex As Integer)
        ' Positions start at 1. Later items shift down by one, so positions taken before the
        ' call no longer match afterwards.
        mcolN4Segments.Remove(iIndex)
    End Sub

    ''' <summary>
    '''  This segment is outdated and no longer used
    ''' </summary>
    ''' <param name="sKey"></param>

    Public Sub Remove(ByVal sKey As String)
        ' The key is matched ignoring case. An unknown key throws an ArgumentException.
        mcolN4Segments.Remove(sKey)
    End Sub

    ''' <summary>
    '''  This section is outdated and no longer used
    ''' </summary>

    Public Sub KillSegments()
        ' Removes every segment. Counts already added to segment parents through Required are
        ' not reduced.
        mcolN4Segments.Clear()
        Dim objSegment As _NGEPMIN4Segment = Nothing

    End Sub
#End Region

#Region "Billing Provider Other Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddBillingProvCity function.
    '*    These function are used to add segments used when billing with the claim level Billing provider differs from
    '*    the service line rendering provider.
    '*************************************************************************************************************************************

#Region "Billing Provider Other Add Function AddBillingProvCity"
    ''' <summary>
    ''' This function will add a 
    ''' </summary>
    ''' <returns>NGEPMCN4BillingProvCity</returns>
    Public Function AddBillingProvCity(Optional ByVal sKey As String = "") As NGEPMCN4BillingProvCity
        ' The new segment has no parent and Required False, and storing it does not touch any
        ' parent count. The caller sets SegmentParent and then Required on the returned
        ' object.
        Dim objSegment As New NGEPMCN4BillingProvCity
        AddN4Segment(objSegment, sKey)
        AddBillingProvCity = objSegment
        ' Clears only the local variable. The collection and the return value still refer to
        ' the same segment.
        objSegment = Nothing
    End Function
#End Region

#End Region

#Region "OtherPayer Other Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddOtherPayerCity function.
    '*    This function is used to add segments for the reporting of 
    '*************************************************************************************************************************************

#Region "OtherPayer Other Add Function AddOtherPayerCity"
    ''' <summary>
    '''  This function adds an 
    ''' </summary>
    ''' <returns>NGEPMCN4OtherPayer</returns>
    Public Function AddOtherPayerCity(Optional ByVal sKey As String = "") As NGEPMCN4OtherPayer
        ' Starts with no parent and Required False; the caller sets SegmentParent before
        ' Required.
        Dim objSegment As New NGEPMCN4OtherPayer
        AddN4Segment(objSegment, sKey)
        AddOtherPayerCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

    '2300 Segment
#Region "N4 Service Facility Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddSvcFac function which is used when the rendering provider data is reported
    '*    in the 2310B loop.  The rendering provider data is carried by segments N3, N4,PRV, and REF within the loop.
    '*    N3 is used to carry the address information for the rendering provider
    '*    N4 is used to carry the city, state and zip information for the rendering provider.
    '*    PRV is used for referring provider
    '*    REF provides the unique identifiers for the rendering provider.
    '*************************************************************************************************************************************

#Region "N4 Service Facility Add Function AddSvcFacCity"
    ''' <summary>
    '''  This function is used to add the segment n4 for holding the payer information
    ''' </summary>
    ''' <returns>NGEPMCN4SvcFac</returns>
    Public Function AddSvcFac(Optional ByVal sKey As String = "") As NGEPMCN4SvcFac
        ' Stored through the same AddN4Segment path, so the same key rules apply.
        Dim objSegment As New NGEPMCN4SvcFac
        AddN4Segment(objSegment, sKey)
        AddSvcFac = objSegment
        objSegment = Nothing
    End Function
#End Region


#Region "N4 BillingProv Other Add Function NGEPMCN4PayToProvCity"
    ''' <summary>
    ''' This function will add a 
    ''' </summary>
    ''' <returns>NGEPMCN4PayToProvCity</returns>
    Public Function AddPayToProvCity(Optional ByVal sKey As String = "") As NGEPMCN4PayToProvCity
        ' Returned without a parent; SegmentParent must be set before Required is set to True.
        Dim objSegment As New NGEPMCN4PayToProvCity
        AddN4Segment(objSegment, sKey)
        AddPayToProvCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region


#Region "N4 Subscriber Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddSubscriberCity function.
    '*    This function is used to add the subscribers segments
    '*************************************************************************************************************************************

#Region "N4 Subscriber Add Function AddSubscriberNm1"
    ''' <summary>
    '''  This function adds the segment n4 for holding Subscriber information
    ''' </summary>
    ''' <returns>NGEPMCN4SubscriberCity</returns>
    Public Function AddSubscriberCity(Optional ByVal sKey As String = "") As NGEPMCN4SubscriberCity
        ' Uses the same key rules as the other Add functions; a duplicate key throws before
        ' anything is returned.
        Dim objSegment As New NGEPMCN4SubscriberCity
        AddN4Segment(objSegment, sKey)
        AddSubscriberCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

    '2330A Segment
#Region "N4 Claims Payer Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddPayerCity function.
    '*    The Payer related segment are reported in the 2330A segment with the loop.  Using the 
    '*    various NM1,N3, N4 segments.
    '*    NM1 is used for reporting the insurance company name information.
    '*    N3 is used for reporting the address information.
    '*    N4 is used for reporting the city, state and postal/zip codes 
    '*************************************************************************************************************************************

#Region "N4 Claims Payer Add Function AddClaimsPayer"
    ''' <summary>
    '''   This function is used to add the segment N4 to the collection.
    ''' </summary>
    ''' <returns>NGEPMCN4PayerCity</returns>
    Public Function AddPayerCity(Optional ByVal sKey As String = "") As NGEPMCN4PayerCity
        ' The returned segment and the stored item are the same object, so fields set after
        ' this call are what PrintString later prints.
        Dim objSegment As New NGEPMCN4PayerCity
        AddN4Segment(objSegment, sKey)
        AddPayerCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

#Region "N4 Resp Party segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddRespPartyCity function.
    '*    This function is used to add segments for responsible party city information
    '*************************************************************************************************************************************


#Region "N4 ResponsibleParty Add Function AddRespPartyCity"
    ''' <summary>
    ''' This function adds the responsible party city information
    ''' </summary>
    ''' <returns>NGEPMCN4RespPartyCity</returns>
    Public Function AddRespPartyCity(Optional ByVal sKey As String = "") As NGEPMCN4RespPartyCity
        ' Starts without a parent and not required; the parent count changes only when
        ' Required is set to True.
        Dim objSegment As New NGEPMCN4RespPartyCity
        AddN4Segment(objSegment, sKey)
        AddRespPartyCity = objSegment
        objSegment = Nothing
    End Function
#End Region
#End Region

#Region "N4 Patient segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddPatientCity function.
    '*    This function is used to add segments for patient city information
    '*************************************************************************************************************************************


#Region "N4 Patient Add Function AddPatientCity"
    ''' <summary>
    ''' This function adds the patient city information
    ''' </summary>
    ''' <returns>NGEPMCN4PatientCity</returns>
    Public Function AddPatientCity(Optional ByVal sKey As String = "") As NGEPMCN4PatientCity
        ' Starts without a parent and not required; set SegmentParent before Required.
        Dim objSegment As New NGEPMCN4PatientCity
        AddN4Segment(objSegment, sKey)
        AddPatientCity = objSegment
        objSegment = Nothing
    End Function
#End Region
#End Region

#Region "N4 Service Facility Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddSvcFacLocCity function which is used when the rendering provider data is reported
    '*    in the 2310B loop.  The rendering provider data is carried by segments N3, N4,PRV, and REF within the loop.
    '*    N3 is used to carry the address information for the rendering provider
    '*    N4 is used to carry the city, state and zip information for the rendering provider.
    '*    PRV is used for referring provider
    '*    REF provides the unique identifiers for the rendering provider.
    '*************************************************************************************************************************************

#Region "N4 Service Facility Add Function AddSvcFacCity"
    ''' <summary>
    '''  This function is used to add the segment n4 for holding the payer information
    ''' </summary>
    ''' <returns>NGEPMCN4SvcFacLocCity</returns>
    Public Function AddSvcFacLocCity(Optional ByVal sKey As String = "") As NGEPMCN4SvcFacLocCity
        ' Stored through AddN4Segment; an empty key leaves it reachable only by position or
        ' enumeration.
        Dim objSegment As New NGEPMCN4SvcFacLocCity
        AddN4Segment(objSegment, sKey)
        AddSvcFacLocCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

    '2310E Segment
#Region "N4 Ordering provider Segments"
    '*************************************************************************************************************************************
    '*    This Region contains the AddOrderingProvCity function .
    '*************************************************************************************************************************************

#Region "N4 Ordering Provider Add Function AddOrderingProvCity"
    ''' <summary>
    '''   This function adds a segment object of type NGEPMCN4OrderingProvCity to the collection
    ''' </summary>
    ''' <returns>NGEPMCN4OrderingProvCity</returns>
    Public Function AddOrderingProvCity(Optional ByVal sKey As String = "") As NGEPMCN4OrderingProvCity
        ' Starts without a parent; SegmentParent must be set before Required is set to True.
        Dim objSegment As New NGEPMCN4OrderingProvCity
        AddN4Segment(objSegment, sKey)
        AddOrderingProvCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

#Region "N4 Other Subscriber Segments"
    '*************************************************************************************************************************************
    '*    This section contains the AddOtherSubscriberCity function.
    '*    This function is used to add the Other Subscribers segments
    '*************************************************************************************************************************************

#Region "N4 Other Subscriber Add Function"
    ''' <summary>
    '''  Adds the segment N4 for holding other subscriber information
    ''' </summary>
    ''' <returns>NGEPMCN4OtherSubscriberCity</returns>
    Public Function AddOtherSubscriberCity(Optional ByVal sKey As String = "") As NGEPMCN4OtherSubscriberCity
        ' A duplicate key throws before the segment is stored or returned.
        Dim objSegment As New NGEPMCN4OtherSubscriberCity
        AddN4Segment(objSegment, sKey)
        AddOtherSubscriberCity = objSegment
        objSegment = Nothing
    End Function
#End Region

#End Region

#Region "Subroutines"
    '*************************************************************************************************************************************
    '*    This section contains the various subroutines within the class.
    '*    AddN4Segment - This subroutine is used to add the segment to the collection
    '*************************************************************************************************************************************

#Region "SubRoutine to Add Segments to the Collection"
    ''' <summary>
    '''  This Subroutine will add the segment passed to the collection
    ''' </summary>
    ''' <param name="objSegment"></param>
    ''' <param name="sKey"></param>
    Private Sub AddN4Segment(ByVal objSegment As _NGEPMIN4Segment, Optional ByVal sKey As String = "")
        ' Len returns 0 for both Nothing and an empty string, so either one stores the segment
        ' without a key. Such a segment can only be reached by position or by enumeration.
        If Len(sKey) = 0 Then
            mcolN4Segments.Add(objSegment)
        Else
            ' Keys must be unique, ignoring case. A duplicate makes Collection.Add throw an
            ' ArgumentException, the new segment is not stored, and the exception propagates
            ' out of the calling Add function, so no segment is returned.
            mcolN4Segments.Add(objSegment, sKey)
        End If
    End Sub
#End Region

#End Region

#Region "Class Initialize and Terminate"
    '*************************************************************************************************************************************
    '*    This section contains the class constructor.  It sets up the collection.
    '*************************************************************************************************************************************

#Region "Class Construct"
    ''' <summary>
    '''  This function creates the collection.
    ''' </summary>
    ''' <remarks>Collection does not need to be destroyed</remarks>
    Public Sub New()
        ' Every member reads mcolN4Segments, so this must run before any Add, Item, Count or
        ' Remove call.
        mcolN4Segments = New Collection
    End Sub
#End Region

#End Region

End Class
