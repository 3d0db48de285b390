' Holds one anesthesia QTY segment. The caller sets a qualifier enum and a quantity string through
' the public properties, and the interface members turn them into segment element text: the enum
' becomes a two-letter code for QTY01 and the quantity passes through as QTY02. Marking the
' segment Required reports it to the parent object, so SegmentParent must be assigned before
' Required is set to True. The interface members are private, so they are reached only through a
' _NGEPMIQTYSegment reference, such as the one the collection's Item property returns.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCQTYAnesthesia
    Implements _NGEPMIQTYSegment

#Region "Local Variables to Hold Property Values"
    ''' <summary>
    ''' Starts at the enum's zero value, AgeModUnits, so a new segment reports "BF" as QTY01 before
    ''' any qualifier is set.
    ''' </summary>
    Private meQuantityQualifier As NGEPMCQTYSegments.QTYQuantityQualifier
    Private msQuantity As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent used only to count required segments; it is Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region " ACA Object Creation & Destruction Events "
    Public Sub New()

    End Sub

#End Region

#Region "Segment Specific Properties and Methods"

    Public Property QuantityQualifier() As NGEPMCQTYSegments.QTYQuantityQualifier
        Get
            QuantityQualifier = meQuantityQualifier
        End Get
        Set(ByVal Value As NGEPMCQTYSegments.QTYQuantityQualifier)
            meQuantityQualifier = Value
        End Set
    End Property

    Public Property Quantity() As String
        Get
            Quantity = msQuantity
        End Get
        Set(ByVal Value As String)
            msQuantity = Value
        End Set
    End Property

    Public Property Required() As Boolean Implements _NGEPMIQTYSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)

            'Set the mbRequired variable to value passed in
            mbRequired = Value


            ' Only a True assignment calls IncrementSegmentCount, and each one does. Setting True
            ' twice counts twice, and setting False never takes a count back. The parent must
            ' already be assigned when this runs.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

#End Region

#Region "_NGEPMIQTYSegment Interface Related Code"

    Private Property QTY01() As String Implements _NGEPMIQTYSegment.QTY01
        Get
            ' Maps the qualifier to its two-letter code. mmQTYQuantityQualifierNone matches no
            ' case, so the getter then returns Nothing rather than an empty string.
            Select Case QuantityQualifier
                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierAgeModUnits
                    QTY01 = "BF"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfExtracorporeal
                    QTY01 = "EC"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierEmergencyModUnits
                    QTY01 = "EM"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHypothermia
                    QTY01 = "HM"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHypoTension
                    QTY01 = "HO"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHyperbaricPressure
                    QTY01 = "HP"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusIII
                    QTY01 = "P3"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusIV
                    QTY01 = "P4"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusV
                    QTY01 = "P5"

                Case NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierSwanGanz
                    QTY01 = "SG"

            End Select
        End Get
        Set(ByVal Value As String)
            ' Matching is exact and case-sensitive. "P4" selects PhysStatusIV and reads back as
            ' "P4". "p4", an empty string or any unlisted code sets None, which then reads back as
            ' Nothing.
            Select Case Value
                Case "BF"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierAgeModUnits

                Case "EC"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfExtracorporeal

                Case "EM"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierEmergencyModUnits

                Case "HM"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHypothermia

                Case "HO"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHypoTension

                Case "HP"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierUseOfHyperbaricPressure

                Case "P3"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusIII

                Case "P4"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusIV

                Case "P5"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierPhysStatusV

                Case "SG"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierSwanGanz
                Case Else
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier.mmQTYQuantityQualifierNone

            End Select
        End Set
    End Property

    Private Property QTY02() As String Implements _NGEPMIQTYSegment.QTY02
        Get
            ' QTY02 is a straight pass-through of Quantity in both directions, with no formatting
            ' or checking.
            QTY02 = Quantity

        End Get
        Set(ByVal Value As String)
            Quantity = Value
        End Set
    End Property


    Private ReadOnly Property QTY0301() As String Implements _NGEPMIQTYSegment.QTY0301
        Get
            ' No unit code is given for this segment type.
            QTY0301 = String.Empty
        End Get
    End Property

    Private ReadOnly Property SegName() As String Implements _NGEPMIQTYSegment.SegName
        Get
            ' Fixed segment identifier, the same one the claim variant returns.
            SegName = "QTY"
        End Get
    End Property

#End Region

End Class
