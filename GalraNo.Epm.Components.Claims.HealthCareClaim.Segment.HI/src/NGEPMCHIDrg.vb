'*************************************************************************
'* File Name      : NGEPMCHIDrg.cls
'* Description    : Contains all functionality for handling the HI
'*                  Segment under the 2300 Loop for the HealthCareClaim
'*                  Txn Set
'*                  and is a class implementation of the _NGEPMIHISegment
'*                  Interface
'**************************************************************
Public Class NGEPMCHIDRG
    Implements _NGEPMIHISegment
    'Mandatory variables for all segments referencing back
    'to the parent and Required field.
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Backing flag for Required; the parent's count changes only when the Required setter runs,
    ''' not when this field is written.
    ''' </summary>
    Private mbRequired As Boolean

    'Class level variables.  To be populated by parent calls.
    Private msIndustryCode1 As String

    ''' <summary>
    ''' The single qualifier this class produces is "DR". It is read-only and reaches the interface
    ''' through HI0101.
    ''' </summary>
    Public ReadOnly Property QualCode1() As String

        Get

            QualCode1 = "DR"
        End Get
    End Property

    ''' <summary>
    ''' Code paired with the "DR" qualifier and the only value in the segment a caller can set,
    ''' either here or through HI0102. It stays Nothing until assigned.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            IndustryCode1 = msIndustryCode1
        End Get
        Set(ByVal value As String)
            msIndustryCode1 = value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before Required is set to True, because that setter calls
    ''' IncrementSegmentCount on it.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment of True bumps the parent's segment count once, so two True assignments
    ''' count twice; assigning False only stores the flag and does not decrement.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' If SegmentParent is Nothing this raises NullReferenceException after mbRequired
                ' has already been set to True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property


    ''' <summary>
    ''' The getter always yields "DR". The setter body is empty, so writing any text, for example
    ''' "BK", is accepted without error and a later read still gives "DR".
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            _NGEPMIHISegment_HI0101 = QualCode1
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Stores the code through IndustryCode1 with no validation. Before any assignment the getter
    ''' returns Nothing rather than String.Empty.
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
    ''' Elements three to five of the first composite carry nothing: reads return String.Empty and
    ''' writes are dropped.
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
            _NGEPMIHISegment_HI0104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            _NGEPMIHISegment_HI0105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Unlike NGEPMCHIDiagReason, this class leaves the whole second composite empty. HI0201 gives
    ''' no qualifier and accepts any text without throwing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            _NGEPMIHISegment_HI0201 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0202() As String Implements _NGEPMIHISegment.HI0202
        Get
            _NGEPMIHISegment_HI0202 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            _NGEPMIHISegment_HI0203 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            _NGEPMIHISegment_HI0204 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            _NGEPMIHISegment_HI0205 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite three is empty too, so a segment from this class carries exactly one code, in
    ''' composite one.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            _NGEPMIHISegment_HI0301 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0302() As String Implements _NGEPMIHISegment.HI0302
        Get
            _NGEPMIHISegment_HI0302 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            _NGEPMIHISegment_HI0303 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            _NGEPMIHISegment_HI0304 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            _NGEPMIHISegment_HI0305 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composites four through twelve follow the same pattern. They are implemented to satisfy the
    ''' interface, which declares five elements for each of twelve composites, sixty in all.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            _NGEPMIHISegment_HI0401 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0402() As String Implements _NGEPMIHISegment.HI0402
        Get
            _NGEPMIHISegment_HI0402 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            _NGEPMIHISegment_HI0403 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            _NGEPMIHISegment_HI0404 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            _NGEPMIHISegment_HI0405 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            _NGEPMIHISegment_HI0501 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0502() As String Implements _NGEPMIHISegment.HI0502
        Get
            _NGEPMIHISegment_HI0502 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            _NGEPMIHISegment_HI0503 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            _NGEPMIHISegment_HI0504 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            _NGEPMIHISegment_HI0505 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Setters in this range have empty bodies, so a value assigned through the interface is lost
    ''' and the next read returns String.Empty, not what was written.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            _NGEPMIHISegment_HI0601 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0602() As String Implements _NGEPMIHISegment.HI0602
        Get
            _NGEPMIHISegment_HI0602 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            _NGEPMIHISegment_HI0603 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            _NGEPMIHISegment_HI0604 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            _NGEPMIHISegment_HI0605 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            _NGEPMIHISegment_HI0701 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0702() As String Implements _NGEPMIHISegment.HI0702
        Get
            _NGEPMIHISegment_HI0702 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            _NGEPMIHISegment_HI0703 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            _NGEPMIHISegment_HI0704 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            _NGEPMIHISegment_HI0705 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            _NGEPMIHISegment_HI0801 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0802() As String Implements _NGEPMIHISegment.HI0802
        Get
            _NGEPMIHISegment_HI0802 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            _NGEPMIHISegment_HI0803 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            _NGEPMIHISegment_HI0804 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            _NGEPMIHISegment_HI0805 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            _NGEPMIHISegment_HI0901 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0902() As String Implements _NGEPMIHISegment.HI0902
        Get
            _NGEPMIHISegment_HI0902 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            _NGEPMIHISegment_HI0903 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            _NGEPMIHISegment_HI0904 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            _NGEPMIHISegment_HI0905 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite ten: getter returns String.Empty and the setter discards its value.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            _NGEPMIHISegment_HI1001 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1002() As String Implements _NGEPMIHISegment.HI1002
        Get
            _NGEPMIHISegment_HI1002 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            _NGEPMIHISegment_HI1003 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            _NGEPMIHISegment_HI1004 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            _NGEPMIHISegment_HI1005 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            _NGEPMIHISegment_HI1101 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1102() As String Implements _NGEPMIHISegment.HI1102
        Get
            _NGEPMIHISegment_HI1102 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            _NGEPMIHISegment_HI1103 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            _NGEPMIHISegment_HI1104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            _NGEPMIHISegment_HI1105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Twelfth and last composite the interface declares; like every composite after the first, it
    ''' reports empty.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            _NGEPMIHISegment_HI1201 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1202() As String Implements _NGEPMIHISegment.HI1202
        Get
            _NGEPMIHISegment_HI1202 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            _NGEPMIHISegment_HI1203 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            _NGEPMIHISegment_HI1204 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            _NGEPMIHISegment_HI1205 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Builds the printable text by passing this instance and both delimiters to
    ''' SuppressPrintFields. Among the HI elements above, only HI0101 ("DR") and HI0102 (the stored
    ''' code) can be non-empty.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_ToString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface form of Required; it forwards to the public property, so setting it to True here
    ''' also increments the parent's count and needs SegmentParent set first.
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
    ''' Reports "HI", the same segment name as NGEPMCHIDiagReason, so SegName alone does not tell
    ''' the two classes apart.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            _NGEPMIHISegment_SegName = "HI"
        End Get
    End Property

End Class
