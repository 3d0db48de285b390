' Holds one printing preference as a property bag: which printer and document it applies to, page
' setup values, a preference type and a System.Printing PrintTicket. Every value except the ticket
' is kept as an unparsed string that defaults to empty, and no property validates or converts what
' it is given.
Imports System
Imports System.Printing
Public Class PrinterPreference
    Private _PrinterName As String = String.Empty
    Private _DocTypeID As String = String.Empty, _SpecificDocumentID As String = String.Empty
    Private _PaperSize As String = String.Empty
    Private _PaperSource As String = String.Empty
    Private _Orientation As String = String.Empty
    Private _NumberOfCopies As String = String.Empty
    Private _PreferenceType As String = String.Empty
    ''' <summary>
    ''' Starts as Nothing, unlike the string fields, until NGPrintTicket is set.
    ''' </summary>
    Private _PrintTicket As System.Printing.PrintTicket
    Public Sub New()

    End Sub

    Public Property PrinterName() As String
        Get
            Return _PrinterName
        End Get
        Set(ByVal value As String)
            _PrinterName = value
        End Set
    End Property
    Public Property DocTypeID() As String
        Get
            Return _DocTypeID
        End Get
        Set(ByVal value As String)
            _DocTypeID = value
        End Set
    End Property
    Public Property SpecificDocumentID() As String
        Get
            Return _SpecificDocumentID
        End Get
        Set(ByVal value As String)
            _SpecificDocumentID = value
        End Set
    End Property
    Public Property PaperSize() As String
        Get
            Return _PaperSize
        End Get
        Set(ByVal value As String)
            _PaperSize = value
        End Set
    End Property
    Public Property PaperSource() As String
        Get
            Return _PaperSource
        End Get
        Set(ByVal value As String)
            _PaperSource = value
        End Set
    End Property
    Public Property Orientation() As String
        Get
            Return _Orientation
        End Get
        Set(ByVal value As String)
            _Orientation = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so a caller must parse it before using it as a count.
    ''' </summary>
    Public Property NumberOfCopies() As String
        Get
            Return _NumberOfCopies
        End Get
        Set(ByVal value As String)
            _NumberOfCopies = value
        End Set
    End Property
    Public Property PreferenceType() As String
        Get
            Return _PreferenceType
        End Get
        Set(ByVal value As String)
            _PreferenceType = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes _PrintTicket under the name NGPrintTicket; the setter stores the reference it is
    ''' given, so later changes to that ticket object show through here.
    ''' </summary>
    Public Property NGPrintTicket() As System.Printing.PrintTicket
        Get
            Return _PrintTicket
        End Get
        Set(ByVal value As System.Printing.PrintTicket)
            _PrintTicket = value
        End Set
    End Property
End Class
