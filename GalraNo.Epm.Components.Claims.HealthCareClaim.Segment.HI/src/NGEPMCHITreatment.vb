' Models one HI segment made of twelve composites, each with a fixed qualifier and a code the
' caller sets. Each composite can be reached through named properties or through the
' _NGEPMIHISegment element accessors. Through the interface, element 1 of each composite comes
' from its QualCode property, element 2 from the stored code, and elements 3 to 5 are always empty
' strings. Interface setters for the qualifier and the empty elements throw away whatever they are
' given. SegmentParent must be assigned before Required is set to True, because that setter calls
' into the parent.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Most HI element members here are private interface implementations, reachable only through an
''' _NGEPMIHISegment reference. QualCodeN, IndustryCodeN, SegmentParent and Required are also public
''' on the class.
''' </summary>
Public Class NGEPMCHITreatment
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Read only by the Required setter; it stays Nothing until SegmentParent is assigned.
    ''' </summary>
    private mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Starts as False; only the Required setter changes it.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Backing fields for IndustryCode1 to IndustryCode12, one per composite. Each starts as
    ''' Nothing, so reading a code that was never set returns Nothing, not an empty string.
    ''' </summary>
    Private msIndustryCode1 As String
    Private msIndustryCode2 As String
    Private msIndustryCode3 As String
    Private msIndustryCode4 As String
    Private msIndustryCode5 As String
    Private msIndustryCode6 As String
    Private msIndustryCode7 As String
    Private msIndustryCode8 As String
    Private msIndustryCode9 As String
    Private msIndustryCode10 As String
    Private msIndustryCode11 As String
    Private msIndustryCode12 As String

    ''' <summary>
    ''' Returns a constant, whether or not IndustryCode1 holds a value; QualCode2 to QualCode12
    ''' below all return the same text.
    ''' </summary>
    Public ReadOnly Property QualCode1 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode1 = sValue
        End Get
    End Property

    ''' <summary>
    ''' The interface read of element 1 of composite 1 delegates to QualCode1. The empty setter
    ''' drops any value written through the interface, so the qualifier cannot be overridden this
    ''' way.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            _NGEPMIHISegment_HI0101 = QualCode1
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Element 2 is the only writable element of the composite. The public property and HI0102 are
    ''' the same member over one field, so a write through either is seen by both.
    ''' </summary>
    Public Property IndustryCode1 As String Implements _NGEPMIHISegment.HI0102
        Get
            IndustryCode1 = msIndustryCode1
        End Get
        Set(value As String)
            msIndustryCode1 = value
        End Set
    End Property

    ''' <summary>
    ''' Elements 3 to 5 of every composite have no backing field: they always read as an empty
    ''' string, and writes to them are dropped.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0103() As String Implements _NGEPMIHISegment.HI0103
        Get
            _NGEPMIHISegment_HI0103 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0104() As String Implements _NGEPMIHISegment.HI0104
        Get
            _NGEPMIHISegment_HI0104 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            _NGEPMIHISegment_HI0105 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 2 has the same layout as composite 1: a fixed qualifier, the code in
    ''' IndustryCode2, and empty elements 3 to 5.
    ''' </summary>
    Public ReadOnly Property QualCode2 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode2 = sValue
        End Get
    End Property

    ''' <summary>
    ''' Reads through QualCode2, so changing one composite's qualifier text means editing its
    ''' QualCode property, not this member.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            _NGEPMIHISegment_HI0201 = QualCode2
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Writes only msIndustryCode2; the codes of the other composites are not touched.
    ''' </summary>
    Public Property IndustryCode2 As String Implements _NGEPMIHISegment.HI0202
        Get
            IndustryCode2 = msIndustryCode2
        End Get
        Set(value As String)
            msIndustryCode2 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            _NGEPMIHISegment_HI0203 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            _NGEPMIHISegment_HI0204 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            _NGEPMIHISegment_HI0205 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Every QualCodeN returns the same text, so a consumer can tell composites apart only by
    ''' position, not by qualifier.
    ''' </summary>
    Public ReadOnly Property QualCode3 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode3 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            _NGEPMIHISegment_HI0301 = QualCode3
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Setting IndustryCode3 does not need composites 1 or 2 to be set first; any subset of the
    ''' twelve codes can hold values.
    ''' </summary>
    Public Property IndustryCode3 As String Implements _NGEPMIHISegment.HI0302
        Get
            IndustryCode3 = msIndustryCode3
        End Get
        Set(value As String)
            msIndustryCode3 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            _NGEPMIHISegment_HI0303 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            _NGEPMIHISegment_HI0304 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            _NGEPMIHISegment_HI0305 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 4 reaches the interface as HI0401 to HI0405, with the same fixed qualifier and
    ''' empty trailing elements.
    ''' </summary>
    Public ReadOnly Property QualCode4 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode4 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            _NGEPMIHISegment_HI0401 = QualCode4
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' IndustryCode4 is HI0402: composite 04, element 02.
    ''' </summary>
    Public Property IndustryCode4 As String Implements _NGEPMIHISegment.HI0402
        Get
            IndustryCode4 = msIndustryCode4
        End Get
        Set(value As String)
            msIndustryCode4 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            _NGEPMIHISegment_HI0403 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            _NGEPMIHISegment_HI0404 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            _NGEPMIHISegment_HI0405 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 5 has the same layout; only element 2 holds state.
    ''' </summary>
    Public ReadOnly Property QualCode5 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode5 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            _NGEPMIHISegment_HI0501 = QualCode5
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Stored in msIndustryCode5 and read back unchanged.
    ''' </summary>
    Public Property IndustryCode5 As String Implements _NGEPMIHISegment.HI0502
        Get
            IndustryCode5 = msIndustryCode5
        End Get
        Set(value As String)
            msIndustryCode5 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            _NGEPMIHISegment_HI0503 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            _NGEPMIHISegment_HI0504 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            _NGEPMIHISegment_HI0505 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 6, with the same fixed qualifier as the others.
    ''' </summary>
    Public ReadOnly Property QualCode6 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode6 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            _NGEPMIHISegment_HI0601 = QualCode6
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IndustryCode6 As String Implements _NGEPMIHISegment.HI0602
        Get
            IndustryCode6 = msIndustryCode6
        End Get
        Set(value As String)
            msIndustryCode6 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            _NGEPMIHISegment_HI0603 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            _NGEPMIHISegment_HI0604 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            _NGEPMIHISegment_HI0605 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 7, with the same fixed qualifier as the others.
    ''' </summary>
    Public ReadOnly Property QualCode7 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode7 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            _NGEPMIHISegment_HI0701 = QualCode7
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IndustryCode7 As String Implements _NGEPMIHISegment.HI0702
        Get
            IndustryCode7 = msIndustryCode7
        End Get
        Set(value As String)
            msIndustryCode7 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            _NGEPMIHISegment_HI0703 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            _NGEPMIHISegment_HI0704 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            _NGEPMIHISegment_HI0705 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 8, with the same fixed qualifier as the others.
    ''' </summary>
    Public ReadOnly Property QualCode8 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode8 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            _NGEPMIHISegment_HI0801 = QualCode8
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IndustryCode8 As String Implements _NGEPMIHISegment.HI0802
        Get
            IndustryCode8 = msIndustryCode8
        End Get
        Set(value As String)
            msIndustryCode8 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            _NGEPMIHISegment_HI0803 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            _NGEPMIHISegment_HI0804 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            _NGEPMIHISegment_HI0805 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 9, with the same fixed qualifier as the others.
    ''' </summary>
    Public ReadOnly Property QualCode9 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode9 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            _NGEPMIHISegment_HI0901 = QualCode9
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IndustryCode9 As String Implements _NGEPMIHISegment.HI0902
        Get
            IndustryCode9 = msIndustryCode9
        End Get
        Set(value As String)
            msIndustryCode9 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            _NGEPMIHISegment_HI0903 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            _NGEPMIHISegment_HI0904 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            _NGEPMIHISegment_HI0905 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' From composite 10 on, member names use two-digit composite numbers, such as HI1001 rather
    ''' than HI101. Each element id stays four digits: the composite number, then the element
    ''' number.
    ''' </summary>
    Public ReadOnly Property QualCode10 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode10 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            _NGEPMIHISegment_HI1001 = QualCode10
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' IndustryCode10 is HI1002 and is stored in msIndustryCode10.
    ''' </summary>
    Public Property IndustryCode10 As String Implements _NGEPMIHISegment.HI1002
        Get
            IndustryCode10 = msIndustryCode10
        End Get
        Set(value As String)
            msIndustryCode10 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            _NGEPMIHISegment_HI1003 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            _NGEPMIHISegment_HI1004 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            _NGEPMIHISegment_HI1005 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Composite 11 has the same layout.
    ''' </summary>
    Public ReadOnly Property QualCode11 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode11 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            _NGEPMIHISegment_HI1101 = QualCode11
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property IndustryCode11 As String Implements _NGEPMIHISegment.HI1102
        Get
            IndustryCode11 = msIndustryCode11
        End Get
        Set(value As String)
            msIndustryCode11 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            _NGEPMIHISegment_HI1103 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            _NGEPMIHISegment_HI1104 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            _NGEPMIHISegment_HI1105 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' The twelfth and last composite; the interface defines no HI13 members, so at most twelve
    ''' codes fit in one segment object.
    ''' </summary>
    Public ReadOnly Property QualCode12 As String
        Get
            Dim sValue As String
            sValue = "TC" ' Set equal to Treatment Code
            QualCode12 = sValue
        End Get
    End Property

    Private Property _NGEPMIHISegment_HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            _NGEPMIHISegment_HI1201 = QualCode12
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' The last writable code; its value comes back unchanged through HI1202.
    ''' </summary>
    Public Property IndustryCode12 As String Implements _NGEPMIHISegment.HI1202
        Get
            IndustryCode12 = msIndustryCode12
        End Get
        Set(value As String)
            msIndustryCode12 = value
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            _NGEPMIHISegment_HI1203 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIHISegment_HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            _NGEPMIHISegment_HI1204 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Like every element 3 to 5, the last element of the last composite always reads empty.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            _NGEPMIHISegment_HI1205 = string.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    ''' <summary>
    ''' Implements PrintString by passing this object and both delimiters to SuppressPrintFields.
    ''' Nothing is cached here, so each read reflects the codes set at that moment.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            _NGEPMIHISegment_Item = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

	''' <summary>
	''' Holds the parent that the Required setter calls into; assign it before setting Required to
	''' True.
	''' </summary>
	Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get

            Set(ByVal propValue As NGEPMISegmentParent)
            mobjSegParent = propValue
        End Set
    End Property
	
	''' <summary>
	''' Each assignment of True calls IncrementSegmentCount on the parent, even when Required is
	''' already True, so two True assignments count twice. Assigning False stores the flag but never
	''' decrements the count.
	''' </summary>
	Public Property Required() As Boolean Implements _NGEPMIHISegment.Required
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' mbRequired is assigned before this check, so if mobjSegParent is still Nothing the
			' call throws, but the flag has already changed.
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	
	''' <summary>
	''' The segment identifier returned through the interface; it is the same constant for every
	''' instance.
	''' </summary>
	Private ReadOnly Property _NGEPMIHISegment_SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            _NGEPMIHISegment_SegName = "HI"
        End Get
    End Property
End Class
