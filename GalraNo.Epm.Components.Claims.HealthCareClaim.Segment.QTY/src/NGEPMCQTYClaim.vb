' Holds one claim-level QTY segment. It is built the same way as the anesthesia variant, but over
' QTYQuantityQualifier2 and with a fixed unit. The qualifier maps to a two-letter QTY01 code,
' Quantity passes through as QTY02, and UnitForMeasure supplies "DA" as QTY0301. Setting Required
' to True reports the segment to the assigned parent, which must be set first.
#Region " Option Statments "
Option Explicit On
#End Region

#Region " Imports Statements "
Imports GalraNo.Epm.Components.Claims.SegmentParent
#End Region

Public Class NGEPMCQTYClaim
    Implements _NGEPMIQTYSegment

#Region "Local Variables to Hold Property Values"
    ''' <summary>
    ''' Defaults to the zero value Covered, so an untouched segment reads "CA" as QTY01.
    ''' </summary>
    Private meQuantityQualifier As NGEPMCQTYSegments.QTYQuantityQualifier2
    Private msQuantity As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region " ACA Object Creation & Destruction Events "
    Public Sub New()

    End Sub

#End Region

#Region "Segment Specific Properties and Methods"

    Public Property QuantityQualifier() As NGEPMCQTYSegments.QTYQuantityQualifier2
        Get
            QuantityQualifier = meQuantityQualifier
        End Get
        Set(ByVal Value As NGEPMCQTYSegments.QTYQuantityQualifier2)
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

    ''' <summary>
    ''' Constant, so every claim QTY segment reports the same unit whatever its qualifier or
    ''' quantity.
    ''' </summary>
    Public ReadOnly Property UnitForMeasure() As String
        Get
            Return "DA"
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMIQTYSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)

            'Set the mbRequired variable to value passed in
            mbRequired = Value


            ' Each True assignment increments the parent's count once, and a False assignment
            ' leaves the count unchanged. Setting True, then False, then True therefore counts
            ' two.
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
            ' Qualifier2None has no case here, so for it the getter returns Nothing.
            Select Case QuantityQualifier
                Case NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2Covered
                    QTY01 = "CA"

                Case NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2CoInsured
                    QTY01 = "CD"

                Case NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2LifeTime
                    QTY01 = "LA"

                Case NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2NonCovered
                    QTY01 = "NA"

            End Select
        End Get
        Set(ByVal Value As String)
            ' Only the four exact upper-case codes are recognised. Anything else, including
            ' Nothing, becomes Qualifier2None, so "XX" written in reads back as Nothing.
            Select Case Value
                Case "CA"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2Covered

                Case "CD"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2CoInsured

                Case "LA"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2LifeTime

                Case "NA"
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2NonCovered

                Case Else
                    QuantityQualifier = NGEPMCQTYSegments.QTYQuantityQualifier2.mmQTYQuantityQualifier2None

            End Select
        End Set
    End Property

    Private Property QTY02() As String Implements _NGEPMIQTYSegment.QTY02
        Get
            QTY02 = Quantity

        End Get
        Set(ByVal Value As String)
            Quantity = Value
        End Set
    End Property

    Private ReadOnly Property QTY0301() As String Implements _NGEPMIQTYSegment.QTY0301
        Get
            ' Reads the constant unit so the interface value and the public property stay in step.
            QTY0301 = UnitForMeasure
        End Get
    End Property

    Private ReadOnly Property SegName() As String Implements _NGEPMIQTYSegment.SegName
        Get
            SegName = "QTY"
        End Get
    End Property

#End Region

End Class
