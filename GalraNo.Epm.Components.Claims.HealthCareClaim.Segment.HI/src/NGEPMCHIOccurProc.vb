' Holds the data for one HI segment: twelve slots, each made of a qualifier, an industry code, a
' date format code and a date period, plus a fifth element that is always empty. Callers set the
' industry codes and periods through the public properties. The segment writer reaches the same
' values through the private _NGEPMIHISegment members named HI<slot><element>, which forward to
' the public properties. The qualifier is fixed as "BI" and the format as "RD8", and writes to
' them through the interface are dropped. SegmentParent must be assigned before Required is set to
' True, because that setter reports to the parent. PrintString delegates the final text to
' SuppressPrintFields.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent


''' <summary>
''' The public properties are the API for callers, and the private Implements members are the view
''' the segment framework sees. The two sets share the same backing fields, so a value written
''' through either one is read back through both.
''' </summary>
Public Class NGEPMCHIOccurProc
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Parent that counts segments. It stays Nothing until SegmentParent is assigned, and the
    ''' Required setter dereferences it without a check.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Defaults to False, so a new instance is not counted by its parent until Required is set to
    ''' True.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' There are twelve independent code and period pairs, one per slot. They start as Nothing, and
    ''' the setters store whatever string is given, with no trimming, length check or validation.
    ''' </summary>
    Private msIndustryCode1 As String
    Private msDateTimePeriod1 As String
    Private msIndustryCode2 As String
    Private msDateTimePeriod2 As String
    Private msIndustryCode3 As String
    Private msDateTimePeriod3 As String
    Private msIndustryCode4 As String
    Private msDateTimePeriod4 As String
    Private msIndustryCode5 As String
    Private msDateTimePeriod5 As String
    Private msIndustryCode6 As String
    Private msDateTimePeriod6 As String
    Private msIndustryCode7 As String
    Private msDateTimePeriod7 As String
    Private msIndustryCode8 As String
    Private msDateTimePeriod8 As String
    Private msIndustryCode9 As String
    Private msDateTimePeriod9 As String
    Private msIndustryCode10 As String
    Private msDateTimePeriod10 As String
    Private msIndustryCode11 As String
    Private msDateTimePeriod11 As String
    Private msIndustryCode12 As String
    Private msDateTimePeriod12 As String

    ''' <summary>
    ''' The qualifier is a constant rather than a field, so every slot reports "BI" whatever the
    ''' caller does. HI0101 has an empty setter, so an incoming value cannot change it.
    ''' </summary>
    Public ReadOnly Property QualCode1() As String
        Get
            QualCode1 = "BI"
        End Get
    End Property
    ''' <summary>
    ''' Stored verbatim. For example, setting "A1" makes both IndustryCode1 and HI0102 return "A1",
    ''' and an unset slot returns Nothing.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            IndustryCode1 = msIndustryCode1
        End Get
        Set(ByVal Value As String)
            msIndustryCode1 = value
        End Set
    End Property
    ''' <summary>
    ''' The format code for slot 1 is fixed at "RD8". Nothing here checks that DateTimePeriod1
    ''' actually has that shape.
    ''' </summary>
    Public ReadOnly Property DateTimeFmt1() As String
        Get
            DateTimeFmt1 = "RD8"
        End Get
    End Property
    ''' <summary>
    ''' Stored verbatim. This is the only date value per slot, and the format travels separately in
    ''' DateTimeFmt1 and HI0103.
    ''' </summary>
    Public Property DateTimePeriod1() As String
        Get
            DateTimePeriod1 = msDateTimePeriod1
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod1 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 2 repeats the slot 1 pattern with its own fields. Filling slot 2 does not require slot
    ''' 1 to be filled, because no property checks the order of slots.
    ''' </summary>
    Public ReadOnly Property QualCode2() As String
        Get
            QualCode2 = "BI"
        End Get
    End Property
    ''' <summary>
    ''' Independent of IndustryCode1. Writing here touches only msIndustryCode2.
    ''' </summary>
    Public Property IndustryCode2() As String
        Get
            IndustryCode2 = msIndustryCode2
        End Get
        Set(ByVal Value As String)
            msIndustryCode2 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt2() As String
        Get
            DateTimeFmt2 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod2() As String
        Get
            DateTimePeriod2 = msDateTimePeriod2
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod2 = value
        End Set
    End Property
    Public ReadOnly Property QualCode3() As String
        Get
            QualCode3 = "BI"
        End Get
    End Property
    Public Property IndustryCode3() As String
        Get
            IndustryCode3 = msIndustryCode3
        End Get
        Set(ByVal Value As String)
            msIndustryCode3 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt3() As String
        Get
            DateTimeFmt3 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod3() As String
        Get
            DateTimePeriod3 = msDateTimePeriod3
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod3 = value
        End Set
    End Property
    Public ReadOnly Property QualCode4() As String
        Get
            QualCode4 = "BI"
        End Get
    End Property
    Public Property IndustryCode4() As String
        Get
            IndustryCode4 = msIndustryCode4
        End Get
        Set(ByVal Value As String)
            msIndustryCode4 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt4() As String
        Get
            DateTimeFmt4 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod4() As String
        Get
            DateTimePeriod4 = msDateTimePeriod4
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod4 = value
        End Set
    End Property
    Public ReadOnly Property QualCode5() As String
        Get
            QualCode5 = "BI"
        End Get
    End Property
    Public Property IndustryCode5() As String
        Get
            IndustryCode5 = msIndustryCode5
        End Get
        Set(ByVal Value As String)
            msIndustryCode5 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt5() As String
        Get
            DateTimeFmt5 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod5() As String
        Get
            DateTimePeriod5 = msDateTimePeriod5
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod5 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 6 follows the same pattern: a constant "BI", a stored code, a constant "RD8" and a
    ''' stored period.
    ''' </summary>
    Public ReadOnly Property QualCode6() As String
        Get
            QualCode6 = "BI"
        End Get
    End Property
    Public Property IndustryCode6() As String
        Get
            IndustryCode6 = msIndustryCode6
        End Get
        Set(ByVal Value As String)
            msIndustryCode6 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt6() As String
        Get
            DateTimeFmt6 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod6() As String
        Get
            DateTimePeriod6 = msDateTimePeriod6
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod6 = value
        End Set
    End Property
    Public ReadOnly Property QualCode7() As String
        Get
            QualCode7 = "BI"
        End Get
    End Property
    Public Property IndustryCode7() As String
        Get
            IndustryCode7 = msIndustryCode7
        End Get
        Set(ByVal Value As String)
            msIndustryCode7 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt7() As String
        Get
            DateTimeFmt7 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod7() As String
        Get
            DateTimePeriod7 = msDateTimePeriod7
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod7 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 8 is again a constant, not backed by a field, so it cannot drift from the other slots'
    ''' qualifiers.
    ''' </summary>
    Public ReadOnly Property QualCode8() As String
        Get
            QualCode8 = "BI"
        End Get
    End Property
    Public Property IndustryCode8() As String
        Get
            IndustryCode8 = msIndustryCode8
        End Get
        Set(ByVal Value As String)
            msIndustryCode8 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt8() As String
        Get
            DateTimeFmt8 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod8() As String
        Get
            DateTimePeriod8 = msDateTimePeriod8
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod8 = value
        End Set
    End Property
    Public ReadOnly Property QualCode9() As String
        Get
            QualCode9 = "BI"
        End Get
    End Property
    Public Property IndustryCode9() As String
        Get
            IndustryCode9 = msIndustryCode9
        End Get
        Set(ByVal Value As String)
            msIndustryCode9 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt9() As String
        Get
            DateTimeFmt9 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod9() As String
        Get
            DateTimePeriod9 = msDateTimePeriod9
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod9 = value
        End Set
    End Property
    Public ReadOnly Property QualCode10() As String
        Get
            QualCode10 = "BI"
        End Get
    End Property
    Public Property IndustryCode10() As String
        Get
            IndustryCode10 = msIndustryCode10
        End Get
        Set(ByVal Value As String)
            msIndustryCode10 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt10() As String
        Get
            DateTimeFmt10 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod10() As String
        Get
            DateTimePeriod10 = msDateTimePeriod10
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod10 = value
        End Set
    End Property
    Public ReadOnly Property QualCode11() As String
        Get
            QualCode11 = "BI"
        End Get
    End Property
    Public Property IndustryCode11() As String
        Get
            IndustryCode11 = msIndustryCode11
        End Get
        Set(ByVal Value As String)
            msIndustryCode11 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt11() As String
        Get
            DateTimeFmt11 = "RD8"
        End Get
    End Property
    Public Property DateTimePeriod11() As String
        Get
            DateTimePeriod11 = msDateTimePeriod11
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod11 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 12 is the last of the twelve. There is no thirteenth set of fields or properties, so a
    ''' segment holds at most twelve code and period pairs.
    ''' </summary>
    Public ReadOnly Property QualCode12() As String
        Get
            QualCode12 = "BI"
        End Get
    End Property
    Public Property IndustryCode12() As String
        Get
            IndustryCode12 = msIndustryCode12
        End Get
        Set(ByVal Value As String)
            msIndustryCode12 = value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt12() As String
        Get
            DateTimeFmt12 = "RD8"
        End Get
    End Property
    ''' <summary>
    ''' This is the last stored value of the segment. Together with the eleven other periods and
    ''' twelve codes, it makes up all the caller-supplied data in this class.
    ''' </summary>
    Public Property DateTimePeriod12() As String
        Get
            DateTimePeriod12 = msDateTimePeriod12
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod12 = value
        End Set
    End Property
    ''' <summary>
    ''' There is no null check and no counting here. Replacing the parent later does not move counts
    ''' already made on the old parent by Required.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
        Get
            SegmentParent = mobjSegParent
        End Get
    End Property
    ''' <summary>
    ''' Required feeds the parent's segment count. It is also the property that the interface member
    ''' NGEPMIHISegment_Required routes through.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored before the parent is contacted. So if the parent call throws,
            ' Required still reads back the new value.
            mbRequired = value
            ' Every assignment of True increments the count, even when the flag is already True:
            ' setting True twice gives two increments. Setting False stores the flag but never
            ' decrements the count.
            If mbRequired = True Then
                ' Throws a NullReferenceException if SegmentParent has not been assigned yet,
                ' which is why the parent must be set first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The private members are reachable only through the _NGEPMIHISegment interface. In each name,
    ''' the first two digits select the slot (01–12) and the last two select the element (01–05).
    ''' The get returns the constant "BI", and the set body is empty.
    ''' </summary>
    Private Property HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            HI0101 = QualCode1
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Forwards to the public IndustryCode1 rather than the field, so the interface path and the
    ''' public path stay on one storage location.
    ''' </summary>
    Private Property HI0102() As String Implements _NGEPMIHISegment.HI0102
        Get
            HI0102 = IndustryCode1
        End Get
        Set(ByVal Value As String)
            IndustryCode1 = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns "RD8", and the empty setter discards incoming values.
    ''' </summary>
    Private Property HI0103() As String Implements _NGEPMIHISegment.HI0103
        Get
            HI0103 = DateTimeFmt1
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Forwards both ways to DateTimePeriod1, so a value parsed in through the interface becomes
    ''' visible to callers using the public property.
    ''' </summary>
    Private Property HI0104() As String Implements _NGEPMIHISegment.HI0104
        Get
            HI0104 = DateTimePeriod1
        End Get
        Set(ByVal Value As String)
            DateTimePeriod1 = value
        End Set
    End Property
    ''' <summary>
    ''' Every fifth element returns String.Empty and ignores writes. No field exists for it.
    ''' </summary>
    Private Property HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            HI0105 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Composite 2 begins here. The element layout is the same as composite 1: elements 01 and 03
    ''' are constants, 02 and 04 forward, and 05 is empty.
    ''' </summary>
    Private Property HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            HI0201 = QualCode2
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' The code for slot 2 goes through IndustryCode2, so element 02 of each composite maps to that
    ''' slot's code.
    ''' </summary>
    Private Property HI0202() As String Implements _NGEPMIHISegment.HI0202
        Get
            HI0202 = IndustryCode2
        End Get
        Set(ByVal Value As String)
            IndustryCode2 = value
        End Set
    End Property
    Private Property HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            HI0203 = DateTimeFmt2
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' The period for slot 2 goes through DateTimePeriod2 in both directions.
    ''' </summary>
    Private Property HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            HI0204 = DateTimePeriod2
        End Get
        Set(ByVal Value As String)
            DateTimePeriod2 = value
        End Set
    End Property
    Private Property HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            HI0205 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            HI0301 = QualCode3
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0302() As String Implements _NGEPMIHISegment.HI0302
        Get
            HI0302 = IndustryCode3
        End Get
        Set(ByVal Value As String)
            IndustryCode3 = value
        End Set
    End Property
    Private Property HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            HI0303 = DateTimeFmt3
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            HI0304 = DateTimePeriod3
        End Get
        Set(ByVal Value As String)
            DateTimePeriod3 = value
        End Set
    End Property
    Private Property HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            HI0305 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            HI0401 = QualCode4
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0402() As String Implements _NGEPMIHISegment.HI0402
        Get
            HI0402 = IndustryCode4
        End Get
        Set(ByVal Value As String)
            IndustryCode4 = value
        End Set
    End Property
    Private Property HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            HI0403 = DateTimeFmt4
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            HI0404 = DateTimePeriod4
        End Get
        Set(ByVal Value As String)
            DateTimePeriod4 = value
        End Set
    End Property
    Private Property HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            HI0405 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Composite 5 follows the same pattern as the others. Its elements 02 and 04 are the only ones
    ''' whose setters keep data.
    ''' </summary>
    Private Property HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            HI0501 = QualCode5
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0502() As String Implements _NGEPMIHISegment.HI0502
        Get
            HI0502 = IndustryCode5
        End Get
        Set(ByVal Value As String)
            IndustryCode5 = value
        End Set
    End Property
    Private Property HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            HI0503 = DateTimeFmt5
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            HI0504 = DateTimePeriod5
        End Get
        Set(ByVal Value As String)
            DateTimePeriod5 = value
        End Set
    End Property
    Private Property HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            HI0505 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            HI0601 = QualCode6
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0602() As String Implements _NGEPMIHISegment.HI0602
        Get
            HI0602 = IndustryCode6
        End Get
        Set(ByVal Value As String)
            IndustryCode6 = value
        End Set
    End Property
    Private Property HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            HI0603 = DateTimeFmt6
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            HI0604 = DateTimePeriod6
        End Get
        Set(ByVal Value As String)
            DateTimePeriod6 = value
        End Set
    End Property
    Private Property HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            HI0605 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Composite 7 returns the constant qualifier. Assigning through the interface leaves it as
    ''' "BI".
    ''' </summary>
    Private Property HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            HI0701 = QualCode7
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0702() As String Implements _NGEPMIHISegment.HI0702
        Get
            HI0702 = IndustryCode7
        End Get
        Set(ByVal Value As String)
            IndustryCode7 = value
        End Set
    End Property
    Private Property HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            HI0703 = DateTimeFmt7
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            HI0704 = DateTimePeriod7
        End Get
        Set(ByVal Value As String)
            DateTimePeriod7 = value
        End Set
    End Property
    Private Property HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            HI0705 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            HI0801 = QualCode8
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0802() As String Implements _NGEPMIHISegment.HI0802
        Get
            HI0802 = IndustryCode8
        End Get
        Set(ByVal Value As String)
            IndustryCode8 = value
        End Set
    End Property
    Private Property HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            HI0803 = DateTimeFmt8
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            HI0804 = DateTimePeriod8
        End Get
        Set(ByVal Value As String)
            DateTimePeriod8 = value
        End Set
    End Property
    Private Property HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            HI0805 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            HI0901 = QualCode9
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0902() As String Implements _NGEPMIHISegment.HI0902
        Get
            HI0902 = IndustryCode9
        End Get
        Set(ByVal Value As String)
            IndustryCode9 = value
        End Set
    End Property
    Private Property HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            HI0903 = DateTimeFmt9
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            HI0904 = DateTimePeriod9
        End Get
        Set(ByVal Value As String)
            DateTimePeriod9 = value
        End Set
    End Property
    Private Property HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            HI0905 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Composite 10 starts here. From this point the slot digits are 10–12, so element names are
    ''' HI1001 and so on, not HI0A01.
    ''' </summary>
    Private Property HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            HI1001 = QualCode10
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1002() As String Implements _NGEPMIHISegment.HI1002
        Get
            HI1002 = IndustryCode10
        End Get
        Set(ByVal Value As String)
            IndustryCode10 = value
        End Set
    End Property
    Private Property HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            HI1003 = DateTimeFmt10
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            HI1004 = DateTimePeriod10
        End Get
        Set(ByVal Value As String)
            DateTimePeriod10 = value
        End Set
    End Property
    ''' <summary>
    ''' This empty element is the same as all the other fifth elements, returning String.Empty for
    ''' slot 10.
    ''' </summary>
    Private Property HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            HI1005 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            HI1101 = QualCode11
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1102() As String Implements _NGEPMIHISegment.HI1102
        Get
            HI1102 = IndustryCode11
        End Get
        Set(ByVal Value As String)
            IndustryCode11 = value
        End Set
    End Property
    Private Property HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            HI1103 = DateTimeFmt11
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            HI1104 = DateTimePeriod11
        End Get
        Set(ByVal Value As String)
            DateTimePeriod11 = value
        End Set
    End Property
    Private Property HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            HI1105 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Composite 12 is the final composite, matching the last public slot.
    ''' </summary>
    Private Property HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            HI1201 = QualCode12
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1202() As String Implements _NGEPMIHISegment.HI1202
        Get
            HI1202 = IndustryCode12
        End Get
        Set(ByVal Value As String)
            IndustryCode12 = value
        End Set
    End Property
    Private Property HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            HI1203 = DateTimeFmt12
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Private Property HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            HI1204 = DateTimePeriod12
        End Get
        Set(ByVal Value As String)
            DateTimePeriod12 = value
        End Set
    End Property
    ''' <summary>
    ''' This is the final empty fifth element. It and its eleven siblings always yield String.Empty,
    ''' whatever has been set.
    ''' </summary>
    Private Property HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            HI1205 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Implements PrintString under the name Item. The two arguments are the delimiter between
    ''' fields and the delimiter between parts within a field, and both are passed through
    ''' unchanged.
    ''' </summary>
    Private ReadOnly Property Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            ' The text is built on every read by SuppressPrintFields from this instance. Nothing
            ' is cached, so later property changes show up in the next read.
            Item = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Routes through the public Required rather than mbRequired. As a result, setting True through
    ''' the interface also increments the parent's count and needs SegmentParent to be assigned.
    ''' </summary>
    Private Property NGEPMIHISegment_Required() As Boolean Implements _NGEPMIHISegment.Required
        Get
            NGEPMIHISegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    ''' <summary>
    ''' Fixed segment identifier "HI". It is constant, so every instance reports the same name
    ''' regardless of its data.
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            SegName = "HI"
        End Get
    End Property
End Class
