''' <summary>
''' Holds one record of benefit details as sixteen string fields, each read and written through a
''' matching property that stores and returns its value unchanged. No member parses, trims, checks
''' or converts anything, so the text a caller assigns is exactly what later readers get back.
''' Because the class is Friend, only code in the same assembly can create or use it.
''' </summary>
Friend Class MITAREXBenefitInformation
    ''' <summary>
    ''' Every backing field starts as Nothing and no property substitutes an empty string, so
    ''' readers must handle Nothing for any value that was never assigned.
    ''' </summary>
    Private msInformationType As String
    Private msCoverageLevel As String
    Private msServiceType As String
    Private msInsuranceType As String
    Private msPlanCoverageDescription As String
    Private msTimePeriodQualifier As String
    Private msMonetaryAmount As String
    Private msPercent As String
    Private msQuantityQualifier As String
    Private msQuantity As String
    Private msRequiredAuthorCert As String
    Private msInPlanNetwork As String
    Private msServiceIdQualifier As String
    Private msServiceId As String
    Private msProcedureModifier As String
    Private msCompositeMedicalProcedure As String

    Public Property InformationType() As String
        Get
            Return (msInformationType)
        End Get
        Set(ByVal Value As String)
            msInformationType = Value
        End Set
    End Property

    Public Property CoverageLevel() As String
        Get
            Return (msCoverageLevel)
        End Get
        Set(ByVal Value As String)
            msCoverageLevel = Value
        End Set
    End Property

    Public Property ServiceType() As String
        Get
            Return (msServiceType)
        End Get
        Set(ByVal Value As String)
            msServiceType = Value
        End Set
    End Property

    Public Property InsuranceType() As String
        Get
            Return (msInsuranceType)
        End Get
        Set(ByVal Value As String)
            msInsuranceType = Value
        End Set
    End Property

    Public Property PlanCoverageDescription() As String
        Get
            Return (msPlanCoverageDescription)
        End Get
        Set(ByVal Value As String)
            msPlanCoverageDescription = Value
        End Set
    End Property

    Public Property TimePeriodQualifier() As String
        Get
            Return (msTimePeriodQualifier)
        End Get
        Set(ByVal Value As String)
            msTimePeriodQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' MonetaryAmount, Percent and Quantity are kept as text rather than numbers, so any arithmetic
    ''' or comparison needs the caller to convert them first, and an empty or non-numeric value
    ''' passes through here without error.
    ''' </summary>
    Public Property MonetaryAmount() As String
        Get
            Return (msMonetaryAmount)
        End Get
        Set(ByVal Value As String)
            msMonetaryAmount = Value
        End Set
    End Property

    Public Property Percent() As String
        Get
            Return (msPercent)
        End Get
        Set(ByVal Value As String)
            msPercent = Value
        End Set
    End Property

    ''' <summary>
    ''' No property reads or changes another field, so the order of assignments does not matter and
    ''' paired values such as QuantityQualifier and Quantity are never checked against each other.
    ''' </summary>
    Public Property QuantityQualifier() As String
        Get
            Return (msQuantityQualifier)
        End Get
        Set(ByVal Value As String)
            msQuantityQualifier = Value
        End Set
    End Property

    Public Property Quantity() As String
        Get
            Return (msQuantity)
        End Get
        Set(ByVal Value As String)
            msQuantity = Value
        End Set
    End Property

    Public Property RequiredAuthorCert() As String
        Get
            Return (msRequiredAuthorCert)
        End Get
        Set(ByVal Value As String)
            msRequiredAuthorCert = Value
        End Set
    End Property

    Public Property InPlanNetwork() As String
        Get
            Return (msInPlanNetwork)
        End Get
        Set(ByVal Value As String)
            msInPlanNetwork = Value
        End Set
    End Property

    ''' <summary>
    ''' ServiceIdQualifier and ServiceId are likewise stored independently; setting one leaves the
    ''' other exactly as it was.
    ''' </summary>
    Public Property ServiceIdQualifier() As String
        Get
            Return (msServiceIdQualifier)
        End Get
        Set(ByVal Value As String)
            msServiceIdQualifier = Value
        End Set
    End Property

    Public Property ServiceId() As String
        Get
            Return (msServiceId)
        End Get
        Set(ByVal Value As String)
            msServiceId = Value
        End Set
    End Property

    Public Property ProcedureModifier() As String
        Get
            Return (msProcedureModifier)
        End Get
        Set(ByVal Value As String)
            msProcedureModifier = Value
        End Set
    End Property

    ''' <summary>
    ''' As with every other property here, the setter overwrites the previous value outright, so
    ''' assigning twice keeps only the last value.
    ''' </summary>
    Public Property CompositeMedicalProcedure() As String
        Get
            Return (msCompositeMedicalProcedure)
        End Get
        Set(ByVal Value As String)
            msCompositeMedicalProcedure = Value
        End Set
    End Property

End Class
