' Holds the values of one claim-level CN1 segment and exposes them through the _NGEPMICN1Segment
' interface as the six elements CN101 to CN106, which the shared SuppressPrintFields routine joins
' into delimited text. Callers fill the typed public properties, usually on an instance returned
' by NGEPMCCN1Segments.AddClaim. The interface members read and write the same fields through
' those properties, so both views stay in step. CN101 is the only element that is converted,
' between the CN1ClaimContractTypeCode enum and a two-digit string. SegmentParent must be assigned
' before Required is set to True, because that setter reports the segment to the parent's count.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCCN1Claim
    Implements _NGEPMICN1Segment

    ''' <summary>
    ''' Starts at 0, which is not a member of CN1ClaimContractTypeCode, so until it is assigned
    ''' CN101 reads as "09".
    ''' </summary>
    Private meContractTypeCode As NGEPMCCN1Segments.CN1ClaimContractTypeCode
    Private msMonetaryAmount As String
    Private msPercent As String
    Private msRefID As String
    Private msTermDiscPerc As String
    Private msVersionID As String
    Private mbRequired As Boolean

    ''' <summary>
    ''' Owner that is told about this segment when Required becomes True; it stays Nothing until
    ''' SegmentParent is set, and AddClaim does not set it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property ContractTypeCode() As NGEPMCCN1Segments.CN1ClaimContractTypeCode
        Get
            Return meContractTypeCode
        End Get
        Set(ByVal Value As NGEPMCCN1Segments.CN1ClaimContractTypeCode)
            meContractTypeCode = Value
        End Set
    End Property
    Public Property MonetaryAmount() As String
        Get
            Return msMonetaryAmount
        End Get
        Set(ByVal Value As String)
            msMonetaryAmount = Value
        End Set
    End Property
    Public Property Percent() As String
        Get
            Return msPercent
        End Get
        Set(ByVal Value As String)
            msPercent = Value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefID
        End Get
        Set(ByVal Value As String)
            msRefID = Value
        End Set
    End Property
    Public Property TermDiscountPerc() As String
        Get
            Return msTermDiscPerc
        End Get
        Set(ByVal Value As String)
            msTermDiscPerc = Value
        End Set
    End Property
    Public Property VersionID() As String
        Get
            Return msVersionID
        End Get
        Set(ByVal Value As String)
            msVersionID = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting True calls IncrementSegmentCount on the parent every time, so assigning True twice
    ''' counts the segment twice, while setting False leaves the count as it is.
    ''' </summary>
    Public Property [Required]() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN101() As String Implements _NGEPMICN1Segment.CN101
        Get
            ' Each listed enum value maps to its own number written with two digits, e.g.
            ' mmCN1ClaimContractTypeCodePerDiem (2) gives "02"; anything else, including the
            ' unassigned 0, gives "09".
            Select Case ContractTypeCode
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodeCapitaed
                    Return "05"
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodeFat
                    Return "04"
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodeOter
                    Return "09"
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodePercnt
                    Return "06"
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodePerDiem
                    Return "02"
                Case NGEPMCCN1Segments.CN1ClaimContractTypeCode.mmCN1ClaimContractTypeCodeVariablePerDem
                    Return "03"
                Case Else
                    Return "09"
            End Select
        End Get
        Set(ByVal Value As String)
            ' Parses the text as an integer and casts it without checking that it is an enum
            ' member: "05" becomes Capitaed and reads back as "05", while "01" or "07" is stored
            ' as 1 or 7 and then reads back as "09". Text that CInt cannot convert raises an
            ' exception.
            ContractTypeCode = CType(CInt(Value), NGEPMCCN1Segments.CN1ClaimContractTypeCode)
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN102() As String Implements _NGEPMICN1Segment.CN102
        Get
            Return MonetaryAmount
        End Get
        Set(ByVal Value As String)
            MonetaryAmount = Value
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN103() As String Implements _NGEPMICN1Segment.CN103
        Get
            Return Percent
        End Get
        Set(ByVal Value As String)
            Percent = Value
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN104() As String Implements _NGEPMICN1Segment.CN104
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN105() As String Implements _NGEPMICN1Segment.CN105
        Get
            Return TermDiscountPerc
        End Get
        Set(ByVal Value As String)
            TermDiscountPerc = Value
        End Set
    End Property

    Private Property _NGEPMICN1Segment_CN106() As String Implements _NGEPMICN1Segment.CN106
        Get
            Return VersionID
        End Get
        Set(ByVal Value As String)
            VersionID = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICN1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMICN1Segment.PrintString
        Get
            ' Passes this object through the interface so the trailing-blank trimming is shared
            ' with NGEPMCCN1Service.
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private Property _NGEPMICN1Segment_Required() As Boolean Implements _NGEPMICN1Segment.Required
        Get
            Return [Required]
        End Get
        Set(ByVal Value As Boolean)
            [Required] = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMICN1Segment_SegName() As String Implements _NGEPMICN1Segment.SegName
        Get
            Return "CN1"
        End Get
    End Property

End Class
