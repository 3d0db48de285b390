' Holds the unit price, quantity and unit of measure for one CTP segment and exposes them through
' the _NGEPMICTPSegment interface. CTP03, CTP04 and CTP0501 map to those three values, and every
' other element reads as empty and discards writes. Output comes from PrintString, which passes
' the object itself to SuppressPrintFields; that method joins CTP01 through CTP0501 and hands the
' result to StripTrailingDelimiter. SegmentParent must be assigned before Required is set to True,
' because that setter calls the parent to bump its segment count.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCCTPDrugPrice
    Implements _NGEPMICTPSegment

    Private msQuantity As String
    Private msUnitPrice As String
    Private msUnitOfMeasure As String

    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent that keeps the segment count; neither the constructor nor
    ''' NGEPMCCTPSegments.AddDrugPrice sets it, so the caller assigns it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean Implements _NGEPMICTPSegment.Required
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each assignment of True calls IncrementSegmentCount once, so setting True twice
            ' counts twice, and assigning False does not decrement. This needs SegmentParent to be
            ' set already.
            If mbRequired Then
                Call mobjSegParent.IncrementSegmentCount()
            End If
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
    Public Property UnitPrice() As String
        Get
            UnitPrice = msUnitPrice
        End Get
        Set(ByVal Value As String)
            msUnitPrice = Value
        End Set
    End Property
    Public Property UnitOfMeasure() As String
        Get
            UnitOfMeasure = msUnitOfMeasure
        End Get
        Set(ByVal Value As String)
            msUnitOfMeasure = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICTPSegment_PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICTPSegment.PrintString
        Get
            ' The subfield delimiter is passed along, but SuppressPrintFields does not use it.
            _NGEPMICTPSegment_PrintString = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    Private ReadOnly Property _NGEPMICTPSegment_SegName() As String Implements _NGEPMICTPSegment.SegName
        Get
            _NGEPMICTPSegment_SegName = "CTP"
        End Get
    End Property

    ''' <summary>
    ''' CTP01, CTP02 and CTP06 through CTP11 are fixed placeholders: reads give an empty string and
    ''' writes are dropped, so only CTP03 to CTP0501 carry data.
    ''' </summary>
    Private Property _NGEPMICTPSegment_CTP01() As String Implements _NGEPMICTPSegment.CTP01
        Get
            _NGEPMICTPSegment_CTP01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP02() As String Implements _NGEPMICTPSegment.CTP02
        Get
            _NGEPMICTPSegment_CTP02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' CTP03 and the public UnitPrice share msUnitPrice, so a write through either is visible
    ''' through both; CTP04 and CTP0501 do the same for Quantity and UnitOfMeasure.
    ''' </summary>
    Private Property _NGEPMICTPSegment_CTP03() As String Implements _NGEPMICTPSegment.CTP03
        Get
            _NGEPMICTPSegment_CTP03 = UnitPrice
        End Get
        Set(ByVal Value As String)
            UnitPrice = Value
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP04() As String Implements _NGEPMICTPSegment.CTP04
        Get
            _NGEPMICTPSegment_CTP04 = Quantity
        End Get
        Set(ByVal Value As String)
            Quantity = Value
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP0501() As String Implements _NGEPMICTPSegment.CTP0501
        Get
            _NGEPMICTPSegment_CTP0501 = UnitOfMeasure
        End Get
        Set(ByVal Value As String)
            UnitOfMeasure = Value
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP06() As String Implements _NGEPMICTPSegment.CTP06
        Get
            _NGEPMICTPSegment_CTP06 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP07() As String Implements _NGEPMICTPSegment.CTP07
        Get
            _NGEPMICTPSegment_CTP07 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP08() As String Implements _NGEPMICTPSegment.CTP08
        Get
            _NGEPMICTPSegment_CTP08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP09() As String Implements _NGEPMICTPSegment.CTP09
        Get
            _NGEPMICTPSegment_CTP09 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP10() As String Implements _NGEPMICTPSegment.CTP10
        Get
            _NGEPMICTPSegment_CTP10 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMICTPSegment_CTP11() As String Implements _NGEPMICTPSegment.CTP11
        Get
            _NGEPMICTPSegment_CTP11 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Only CTP01 through CTP0501 are joined, so CTP06 to CTP11 never reach the output, even for a
    ''' segment that fills them. With delimiter "*", UnitPrice "12.50", Quantity "3" and an empty
    ''' unit of measure, the join gives "**12.50*3*" and stripping leaves "**12.50*3". The two
    ''' leading delimiters stay because only trailing ones are removed.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objICTPSegment As _NGEPMICTPSegment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        'Purpose:   Some of the fields are non-printable and need to be suppressed.
        With objICTPSegment
            SuppressPrintFields = StripTrailingDelimiter( _
                                   .CTP01 & sFieldDelimiter & _
                                   .CTP02 & sFieldDelimiter & _
                                   .CTP03 & sFieldDelimiter & _
                                   .CTP04 & sFieldDelimiter & _
                                   .CTP0501, sFieldDelimiter)
        End With
    End Function
End Class
