''' <summary>
''' Holds one HI segment of a health care claim with up to three coded entries and exposes it
''' through _NGEPMIHISegment as twelve composites of five elements each. Composite one pairs the
''' QualCode1 enum with IndustryCode1, composite two pairs QualCode2 with IndustryCode2, and
''' composite three pairs the fixed qualifier "BN" with IndustryCode3; every other element reads as
''' empty and ignores writes. Interface setters turn qualifier text into enum members and reject
''' unknown text, while the getters turn them back. SegmentParent must be assigned before Required
''' is set to True, since that setter calls into the parent.
''' </summary>
Public Class NGEPMCHIDiagReason
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Parent that owns this segment; the Required setter calls IncrementSegmentCount on it, so it
    ''' has to be set before the segment is marked required.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Backing flag for Required; the parent is only notified through the Required setter, never by
    ''' writing this field directly.
    ''' </summary>
    Private mbRequired As Boolean

    'Field level variables
    Private msIndustryCode1 As String
    ''' <summary>
    ''' Qualifier of the first composite; outside this class it is read and written as text through
    ''' HI0101, which maps five members to their codes.
    ''' </summary>
    Private meQualCode1 As NGEPMCHISegments.HIQualCode1
    ''' <summary>
    ''' Qualifier of the second composite; HI0201 maps only two of its members, to "BJ" and "ZZ".
    ''' </summary>
    Private meQualCode2 As NGEPMCHISegments.HIQualCode2
    Private msIndustryCode2 As String
    Private msIndustryCode3 As String

    Private meQualCode3 As NGEPMCHISegments.HIDiagTypeQualCode

    Public Property QualCode1() As NGEPMCHISegments.HIQualCode1
        Get
            QualCode1 = meQualCode1
        End Get
        Set(ByVal value As NGEPMCHISegments.HIQualCode1)
            meQualCode1 = value
        End Set
    End Property

    Public Property IndustryCode1() As String
        Get
            IndustryCode1 = msIndustryCode1
        End Get
        Set(ByVal value As String)
            msIndustryCode1 = value
        End Set
    End Property

    Public Property QualCode2() As NGEPMCHISegments.HIQualCode2
        Get
            QualCode2 = meQualCode2
        End Get
        Set(ByVal value As NGEPMCHISegments.HIQualCode2)
            meQualCode2 = value
        End Set
    End Property

    Public Property IndustryCode2() As String
        Get
            IndustryCode2 = msIndustryCode2
        End Get
        Set(ByVal value As String)
            msIndustryCode2 = value
        End Set
    End Property


    ''' <summary>
    ''' The third composite's qualifier is fixed at "BN"; there is no setter, and the HI0301 setter
    ''' discards its input, so no caller can change it.
    ''' </summary>
    Public ReadOnly Property QualCode3() As String
        Get
            QualCode3 = "BN"
        End Get
    End Property

    ''' <summary>
    ''' Code paired with the fixed "BN" qualifier; HI0302 reads and writes it, and it stays Nothing
    ''' until assigned.
    ''' </summary>
    Public Property IndustryCode3() As String
        Get
            IndustryCode3 = msIndustryCode3
        End Get
        Set(ByVal value As String)
            msIndustryCode3 = value
        End Set
    End Property

    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Each assignment of True calls the parent's IncrementSegmentCount, so assigning True twice
    ''' counts twice; assigning False only stores the flag and never decrements.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' With no SegmentParent assigned this call raises NullReferenceException, and
                ' mbRequired has already been set to True by then.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Converts between the QualCode1 enum and its code text. For example, mmHIQualCodePrincipal
    ''' reads as "BK", and writing "APR" stores mmHIQualCodeRsnForVisitICD10.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            ' An enum value that is none of these five matches no case, and the getter then
            ' returns Nothing rather than String.Empty.
            Select Case QualCode1
                Case NGEPMCHISegments.HIQualCode1.mmHIQualCode1Admitting : Return "BJ"
                Case NGEPMCHISegments.HIQualCode1.mmHIQualCode1Mutual : Return "ZZ"
                Case NGEPMCHISegments.HIQualCode1.mmHIQualCode1RsnForVisit : Return "PR"
                Case NGEPMCHISegments.HIQualCode1.mmHIQualCodePrincipal : Return "BK"
                Case NGEPMCHISegments.HIQualCode1.mmHIQualCodeRsnForVisitICD10 : Return "APR"
            End Select
        End Get
        Set(ByVal Value As String)
            ' The comparison is on the whole string, so text with padding such as " BK" matches no
            ' case and falls through to the throw.
            Select Case Value
                Case "BJ" : QualCode1 = NGEPMCHISegments.HIQualCode1.mmHIQualCode1Admitting
                Case "ZZ" : QualCode1 = NGEPMCHISegments.HIQualCode1.mmHIQualCode1Mutual
                Case "PR" : QualCode1 = NGEPMCHISegments.HIQualCode1.mmHIQualCode1RsnForVisit
                Case "BK" : QualCode1 = NGEPMCHISegments.HIQualCode1.mmHIQualCodePrincipal
                Case "APR" : QualCode1 = NGEPMCHISegments.HIQualCode1.mmHIQualCodeRsnForVisitICD10
                ' Unknown text throws ArgumentException before any assignment runs, so QualCode1
                ' keeps its previous value.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Code value of the first composite, passed straight through IndustryCode1 with no check of
    ''' format or length.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0102() As String Implements _NGEPMIHISegment.HI0102
        Get
            _NGEPMIHISegment_HI0102 = IndustryCode1
        End Get
        Set(ByVal Value As String)
            IndustryCode1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Elements three to five of the first composite are not kept. Reads give String.Empty and
    ''' writes are dropped silently, unlike the qualifier setters, which throw on bad input.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0103() As String Implements _NGEPMIHISegment.HI0103
        Get
            _NGEPMIHISegment_HI0103 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0104() As String Implements _NGEPMIHISegment.HI0104
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' The second composite accepts only two qualifiers. Writing "BJ" stores
    ''' mmHIQualCode2Admitting; any text other than "BJ" or "ZZ" throws, and an unmapped enum value
    ''' reads as Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            Select Case QualCode2
                Case NGEPMCHISegments.HIQualCode2.mmHIQualCode2Admitting : Return "BJ"
                Case NGEPMCHISegments.HIQualCode2.mmHIQualCode2Mutual : Return "ZZ"
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "BJ" : QualCode2 = NGEPMCHISegments.HIQualCode2.mmHIQualCode2Admitting
                Case "ZZ" : QualCode2 = NGEPMCHISegments.HIQualCode2.mmHIQualCode2Mutual
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0201")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Code value of the second composite, stored as given through IndustryCode2.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0202() As String Implements _NGEPMIHISegment.HI0202
        Get
            _NGEPMIHISegment_HI0202 = IndustryCode2
        End Get
        Set(ByVal Value As String)
            IndustryCode2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The trailing elements of composite two hold nothing, the same as elements three to five of
    ''' composite one.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always reports "BN" from QualCode3, whether or not IndustryCode3 has a value. Because the
    ''' setter is empty, writing a different qualifier here neither fails nor changes what is read
    ''' back.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            Return QualCode3
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Code value of the third composite, read and written through IndustryCode3.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0302() As String Implements _NGEPMIHISegment.HI0302
        Get
            Return IndustryCode3
        End Get
        Set(ByVal Value As String)
            IndustryCode3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Elements three to five of composite three are empty like those of the first two composites.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' From the fourth composite on, every element reads as String.Empty and discards writes, so
    ''' this class never surfaces more than three codes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0402() As String Implements _NGEPMIHISegment.HI0402
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite five: nothing stored; a value written here cannot be read back.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0502() As String Implements _NGEPMIHISegment.HI0502
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Private Property _NGEPMIHISegment_HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composites six to twelve exist to satisfy the interface, which declares five element
    ''' properties for each of twelve composites, sixty in all.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0602() As String Implements _NGEPMIHISegment.HI0602
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Private Property _NGEPMIHISegment_HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0702() As String Implements _NGEPMIHISegment.HI0702
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0802() As String Implements _NGEPMIHISegment.HI0802
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite nine: nothing stored; a read after a write still returns String.Empty.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0902() As String Implements _NGEPMIHISegment.HI0902
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1002() As String Implements _NGEPMIHISegment.HI1002
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1102() As String Implements _NGEPMIHISegment.HI1102
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Twelfth and last composite the interface declares; like every composite after the third, it
    ''' is always empty.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1202() As String Implements _NGEPMIHISegment.HI1202
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Builds the printable text by handing this instance and the caller's field and sub-field
    ''' delimiters to SuppressPrintFields. The interface member is PrintString even though this
    ''' implementation is named _ToString.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_ToString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface form of Required; it forwards to the public property, so setting it to True
    ''' through the interface also increments the parent's count.
    ''' </summary>
    Private Property _NGEPMIHISegment_Required() As Boolean Implements _NGEPMIHISegment.Required
        Get
            _NGEPMIHISegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Segment name is "HI", the same value NGEPMCHIDRG returns, so SegName alone does not tell the
    ''' two classes apart.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            _NGEPMIHISegment_SegName = "HI"
        End Get
    End Property

End Class
