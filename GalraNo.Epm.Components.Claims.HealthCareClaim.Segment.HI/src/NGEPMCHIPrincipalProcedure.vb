''' <summary>
''' Holds the principal procedure entry of an HI segment and exposes it through the _NGEPMIHISegment
''' interface, whose HI0101 to HI1205 element properties are what the shared printer in modHISegment
''' reads. Only the first composite carries data. HI0101 converts the QualCode1 enum to and from a
''' text qualifier, and HI0102 to HI0104 pass straight through to IndustryCode1, DateTimeFormat and
''' DateTimePeriod. Every other element reads as String.Empty and discards writes. PrintString hands
''' this object to SuppressPrintFields, so the printed text depends only on those four values, and
''' SegmentParent must be assigned before Required is set to True because that setter calls the
''' parent.
''' </summary>
Public Class NGEPMCHIPrincipalProcedure
    Implements _NGEPMIHISegment

#Region " Class Member Declarations "
    ''' <summary>
    ''' Parent that receives IncrementSegmentCount when Required is set to True; it holds Nothing
    ''' until the SegmentParent property assigns it.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Backing value for Required; the field only records the flag, while the counting side effect
    ''' is in the Required setter.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Stored as an enum rather than text; HI0101 turns it into BP, BR or BBR on read and parses
    ''' those codes back on write.
    ''' </summary>
    Private meQualCode1 As NGEPMCHISegments.HIPrincipalProcQualCode
    ''' <summary>
    ''' Printed as HI0102; when it is Nothing or empty, SuppressPrintFields returns Nothing for the
    ''' whole segment, whatever the other fields hold.
    ''' </summary>
    Private msIndustryCode1 As String
    ''' <summary>
    ''' Printed as HI0104, after the format; set without a format it still leaves an empty third
    ''' position, e.g. BP:code::value.
    ''' </summary>
    Private msDateTimePeriod As String
    ''' <summary>
    ''' Printed as HI0103; when DateTimePeriod is empty this is the last sub-element written for the
    ''' composite.
    ''' </summary>
    Private msDateTimeFormat As String
#End Region

#Region " Class Interface Implementation "
    ''' <summary>
    ''' Public enum view of the qualifier; any enum value other than the three handled in HI0101
    ''' reads back there as Nothing.
    ''' </summary>
    Public Property QualCode1() As NGEPMCHISegments.HIPrincipalProcQualCode
        Get
            Return meQualCode1
        End Get

        Set(value As NGEPMCHISegments.HIPrincipalProcQualCode)
            meQualCode1 = value
        End Set
    End Property


    ''' <summary>
    ''' Plain pass-through with no trimming or checks, so the text reaches the printed segment
    ''' exactly as assigned.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            Return msIndustryCode1
        End Get

        Set(value As String)
            msIndustryCode1 = value
        End Set
    End Property


    ''' <summary>
    ''' Shared with HI0103 through the interface, so setting either path changes the same stored
    ''' text.
    ''' </summary>
    Public Property DateTimeFormat() As String
        Get
            Return msDateTimeFormat
        End Get
        Set(value As String)
            msDateTimeFormat = value
        End Set
    End Property


    ''' <summary>
    ''' Shared with HI0104 through the interface; the printer only writes it together with a
    ''' preceding HI0103 position.
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            Return msDateTimePeriod
        End Get

        Set(value As String)
            msDateTimePeriod = value
        End Set
    End Property
#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' Must be set before Required is assigned True, otherwise the Required setter calls
    ''' IncrementSegmentCount on Nothing and throws NullReferenceException.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property


    ''' <summary>
    ''' Reachable both publicly and through the interface's Required, and both paths reach the same
    ''' backing field and the same parent call.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(value As Boolean)
            mbRequired = value
            ' Each assignment of True, including a repeat of True, calls IncrementSegmentCount
            ' once; assigning False makes no call to the parent, so the count is not lowered here.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
#End Region

#Region " Class Method Implementation "
    ''' <summary>
    ''' The qualifier text of the first composite is derived from QualCode1 rather than stored, so
    ''' reads and writes round-trip, e.g. setting "BR" stores the International enum value and a
    ''' later read returns "BR".
    ''' </summary>
    Private Property [_NGEPMIHISegment_HI0101]() As String Implements _NGEPMIHISegment.HI0101
        Get
            Dim sReturn As String

            ' Maps the HealthCare value to BP, International to BR and HeathCareICD10 to BBR; the
            ' setter below uses the same three pairs in reverse.
            Select Case QualCode1
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
                    sReturn = "BP"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
                    sReturn = "BR"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
                    sReturn = "BBR"
                ' An unmatched enum value yields Nothing, which SuppressPrintFields concatenates
                ' as empty text, so the printed composite then begins with the sub-field
                ' delimiter, e.g. :code.
                Case Else
                    sReturn = Nothing
            End Select

            Return sReturn
        End Get

        Set(value As String)
            ' Only these three codes are accepted; any other text, including Nothing or empty,
            ' reaches the exception and leaves QualCode1 unchanged.
            Select Case value
                Case "BP"
                    QualCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
                Case "BR"
                    QualCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
                Case "BBR"
                    QualCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property


    ''' <summary>
    ''' HI0102 to HI0104 forward to the public properties, so the interface and the public members
    ''' share one stored value each.
    ''' </summary>
    Private Property [_NGEPMIHISegment_HI0102]() As String Implements _NGEPMIHISegment.HI0102
        Get
            Return (IndustryCode1)
        End Get

        Set(value As String)
            IndustryCode1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Position 3 carries the format and position 4 the period, which fixes their order inside the
    ''' printed composite.
    ''' </summary>
    Private Property [_NGEPMIHISegment_HI0103]() As String Implements _NGEPMIHISegment.HI0103
        Get
            Return (DateTimeFormat)
        End Get

        Set(value As String)
            DateTimeFormat = value
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0104]() As String Implements _NGEPMIHISegment.HI0104
        Get
            Return (DateTimePeriod)
        End Get

        Set(value As String)
            DateTimePeriod = Value
        End Set
    End Property


    ''' <summary>
    ''' HI0105 always reads empty and ignores writes, so the first composite never prints a fifth
    ''' sub-element: at most qualifier, code, format and period appear.
    ''' </summary>
    Private Property [_NGEPMIHISegment_HI0105]() As String Implements _NGEPMIHISegment.HI0105
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    ''' <summary>
    ''' This element and every one from HI0201 through HI1205 reads as String.Empty and drops
    ''' assignments; because SuppressPrintFields skips a composite whose second element is empty,
    ''' only the first composite is printed for this class.
    ''' </summary>
    Private Property [_NGEPMIHISegment_HI0201]() As String Implements _NGEPMIHISegment.HI0201
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0202]() As String Implements _NGEPMIHISegment.HI0202
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0203]() As String Implements _NGEPMIHISegment.HI0203
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0204]() As String Implements _NGEPMIHISegment.HI0204
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0205]() As String Implements _NGEPMIHISegment.HI0205
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0301]() As String Implements _NGEPMIHISegment.HI0301
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0302]() As String Implements _NGEPMIHISegment.HI0302
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0303]() As String Implements _NGEPMIHISegment.HI0303
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0304]() As String Implements _NGEPMIHISegment.HI0304
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0305]() As String Implements _NGEPMIHISegment.HI0305
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0401]() As String Implements _NGEPMIHISegment.HI0401
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0402]() As String Implements _NGEPMIHISegment.HI0402
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0403]() As String Implements _NGEPMIHISegment.HI0403
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0404]() As String Implements _NGEPMIHISegment.HI0404
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0405]() As String Implements _NGEPMIHISegment.HI0405
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0501]() As String Implements _NGEPMIHISegment.HI0501
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0502]() As String Implements _NGEPMIHISegment.HI0502
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0503]() As String Implements _NGEPMIHISegment.HI0503
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0504]() As String Implements _NGEPMIHISegment.HI0504
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0505]() As String Implements _NGEPMIHISegment.HI0505
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0601]() As String Implements _NGEPMIHISegment.HI0601
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0602]() As String Implements _NGEPMIHISegment.HI0602
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0603]() As String Implements _NGEPMIHISegment.HI0603
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0604]() As String Implements _NGEPMIHISegment.HI0604
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0605]() As String Implements _NGEPMIHISegment.HI0605
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0701]() As String Implements _NGEPMIHISegment.HI0701
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0702]() As String Implements _NGEPMIHISegment.HI0702
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0703]() As String Implements _NGEPMIHISegment.HI0703
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0704]() As String Implements _NGEPMIHISegment.HI0704
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0705]() As String Implements _NGEPMIHISegment.HI0705
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0801]() As String Implements _NGEPMIHISegment.HI0801
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0802]() As String Implements _NGEPMIHISegment.HI0802
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0803]() As String Implements _NGEPMIHISegment.HI0803
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0804]() As String Implements _NGEPMIHISegment.HI0804
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0805]() As String Implements _NGEPMIHISegment.HI0805
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0901]() As String Implements _NGEPMIHISegment.HI0901
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0902]() As String Implements _NGEPMIHISegment.HI0902
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0903]() As String Implements _NGEPMIHISegment.HI0903
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0904]() As String Implements _NGEPMIHISegment.HI0904
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI0905]() As String Implements _NGEPMIHISegment.HI0905
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1001]() As String Implements _NGEPMIHISegment.HI1001
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1002]() As String Implements _NGEPMIHISegment.HI1002
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1003]() As String Implements _NGEPMIHISegment.HI1003
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1004]() As String Implements _NGEPMIHISegment.HI1004
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1005]() As String Implements _NGEPMIHISegment.HI1005
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1101]() As String Implements _NGEPMIHISegment.HI1101
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1102]() As String Implements _NGEPMIHISegment.HI1102
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1103]() As String Implements _NGEPMIHISegment.HI1103
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1104]() As String Implements _NGEPMIHISegment.HI1104
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1105]() As String Implements _NGEPMIHISegment.HI1105
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1201]() As String Implements _NGEPMIHISegment.HI1201
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1202]() As String Implements _NGEPMIHISegment.HI1202
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1203]() As String Implements _NGEPMIHISegment.HI1203
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1204]() As String Implements _NGEPMIHISegment.HI1204
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    Private Property [_NGEPMIHISegment_HI1205]() As String Implements _NGEPMIHISegment.HI1205
        Get
            Return (String.Empty)
        End Get

        Set(value As String)
        End Set
    End Property


    ''' <summary>
    ''' Indexed read-only property implementing PrintString; the caller passes both delimiters on
    ''' every read, and none are stored on the object.
    ''' </summary>
    Private ReadOnly Property [_NGEPMIHISegment_this](sFieldDelimiter As String, _
                                                       sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            ' Passes Me as the interface, so the printer sees only the HI element mappings above
            ' and not the public properties directly.
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property


    ''' <summary>
    ''' Routes through the public Required so that interface callers get the same
    ''' IncrementSegmentCount side effect and precondition on SegmentParent.
    ''' </summary>
    Private Property [_NGEPMIHISegment_Required]() As Boolean Implements _NGEPMIHISegment.Required
        Get
            Return (Required)
        End Get
        Set(value As Boolean)
            Required = Value
        End Set
    End Property


    ''' <summary>
    ''' Fixed segment identifier; SuppressPrintFields does not include it, and its output starts at
    ''' HI0101.
    ''' </summary>
    Private ReadOnly Property [_NGEPMIHISegment_SegName]() As String Implements _NGEPMIHISegment.SegName
        Get
            Return ("HI")
        End Get
    End Property
#End Region

End Class
