' Models one PRV segment whose PRV01 is the performing-provider constant. It stores the reference
' ID, qualifier and specialty, and exposes them as PRV01–PRV05 through _NGEPMIPRVSegment.
' SuppressPrintFields in modPRVSegment reads those fields back to build the delimited text.
' SegmentParent must be set before Required is set to True, because the Required setter calls into
' the parent.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCPRVRenderingProv
    Implements _NGEPMIPRVSegment


    ''' <summary>
    ''' The interface's Item property renders the segment by handing this object to
    ''' SuppressPrintFields, which reads PRV01 through PRV05 back through the interface.
    ''' </summary>
    Private ReadOnly Property GetSuppressedSegment(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPRVSegment.Item
        Get
            GetSuppressedSegment = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' The setter discards its value, so PRV01 always reflects ProviderCd and cannot be overridden
    ''' through the interface.
    ''' </summary>
    Private Property PRV01() As String Implements _NGEPMIPRVSegment.PRV01
        Get
            PRV01 = ProviderCd
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private ReadOnly Property PRV02() As String Implements _NGEPMIPRVSegment.PRV02
        Get
            ' The taxonomy qualifier maps to "PXC" and every other stored value maps to "ZZ". With
            ' the field's default of 0 (mutually defined), PRV02 is "ZZ" until ReferenceIDQual is
            ' set to taxonomy.
            Select Case meReferenceIdQual
                Case NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                    PRV02 = "PXC"

                Case Else
                    PRV02 = "ZZ"
            End Select

        End Get
    End Property

    Private Property PRV03() As String Implements _NGEPMIPRVSegment.PRV03
        Get
            PRV03 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    Private Property PRV05() As String Implements _NGEPMIPRVSegment.PRV05
        Get
            PRV05 = ProviderSpecialty
        End Get
        Set(ByVal Value As String)
            ProviderSpecialty = Value
        End Set
    End Property


    'Local copies
    Private msRefID As String
    Private mbRequired As Boolean
    Private msProvSpec As String
    Private mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Defaults to 0, which is mmPRVProviderCodeTaxonomyMutuallyDefined, so an untouched segment
    ''' renders PRV02 as "ZZ".
    ''' </summary>
    Private meReferenceIdQual As NGEPMCPRVSegments.PRVProviderRefIdQual


    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean Implements _NGEPMIPRVSegment.Required
        Get
            Required = mbRequired

        End Get
        Set(ByVal Value As Boolean)

            ' Each assignment of True calls IncrementSegmentCount again, so setting True twice
            ' notifies the parent twice, and setting False never undoes it. If SegmentParent is
            ' still Nothing, setting True throws a NullReferenceException.
            mbRequired = Value

            'Notify the parent
            If mbRequired Then mobjSegParent.IncrementSegmentCount()

        End Set
    End Property
    Public ReadOnly Property ProviderCd() As String
        Get
            ' PRV01 is fixed to "PE" from the module constant.
            ProviderCd = modPRVSegment.mmPRVProviderCdPerforming
        End Get
    End Property
    Public Property ReferenceIDQual() As NGEPMCPRVSegments.PRVProviderRefIdQual
        Get

            ' Reads back through the same two-way fold as the setter, so callers only ever see
            ' taxonomy or mutually defined.
            Select Case meReferenceIdQual
                Case NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                    ReferenceIDQual = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy

                Case Else
                    ReferenceIDQual = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyMutuallyDefined
            End Select

        End Get
        Set(ByVal Value As NGEPMCPRVSegments.PRVProviderRefIdQual)
            ' Any value other than taxonomy, including an out-of-range integer cast to the enum,
            ' is stored as mutually defined.
            Select Case Value
                Case NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                    meReferenceIdQual = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy

                Case Else
                    meReferenceIdQual = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyMutuallyDefined
            End Select

        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefID

        End Get
        Set(ByVal Value As String)

            msRefID = Value

        End Set
    End Property
    ''' <summary>
    ''' Feeds PRV05. When it is Nothing or empty, SuppressPrintFields stops the rendered segment
    ''' after PRV03.
    ''' </summary>
    Public Property ProviderSpecialty() As String
        Get
            ProviderSpecialty = msProvSpec
        End Get
        Set(ByVal Value As String)
            msProvSpec = Value
        End Set
    End Property

    ''' <summary>
    ''' The segment identifier is the fixed text "PRV".
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIPRVSegment.SegName
        Get
            SegName = "PRV"
        End Get
    End Property

End Class
