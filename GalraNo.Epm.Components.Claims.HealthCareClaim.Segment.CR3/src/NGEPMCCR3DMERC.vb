' Holds the data for one CR3 certification segment and exposes it through the _NGEPMICR3Segment
' interface. The certification type is kept as an enum and converted to and from one-letter codes
' in CR301. CR302 is fixed at "MO", CR303 carries the month count, and CR304 and CR305 always read
' empty. PrintString passes the object to SuppressPrintFields, which reads those five fields back
' through the interface. SegmentParent should be assigned before Required is set to True, because
' that setter reports to the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCCR3DMERC
    Implements _NGEPMICR3Segment

#Region "CR3 DMERC Properties"


#Region " CRC Members "
    Private meResponseCd As NGEPMCCR3Segments.CR3ResponseCodeConstants
    ''' <summary>
    ''' Returned as CR302 whatever value is written to that field.
    ''' </summary>
    Private msMonthsCd As String = "MO"
    Private msNumberOfMonths As String
    Private meCertificateTypeCode As NGEPMCCR3Segments.CR3CertificationTypeCodeConstants
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent

        End Get
        Set(ByVal Value As NGEPMISegmentParent)

            mobjSegParent = Value

        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired

        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Every assignment of True calls IncrementSegmentCount, a repeated True included, and
            ' assigning False never decrements; with SegmentParent still Nothing this line raises
            ' NullReferenceException.
            If (mbRequired) Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property

    Public Property CertificateTypeCode() As NGEPMCCR3Segments.CR3CertificationTypeCodeConstants
        Get
            CertificateTypeCode = meCertificateTypeCode

        End Get
        Set(value As NGEPMCCR3Segments.CR3CertificationTypeCodeConstants)
            meCertificateTypeCode = value
        End Set
    End Property
    Public Property NumberOfMonths() As String
        Get
            NumberOfMonths = msNumberOfMonths

        End Get
        Set(value As String)
            msNumberOfMonths = value

        End Set
    End Property

    Private Property ICR3Segment_CR301() As String Implements _NGEPMICR3Segment.CR301
        Get
            ' An unset field holds 0, the Initial member, so a new object reports "I"; a value
            ' outside the three members gives an empty string.
            Select Case CertificateTypeCode
                Case NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeInitial
                    Return "I"
                Case NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeRenewal
                    Return "R"
                Case NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeRevised
                    Return "S"
                Case Else
                    Return (String.Empty)
            End Select
        End Get
        Set(value As String)
            ' Codes other than I, R and S are ignored, and the previous certification type stays
            ' in place.
            Select Case value
                Case "I"
                    CertificateTypeCode = NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeInitial
                Case "R"
                    CertificateTypeCode = NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeRenewal
                Case "S"
                    CertificateTypeCode = NGEPMCCR3Segments.CR3CertificationTypeCodeConstants.mmCR3CertificationTypeCodeRevised
            End Select
        End Set
    End Property
    Private Property ICR3Segment_CR302() As String Implements _NGEPMICR3Segment.CR302
        Get
            Return Me.msMonthsCd
        End Get
        Set(value As String)
            ' OK
        End Set
    End Property
    Private Property ICR3Segment_CR303() As String Implements _NGEPMICR3Segment.CR303
        Get
            Return Me.msNumberOfMonths
        End Get
        Set(value As String)
            ' Goes through the public property so that both paths share msNumberOfMonths.
            Me.NumberOfMonths = value
        End Set
    End Property
    Private Property ICR3Segment_CR304() As String Implements _NGEPMICR3Segment.CR304
        Get
            Return String.Empty
        End Get
        Set(value As String)
            ' OK
        End Set
    End Property
    Private Property ICR3Segment_CR305() As String Implements _NGEPMICR3Segment.CR305
        Get
            Return String.Empty
        End Get
        Set(value As String)
            ' OK
        End Set
    End Property
    Private ReadOnly Property ICR3Segment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMICR3Segment.PrintString
        Get
            ' Example: Renewal, NumberOfMonths "12" and delimiter "*" join to "R*MO*12**", and the
            ' trailing delimiters are stripped to give "R*MO*12".
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private Property ICR3Segment_Required As Boolean Implements _NGEPMICR3Segment.Required
        Get
            ' Goes through the public Required so that setting it by the interface also updates
            ' the parent's segment count.
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property ICR3Segment_SegName As String Implements _NGEPMICR3Segment.SegName
        Get
            Return "CR3"
        End Get
    End Property


#End Region


#End Region

End Class
