' Holds a PRV segment whose PRV01 is fixed at RF, leaving the reference qualifier and the
' reference ID as the only data. Writes to PRV01 and PRV05 are ignored. The qualifier is stored
' and reported as Taxonomy or MutuallyDefined, which prints as PXC or ZZ in PRV02. Printing goes
' through modPRVSegment.SuppressPrintFields, and setting Required to True increments the parent's
' segment count, so SegmentParent must be set first.
Option Explicit On
Option Strict On
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCPRVReferringProv
    Implements _NGEPMIPRVSegment
    Private msRefID As String
    Private mbRequired As Boolean

    ''' <summary>
    ''' Has to be assigned before Required is set to True.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Private meReferenceIdQual As NGEPMCPRVSegments.PRVProviderRefIdQual

    Public Property SegmentParent() As NGEPMISegmentParent
        Get

            Return mobjSegParent
        End Get

        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required() As Boolean
        Get

            Return mbRequired
        End Get

        Set(ByVal value As Boolean)
            mbRequired = value

            ' Raises NullReferenceException if no parent was assigned; each True assignment
            ' increments once more.
            If mbRequired Then

                'We need to increment the segment count within the parent segment.
                'The parent will have a collection of the various segments and the containing hierarchies
                'we need to adjust each hierarchy that could contain this segments ST count
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Constant code for this variant, with no backing field.
    ''' </summary>
    Public ReadOnly Property ProviderCd() As String
        Get
            Return "RF"
        End Get
    End Property

    Public Property ReferenceIDQual() As NGEPMCPRVSegments.PRVProviderRefIdQual
        Get
            Dim eRetVal As NGEPMCPRVSegments.PRVProviderRefIdQual
            ' Every value other than Taxonomy reads back as MutuallyDefined.
            Select Case meReferenceIdQual
                Case NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                    eRetVal = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                Case Else
                    eRetVal = NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyMutuallyDefined
            End Select
            Return eRetVal
        End Get
        Set(ByVal Value As NGEPMCPRVSegments.PRVProviderRefIdQual)
            ' For example, storing any non-Taxonomy member yields MutuallyDefined and therefore ZZ
            ' in PRV02.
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
            Return msRefID
        End Get

        Set(ByVal value As String)
            msRefID = value
        End Set
    End Property

    Private ReadOnly Property NGEPMIPRVSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPRVSegment.Item
        Get
            Return modPRVSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private Property NGEPMIPRVSegment_PRV01() As String Implements _NGEPMIPRVSegment.PRV01
        Get
            ' Always RF; the empty setter drops anything written.
            Return ProviderCd
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private ReadOnly Property NGEPMIPRVSegment_PRV02() As String Implements _NGEPMIPRVSegment.PRV02
        Get
            Dim sRetVal As String

            ' PXC for Taxonomy; otherwise ZZ.
            Select Case meReferenceIdQual
                Case NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
                    sRetVal = "PXC"
                Case Else
                    sRetVal = "ZZ"
            End Select

            Return sRetVal
        End Get
    End Property

    Private Property NGEPMIPRVSegment_PRV03() As String Implements _NGEPMIPRVSegment.PRV03
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIPRVSegment_PRV05() As String Implements _NGEPMIPRVSegment.PRV05
        Get
            ' Always empty, and writes are discarded.
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property NGEPMIPRVSegment_Required() As Boolean Implements _NGEPMIPRVSegment.Required
        Get
            Return Me.Required
        End Get

        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIPRVSegment_SegName() As String Implements _NGEPMIPRVSegment.SegName
        Get
            Return "PRV"
        End Get
    End Property
End Class
