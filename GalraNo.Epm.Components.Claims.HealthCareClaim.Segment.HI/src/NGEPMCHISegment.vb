' Models the HI segment of a health care claim in two forms, both behind the _NGEPMIHISegment
' interface. That interface exposes each composite from HI01 through HI12 as five string
' components, plus Required, SegName and PrintString. NGEPMCHICondition fills all twelve
' composites with the fixed qualifier "BG" and a code set by the caller. NGEPMCHIDiagAdmit carries
' an enum-backed qualifier and one code in HI01 and returns empty strings for nearly everything
' else. Callers can write values through the public typed properties or through the private
' interface members, which forward to the same backing fields. Each class needs its SegmentParent
' assigned before Required is set to True, because that setter calls IncrementSegmentCount on the
' parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Each of the twelve composites pairs the constant qualifier "BG" with its own stored code, so a
''' caller supplies only codes and never qualifiers.
''' </summary>
Public Class NGEPMCHICondition
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Parent that keeps the segment count. It is assigned through SegmentParent and read only by
    ''' the Required setter, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Backing flag for Required. It starts False, so creating an instance never touches the
    ''' parent's segment count.
    ''' </summary>
    Dim mbRequired As Boolean
    '
    '1000A NM1*QC     HI*BG*ABC
    '
    '    Detail Segment   HI                                   Must Use
    '
    '    M   HI01                                        Must Use
    '    M    HI0101     TYPE CODE
    '    M    HI0102           Code Value (Health Care Condition Codes)
    '    O   HI02                                        Situation
    '    M    HI0201     TYPE CODE
    '    M    HI0202           Code Value (Health Care Condition Codes)
    '    O   HI03                                        Situation
    '    M    HI0301     TYPE CODE
    '    M    HI0302           Code Value (Health Care Condition Codes)
    '    O   HI04                                        Situation
    '    M    HI0401     TYPE CODE
    '    M    HI0402           Code Value (Health Care Condition Codes)
    '    O   HI05                                        Situation
    '    M    HI0501     TYPE CODE
    '    M    HI0502           Code Value (Health Care Condition Codes)
    '    O   HI06                                        Situation
    '    M    HI0601     TYPE CODE
    '    M    HI0602           Code Value (Health Care Condition Codes)
    '    O   HI07                                        Situation
    '    M    HI0701     TYPE CODE
    '    M    HI0702           Code Value (Health Care Condition Codes)
    '    O   HI08                                        Situation
    '    M    HI0801     TYPE CODE
    '    M    HI0802           Code Value (Health Care Condition Codes)
    '    O   HI09                                        Situation
    '    M    HI0901     TYPE CODE
    '    M    HI0902           Code Value (Health Care Condition Codes)
    '    O   HI10                                        Situation
    '    M    HI1001     TYPE CODE
    '    M    HI1002           Code Value (Health Care Condition Codes)
    '    O   HI11                                        Situation
    '    M    HI1101     TYPE CODE
    '    M    HI1102           Code Value (Health Care Condition Codes)
    '    O   HI12                                        Situation
    '    M    HI1201     TYPE CODE
    '    M    HI1202           Code Value (Health Care Condition Codes)
    '
    Dim msIndustryCode1 As String
    ''' <summary>
    ''' Qualifier for HI01. It is a constant, so the composite carries "BG" whether or not its code
    ''' has been filled.
    ''' </summary>
    Public ReadOnly Property QualCode1() As String
        Get
            Return "BG"
        End Get
    End Property
    ''' <summary>
    ''' Code for HI01, stored as given with no check on length or content. The interface member
    ''' HI0102 reads and writes this same field, so both routes always see one value.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            Return msIndustryCode1
        End Get
        Set(ByVal Value As String)
            msIndustryCode1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Slots 2 through 12 repeat the HI01 pattern: a private string field, a read-only "BG"
    ''' qualifier and a read-write code property, with only the index changing.
    ''' </summary>
    Dim msIndustryCode2 As String
    ''' <summary>
    ''' QualCode2 through QualCode12 have no setter, so a qualifier cannot be changed from outside;
    ''' only the code differs from slot to slot.
    ''' </summary>
    Public ReadOnly Property QualCode2() As String
        Get
            Return "BG"
        End Get
    End Property
    ''' <summary>
    ''' An unset code stays Nothing, since its backing field has no initializer. For example, on a
    ''' fresh instance IndustryCode2 reads Nothing while HI0201 still reads "BG".
    ''' </summary>
    Public Property IndustryCode2() As String
        Get
            Return msIndustryCode2
        End Get
        Set(ByVal Value As String)
            msIndustryCode2 = Value
        End Set
    End Property
    Dim msIndustryCode3 As String
    Public ReadOnly Property QualCode3() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode3() As String
        Get
            Return msIndustryCode3
        End Get
        Set(ByVal Value As String)
            msIndustryCode3 = Value
        End Set
    End Property
    Dim msIndustryCode4 As String
    Public ReadOnly Property QualCode4() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode4() As String
        Get
            Return msIndustryCode4
        End Get
        Set(ByVal Value As String)
            msIndustryCode4 = Value
        End Set
    End Property
    Dim msIndustryCode5 As String
    Public ReadOnly Property QualCode5() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode5() As String
        Get
            Return msIndustryCode5
        End Get
        Set(ByVal Value As String)
            msIndustryCode5 = Value
        End Set
    End Property
    Dim msIndustryCode6 As String
    Public ReadOnly Property QualCode6() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode6() As String
        Get
            Return msIndustryCode6
        End Get
        Set(ByVal Value As String)
            msIndustryCode6 = Value
        End Set
    End Property
    Dim msIndustryCode7 As String
    Public ReadOnly Property QualCode7() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode7() As String
        Get
            Return msIndustryCode7
        End Get
        Set(ByVal Value As String)
            msIndustryCode7 = Value
        End Set
    End Property
    Dim msIndustryCode8 As String
    Public ReadOnly Property QualCode8() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode8() As String
        Get
            Return msIndustryCode8
        End Get
        Set(ByVal Value As String)
            msIndustryCode8 = Value
        End Set
    End Property
    Dim msIndustryCode9 As String
    Public ReadOnly Property QualCode9() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode9() As String
        Get
            Return msIndustryCode9
        End Get
        Set(ByVal Value As String)
            msIndustryCode9 = Value
        End Set
    End Property
    Dim msIndustryCode10 As String
    Public ReadOnly Property QualCode10() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode10() As String
        Get
            Return msIndustryCode10
        End Get
        Set(ByVal Value As String)
            msIndustryCode10 = Value
        End Set
    End Property
    Dim msIndustryCode11 As String
    Public ReadOnly Property QualCode11() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode11() As String
        Get
            Return msIndustryCode11
        End Get
        Set(ByVal Value As String)
            msIndustryCode11 = Value
        End Set
    End Property
    ''' <summary>
    ''' Last of the twelve slots. There is no HI13 member, so through this class the segment holds
    ''' at most twelve condition codes.
    ''' </summary>
    Dim msIndustryCode12 As String
    Public ReadOnly Property QualCode12() As String
        Get
            Return "BG"
        End Get
    End Property
    Public Property IndustryCode12() As String
        Get
            Return msIndustryCode12
        End Get
        Set(ByVal Value As String)
            msIndustryCode12 = Value
        End Set
    End Property
    ''' <summary>
    ''' Parent reference that the Required setter uses. Assign it before setting Required to True,
    ''' because that setter calls IncrementSegmentCount on it directly and raises
    ''' NullReferenceException if it is still Nothing.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks whether the segment is needed and, when it is, reports that to the parent's segment
    ''' count.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each assignment of True increments the parent's count, even when the flag was
            ' already True, so setting True twice counts twice. Assigning False leaves the count
            ' as it is and does not decrement it.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    ''' <summary>
    ''' Interface view of the HI01 qualifier. The getter reads the constant and the empty setter
    ''' discards any value written, so writing "XX" here and reading it back still yields "BG".
    ''' </summary>
    Private Property q_HI0101 As String Implements _NGEPMIHISegment.HI0101
        Get
            Return QualCode1
        End Get
        Set(value As String)
        End Set
    End Property
    ''' <summary>
    ''' Interface view of the HI01 code. A write here lands in msIndustryCode1 through
    ''' IndustryCode1, so after HI0102 = "A1", IndustryCode1 returns "A1".
    ''' </summary>
    Private Property q_HI0102 As String Implements _NGEPMIHISegment.HI0102
        Get
            Return IndustryCode1
        End Get
        Set(value As String)
            IndustryCode1 = value
        End Set
    End Property
    ''' <summary>
    ''' Components three to five are unused in this class. Each of them, from HI0103 through HI1205,
    ''' returns an empty string and ignores writes.
    ''' </summary>
    Private Property q_HI0103 As String Implements _NGEPMIHISegment.HI0103
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0104 As String Implements _NGEPMIHISegment.HI0104
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0105 As String Implements _NGEPMIHISegment.HI0105
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' HI02 uses the same pairing as HI01: the qualifier is fixed and the code is forwarded to
    ''' IndustryCode2. Every later composite up to HI12 follows this layout with its own index.
    ''' </summary>
    Private Property q_HI0201 As String Implements _NGEPMIHISegment.HI0201
        Get
            Return QualCode2
        End Get
        Set(value As String)
        End Set
    End Property
    Private Property q_HI0202 As String Implements _NGEPMIHISegment.HI0202
        Get
            Return IndustryCode2
        End Get
        Set(value As String)
            IndustryCode2 = value
        End Set
    End Property
    Private Property q_HI0203 As String Implements _NGEPMIHISegment.HI0203
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0204 As String Implements _NGEPMIHISegment.HI0204
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0205 As String Implements _NGEPMIHISegment.HI0205
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0301 As String Implements _NGEPMIHISegment.HI0301
        Get
            Return QualCode3
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Writes to HI0302 go to IndustryCode3 and nowhere else, so filling one slot never disturbs
    ''' the codes held by the others.
    ''' </summary>
    Private Property q_HI0302 As String Implements _NGEPMIHISegment.HI0302
        Get
            Return IndustryCode3
        End Get
        Set(value As String)
            IndustryCode3 = value
        End Set
    End Property
    Private Property q_HI0303 As String Implements _NGEPMIHISegment.HI0303
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0304 As String Implements _NGEPMIHISegment.HI0304
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0305 As String Implements _NGEPMIHISegment.HI0305
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0401 As String Implements _NGEPMIHISegment.HI0401
        Get
            Return QualCode4
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0402 As String Implements _NGEPMIHISegment.HI0402
        Get
            Return IndustryCode4
        End Get
        Set(value As String)
            IndustryCode4 = value
        End Set
    End Property
    Private Property q_HI0403 As String Implements _NGEPMIHISegment.HI0403
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0404 As String Implements _NGEPMIHISegment.HI0404
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0405 As String Implements _NGEPMIHISegment.HI0405
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0501 As String Implements _NGEPMIHISegment.HI0501
        Get
            Return QualCode5
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0502 As String Implements _NGEPMIHISegment.HI0502
        Get
            Return IndustryCode5
        End Get
        Set(value As String)
            IndustryCode5 = value
        End Set
    End Property
    Private Property q_HI0503 As String Implements _NGEPMIHISegment.HI0503
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0504 As String Implements _NGEPMIHISegment.HI0504
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0505 As String Implements _NGEPMIHISegment.HI0505
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0601 As String Implements _NGEPMIHISegment.HI0601
        Get
            Return QualCode6
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0602 As String Implements _NGEPMIHISegment.HI0602
        Get
            Return IndustryCode6
        End Get
        Set(value As String)
            IndustryCode6 = value
        End Set
    End Property
    Private Property q_HI0603 As String Implements _NGEPMIHISegment.HI0603
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0604 As String Implements _NGEPMIHISegment.HI0604
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0605 As String Implements _NGEPMIHISegment.HI0605
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0701 As String Implements _NGEPMIHISegment.HI0701
        Get
            Return QualCode7
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0702 As String Implements _NGEPMIHISegment.HI0702
        Get
            Return IndustryCode7
        End Get
        Set(value As String)
            IndustryCode7 = value
        End Set
    End Property
    Private Property q_HI0703 As String Implements _NGEPMIHISegment.HI0703
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0704 As String Implements _NGEPMIHISegment.HI0704
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0705 As String Implements _NGEPMIHISegment.HI0705
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0801 As String Implements _NGEPMIHISegment.HI0801
        Get
            Return QualCode8
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0802 As String Implements _NGEPMIHISegment.HI0802
        Get
            Return IndustryCode8
        End Get
        Set(value As String)
            IndustryCode8 = value
        End Set
    End Property
    Private Property q_HI0803 As String Implements _NGEPMIHISegment.HI0803
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0804 As String Implements _NGEPMIHISegment.HI0804
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0805 As String Implements _NGEPMIHISegment.HI0805
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0901 As String Implements _NGEPMIHISegment.HI0901
        Get
            Return QualCode9
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0902 As String Implements _NGEPMIHISegment.HI0902
        Get
            Return IndustryCode9
        End Get
        Set(value As String)
            IndustryCode9 = value
        End Set
    End Property
    Private Property q_HI0903 As String Implements _NGEPMIHISegment.HI0903
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0904 As String Implements _NGEPMIHISegment.HI0904
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0905 As String Implements _NGEPMIHISegment.HI0905
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1001 As String Implements _NGEPMIHISegment.HI1001
        Get
            Return QualCode10
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1002 As String Implements _NGEPMIHISegment.HI1002
        Get
            Return IndustryCode10
        End Get
        Set(value As String)
            IndustryCode10 = value
        End Set
    End Property
    Private Property q_HI1003 As String Implements _NGEPMIHISegment.HI1003
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1004 As String Implements _NGEPMIHISegment.HI1004
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1005 As String Implements _NGEPMIHISegment.HI1005
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1101 As String Implements _NGEPMIHISegment.HI1101
        Get
            Return QualCode11
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1102 As String Implements _NGEPMIHISegment.HI1102
        Get
            Return IndustryCode11
        End Get
        Set(value As String)
            IndustryCode11 = value
        End Set
    End Property
    Private Property q_HI1103 As String Implements _NGEPMIHISegment.HI1103
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1104 As String Implements _NGEPMIHISegment.HI1104
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1105 As String Implements _NGEPMIHISegment.HI1105
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1201 As String Implements _NGEPMIHISegment.HI1201
        Get
            Return QualCode12
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' HI1202 is the last code component. In this class only the NN02 members store string data
    ''' through the interface, because the NN01 setters and the NN03 to NN05 setters all discard
    ''' their input.
    ''' </summary>
    Private Property q_HI1202 As String Implements _NGEPMIHISegment.HI1202
        Get
            Return IndustryCode12
        End Get
        Set(value As String)
            IndustryCode12 = value
        End Set
    End Property
    Private Property q_HI1203 As String Implements _NGEPMIHISegment.HI1203
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1204 As String Implements _NGEPMIHISegment.HI1204
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1205 As String Implements _NGEPMIHISegment.HI1205
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Builds the printed segment by passing this instance and both delimiters to
    ''' SuppressPrintFields. Nothing is cached here, so the text reflects whatever the interface
    ''' members return at the moment of the call, and a code changed between two calls gives two
    ''' different strings.
    ''' </summary>
    Private ReadOnly Property q_this(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Interface route to Required. It goes through the public property, so setting True here
    ''' increments the parent count exactly as a direct set does, and it carries the same need for
    ''' SegmentParent to be assigned first.
    ''' </summary>
    Private Property q_Required As Boolean Implements _NGEPMIHISegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Segment identifier reported through the interface. Both classes here return "HI", so callers
    ''' can tell them apart only by their type, not by SegName.
    ''' </summary>
    Private ReadOnly Property q_SegName As String Implements _NGEPMIHISegment.SegName
        Get
            Return "HI"
        End Get
    End Property
End Class
''' <summary>
''' In this class the HI01 qualifier comes from an enum and is paired with one code. The other
''' composites read back as empty or Nothing, which leaves HI01 as the only composite that holds
''' data.
''' </summary>
Public Class NGEPMCHIDiagAdmit
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Parent used by the Required setter, with the same assignment order as in the condition
    ''' class.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Starts False, so nothing is counted until Required is set to True.
    ''' </summary>
    Dim mbRequired As Boolean
    '
    '2300 HI*DK EO
    '
    '    Detail Segment   HI                                   Must Use
    '
    '    M   HI01                                        Must Use
    '    M    HI0101     TYPE CODE
    '    M    HI0102          Code Value (Health Care Diagnosis Codes)
    '    O   HI02                                        Situation
    '    M    HI0201     TYPE CODE
    '    M    HI0202          Code Value (Health Care Diagnosis Codes)
    '
    Dim msIndustryCode1 As String
    ''' <summary>
    ''' HI01 qualifier kept as an enum value and turned into text only when HI0101 is read. It
    ''' starts at the enum's default value.
    ''' </summary>
    Dim meQualCode1 As NGEPMCHISegments.HIDiagTypeQualCode
    ''' <summary>
    ''' Typed access to the HI01 qualifier. The HI0101 setter writes through this property, so both
    ''' routes share meQualCode1.
    ''' </summary>
    Public Property QualCode1() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return meQualCode1
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meQualCode1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Code for HI01, paired with QualCode1. It is stored as given and not checked against the code
    ''' set the qualifier names.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            Return msIndustryCode1
        End Get
        Set(ByVal Value As String)
            msIndustryCode1 = Value
        End Set
    End Property
    Public Property QualCode2() As NGEPMCHISegments.HIQualCode2
        Get
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIQualCode2)
        End Set
    End Property
    Public Property IndustryCode2() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public ReadOnly Property QualCode3() As String
        Get
            Return Nothing
        End Get
    End Property
    Public Property IndustryCode3() As String
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    ''' <summary>
    ''' Must be assigned before Required is set to True, for the same reason as in the condition
    ''' class.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' As in the condition class, every assignment of True increments the parent count
            ' once, and assigning False leaves the count alone.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property
    ''' <summary>
    ''' Converts the enum qualifier to and from its HI0101 text. The two mapped cases form a round
    ''' trip, so setting "BJ" and reading it back returns "BJ", and likewise for "ABJ".
    ''' </summary>
    Private Property q_HI0101 As String Implements _NGEPMIHISegment.HI0101
        Get
            ' mmHIQualCodeDiagnosisICD10 yields "ABJ" and mmHIQualCodeDiagnosisICD9 yields "BJ".
            ' Any other enum value, including the default if it matches neither member, falls to
            ' Case Else.
            Select Case QualCode1
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    Return "ABJ"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    Return "BJ"
                Case Else
                    ' An unmapped qualifier reads as Nothing, not as the empty string that the
                    ' unused components return, so callers comparing results should expect both
                    ' forms.
                    Return Nothing
            End Select
        End Get
        Set(value As String)
            ' Only the exact strings "ABJ" and "BJ" map to an enum value. A value with padding,
            ' such as "BJ ", matches neither case.
            Select Case value
                Case "ABJ"
                    QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BJ"
                    QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    ' Any other text, including an empty string or Nothing, throws
                    ' ArgumentException and leaves QualCode1 unchanged. Code that parses input
                    ' into this member must be ready to catch it; the message shows the rejected
                    ' value.
                    Throw New ArgumentException("Unexpected value of '" + value + "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property
    ''' <summary>
    ''' HI01 code through the interface, sharing msIndustryCode1 with IndustryCode1, so a write by
    ''' either route is visible to the other.
    ''' </summary>
    Private Property q_HI0102 As String Implements _NGEPMIHISegment.HI0102
        Get
            Return IndustryCode1
        End Get
        Set(value As String)
            IndustryCode1 = value
        End Set
    End Property
    ''' <summary>
    ''' HI0103 to HI0105 return empty strings and discard writes, as do the third to fifth
    ''' components of every composite in this class.
    ''' </summary>
    Private Property q_HI0103 As String Implements _NGEPMIHISegment.HI0103
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0104 As String Implements _NGEPMIHISegment.HI0104
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0105 As String Implements _NGEPMIHISegment.HI0105
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' The whole HI02 composite reads as empty strings through the interface and discards writes,
    ''' so values given for HI0201 or HI0202 are not kept.
    ''' </summary>
    Private Property q_HI0201 As String Implements _NGEPMIHISegment.HI0201
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0202 As String Implements _NGEPMIHISegment.HI0202
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0203 As String Implements _NGEPMIHISegment.HI0203
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0204 As String Implements _NGEPMIHISegment.HI0204
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0205 As String Implements _NGEPMIHISegment.HI0205
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' HI0301 returns QualCode3, which always returns Nothing, so this qualifier reads as Nothing
    ''' rather than as an empty string. Writes to it are dropped.
    ''' </summary>
    Private Property q_HI0301 As String Implements _NGEPMIHISegment.HI0301
        Get
            Return QualCode3
        End Get
        Set(value As String)
        End Set
    End Property
    ''' <summary>
    ''' HI0302 reads IndustryCode3, whose getter always returns an empty string.
    ''' </summary>
    Private Property q_HI0302 As String Implements _NGEPMIHISegment.HI0302
        Get
            Return IndustryCode3
        End Get
        Set(value As String)
            ' The forwarded write reaches a setter with an empty body, so after HI0302 = "X" the
            ' member still reads back as an empty string.
            IndustryCode3 = value
        End Set
    End Property
    Private Property q_HI0303 As String Implements _NGEPMIHISegment.HI0303
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0304 As String Implements _NGEPMIHISegment.HI0304
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0305 As String Implements _NGEPMIHISegment.HI0305
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' From HI04 through HI12 every component returns an empty string and ignores writes. As a
    ''' result, HI01 is the only composite in this class that carries caller data.
    ''' </summary>
    Private Property q_HI0401 As String Implements _NGEPMIHISegment.HI0401
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0402 As String Implements _NGEPMIHISegment.HI0402
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0403 As String Implements _NGEPMIHISegment.HI0403
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0404 As String Implements _NGEPMIHISegment.HI0404
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0405 As String Implements _NGEPMIHISegment.HI0405
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0501 As String Implements _NGEPMIHISegment.HI0501
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0502 As String Implements _NGEPMIHISegment.HI0502
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0503 As String Implements _NGEPMIHISegment.HI0503
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0504 As String Implements _NGEPMIHISegment.HI0504
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0505 As String Implements _NGEPMIHISegment.HI0505
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Same as the other unused composites: constant empty string on read and no effect on write.
    ''' </summary>
    Private Property q_HI0601 As String Implements _NGEPMIHISegment.HI0601
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0602 As String Implements _NGEPMIHISegment.HI0602
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0603 As String Implements _NGEPMIHISegment.HI0603
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0604 As String Implements _NGEPMIHISegment.HI0604
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0605 As String Implements _NGEPMIHISegment.HI0605
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0701 As String Implements _NGEPMIHISegment.HI0701
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0702 As String Implements _NGEPMIHISegment.HI0702
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0703 As String Implements _NGEPMIHISegment.HI0703
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0704 As String Implements _NGEPMIHISegment.HI0704
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0705 As String Implements _NGEPMIHISegment.HI0705
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0801 As String Implements _NGEPMIHISegment.HI0801
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0802 As String Implements _NGEPMIHISegment.HI0802
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0803 As String Implements _NGEPMIHISegment.HI0803
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0804 As String Implements _NGEPMIHISegment.HI0804
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0805 As String Implements _NGEPMIHISegment.HI0805
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0901 As String Implements _NGEPMIHISegment.HI0901
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0902 As String Implements _NGEPMIHISegment.HI0902
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0903 As String Implements _NGEPMIHISegment.HI0903
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0904 As String Implements _NGEPMIHISegment.HI0904
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI0905 As String Implements _NGEPMIHISegment.HI0905
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1001 As String Implements _NGEPMIHISegment.HI1001
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1002 As String Implements _NGEPMIHISegment.HI1002
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1003 As String Implements _NGEPMIHISegment.HI1003
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1004 As String Implements _NGEPMIHISegment.HI1004
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1005 As String Implements _NGEPMIHISegment.HI1005
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1101 As String Implements _NGEPMIHISegment.HI1101
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1102 As String Implements _NGEPMIHISegment.HI1102
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1103 As String Implements _NGEPMIHISegment.HI1103
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1104 As String Implements _NGEPMIHISegment.HI1104
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1105 As String Implements _NGEPMIHISegment.HI1105
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' The HI12 members end the interface's composite list, and like HI04 onward they hold no
    ''' state.
    ''' </summary>
    Private Property q_HI1201 As String Implements _NGEPMIHISegment.HI1201
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1202 As String Implements _NGEPMIHISegment.HI1202
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1203 As String Implements _NGEPMIHISegment.HI1203
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1204 As String Implements _NGEPMIHISegment.HI1204
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    Private Property q_HI1205 As String Implements _NGEPMIHISegment.HI1205
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Printing makes the same SuppressPrintFields call as the condition class. What it sees here
    ''' is the HI01 pair (with Nothing for an unmapped qualifier), Nothing for HI0301, and empty
    ''' strings everywhere else.
    ''' </summary>
    Private ReadOnly Property q_this(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Interface route to Required. It goes through the public setter, so setting True here
    ''' increments the parent count and needs SegmentParent assigned first.
    ''' </summary>
    Private Property q_Required As Boolean Implements _NGEPMIHISegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Reports the same "HI" name as the condition class, so the segment type cannot be told from
    ''' SegName alone.
    ''' </summary>
    Private ReadOnly Property q_SegName As String Implements _NGEPMIHISegment.SegName
        Get
            Return "HI"
        End Get
    End Property
End Class
