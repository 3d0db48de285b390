' Holds up to twelve code and date pairs for one HI segment and exposes them through the
' _NGEPMIHISegment interface so they can be printed. Each slot n pairs a caller-set IndustryCodeN
' and DateTimePeriodN with two constants, the qualifier "BH" and the format "D8". For each slot
' the interface elements HInn01 through HInn04 return those four values in that order, and HInn05
' is always empty. Callers must assign SegmentParent before setting Required to True, because that
' setter calls IncrementSegmentCount on the parent. Printing goes through PrintString, which hands
' this instance and both delimiters to modHISegment.SuppressPrintFields, and SegName reports "HI".
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Only the code and the period of each slot hold state. The qualifier and the format are literals
''' returned on every read, so nothing a caller assigns can change them.
''' </summary>
Public Class NGEPMCHIOccurInfo
    Implements _NGEPMIHISegment

#Region " Parent Reference"
    ''' <summary>
    ''' Parent that receives segment counts. It stays Nothing until SegmentParent is assigned, and
    ''' Required dereferences it without a check, so setting Required to True while it is Nothing
    ''' raises a NullReferenceException.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region "Occurrence Definition"
#End Region

#Region "Members supporting state implementing true/false"
    ''' <summary>
    ''' Backing flag for Required. It defaults to False, so a new instance adds nothing to the
    ''' parent's count until Required is set to True.
    ''' </summary>
    Private mbRequired As Boolean
#End Region

#Region "Segment Fields"
    'Diagnosis Information 1
    Private msIndustryCode1 As String
    ''' <summary>
    ''' Like every code and period field here, it starts as Nothing and is returned unchanged by its
    ''' property and by the matching HI element. No trimming, length check or date validation is
    ''' done anywhere in this class.
    ''' </summary>
    Private msDateTimePeriod1 As String

    'Diagnosis Information 2
    Private msIndustryCode2 As String
    ''' <summary>
    ''' Slot 2 data is reached through both IndustryCode2/DateTimePeriod2 and HI0202/HI0204. Both
    ''' paths read and write this same pair of fields.
    ''' </summary>
    Private msDateTimePeriod2 As String

    'Diagnosis Information 3
    Private msIndustryCode3 As String
    Private msDateTimePeriod3 As String

    'Diagnosis Information 4
    Private msIndustryCode4 As String
    Private msDateTimePeriod4 As String

    'Diagnosis Information 5
    Private msIndustryCode5 As String
    Private msDateTimePeriod5 As String

    'Diagnosis Information 6
    Private msIndustryCode6 As String
    Private msDateTimePeriod6 As String

    'Diagnosis Information 7
    Private msIndustryCode7 As String
    Private msDateTimePeriod7 As String

    'Diagnosis Information 8
    Private msIndustryCode8 As String
    Private msDateTimePeriod8 As String

    'Diagnosis Information 9
    Private msIndustryCode9 As String
    Private msDateTimePeriod9 As String

    'Diagnosis Information 10
    Private msIndustryCode10 As String
    Private msDateTimePeriod10 As String

    'Diagnosis Information 11
    Private msIndustryCode11 As String
    Private msDateTimePeriod11 As String

    'Diagnosis Information 12
    Private msIndustryCode12 As String
    ''' <summary>
    ''' Slot 12 is the last pair. This class implements elements only up to HI1205, so it carries at
    ''' most twelve pairs.
    ''' </summary>
    Private msDateTimePeriod12 As String


#End Region

#Region " Accessors "
    ''' <summary>
    ''' Fixed qualifier for slot 1, exposed as HI0101. That element's setter discards any value, so
    ''' the qualifier cannot be overridden from outside.
    ''' </summary>
    Public ReadOnly Property QualCode1() As String
        Get
            Return "BH"
        End Get
    End Property
    ''' <summary>
    ''' Slot 1 code, stored with no validation. An unset value comes back as Nothing rather than as
    ''' an empty string.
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
    ''' Fixed format marker for slot 1. It is returned even when DateTimePeriod1 is empty, so a
    ''' slot's qualifier and format are present whether or not its data is.
    ''' </summary>
    Public ReadOnly Property DateTimeFmt1() As String
        Get
            Return "D8"
        End Get
    End Property
    ''' <summary>
    ''' Stored as text exactly as given. Nothing here checks that its content matches the "D8"
    ''' format reported beside it.
    ''' </summary>
    Public Property DateTimePeriod1() As String
        Get
            Return msDateTimePeriod1
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Slot 2 repeats the slot 1 pattern: a constant qualifier and format, and a settable code and
    ''' period.
    ''' </summary>
    Public ReadOnly Property QualCode2() As String
        Get
            Return "BH"
        End Get
    End Property
    Public Property IndustryCode2() As String
        Get
            Return msIndustryCode2
        End Get
        Set(ByVal Value As String)
            msIndustryCode2 = Value
        End Set
    End Property
    Public ReadOnly Property DateTimeFmt2() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod2() As String
        Get
            Return msDateTimePeriod2
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod2 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode3() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt3() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod3() As String
        Get
            Return msDateTimePeriod3
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod3 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode4() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt4() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod4() As String
        Get
            Return msDateTimePeriod4
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod4 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode5() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt5() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod5() As String
        Get
            Return msDateTimePeriod5
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod5 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode6() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt6() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod6() As String
        Get
            Return msDateTimePeriod6
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod6 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode7() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt7() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod7() As String
        Get
            Return msDateTimePeriod7
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod7 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode8() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt8() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod8() As String
        Get
            Return msDateTimePeriod8
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod8 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode9() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt9() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod9() As String
        Get
            Return msDateTimePeriod9
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod9 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode10() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt10() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod10() As String
        Get
            Return msDateTimePeriod10
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod10 = Value
        End Set
    End Property
    Public ReadOnly Property QualCode11() As String
        Get
            Return "BH"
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
    Public ReadOnly Property DateTimeFmt11() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod11() As String
        Get
            Return msDateTimePeriod11
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod11 = Value
        End Set
    End Property
    ''' <summary>
    ''' Each QualCode property returns its own literal rather than a shared constant. Any change to
    ''' the qualifier must therefore be made in all twelve getters.
    ''' </summary>
    Public ReadOnly Property QualCode12() As String
        Get
            Return "BH"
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
    ''' The format literal is likewise repeated in each DateTimeFmt getter, so changing it means
    ''' editing all twelve.
    ''' </summary>
    Public ReadOnly Property DateTimeFmt12() As String
        Get
            Return "D8"
        End Get
    End Property
    Public Property DateTimePeriod12() As String
        Get
            Return msDateTimePeriod12
        End Get
        Set(ByVal Value As String)
            msDateTimePeriod12 = Value
        End Set
    End Property
#End Region

#Region " Required Property "
    ''' <summary>
    ''' Reference to the parent instance (Occurrence Info or Monetary Amount Info) - must be set as a property
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            ' Assign this before Required is set to True. Replacing the parent later does not move
            ' any count already added to the previous parent.
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Required - true/false
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored before the parent is touched. If the parent is Nothing, the
            ' resulting exception leaves mbRequired already True even though no count was added.
            mbRequired = value
            ' Only True assignments count. Every such assignment increments again, and setting
            ' False never decrements. Example: assigning True, then False, then True leaves the
            ' flag True and the parent's count raised by 2.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Element 01 of slot 1. The getter forwards to QualCode1 and the setter is empty, so writes
    ''' through the interface are silently dropped.
    ''' </summary>
    Private Property HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            Return Me.QualCode1
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Element 02 reads and writes the same field as IndustryCode1, so setting either one changes
    ''' what the other returns.
    ''' </summary>
    Private Property HI0102() As String Implements _NGEPMIHISegment.HI0102
        Get
            Return Me.IndustryCode1
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Element 03 behaves like element 01: it returns the format constant and ignores assigned
    ''' values.
    ''' </summary>
    Private Property HI0103() As String Implements _NGEPMIHISegment.HI0103
        Get
            Return Me.DateTimeFmt1
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Element 04 is the slot's second writable element. Its value goes through DateTimePeriod1 to
    ''' the shared field.
    ''' </summary>
    Private Property HI0104() As String Implements _NGEPMIHISegment.HI0104
        Get
            Return Me.DateTimePeriod1
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Element 05 has no backing data. HI0105 through HI1205 all return String.Empty and ignore
    ''' writes, whatever the slot holds.
    ''' </summary>
    Private Property HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' Slot 2's elements mirror slot 1 one for one: 01 is the qualifier, 02 the code, 03 the
    ''' format, 04 the period and 05 empty. Each is tied only to the slot 2 properties.
    ''' </summary>
    Private Property HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            Return Me.QualCode2
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0202() As String Implements _NGEPMIHISegment.HI0202
        Get
            Return Me.IndustryCode2
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode2 = Value
        End Set
    End Property


    Private Property HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            Return Me.DateTimeFmt2
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            Return Me.DateTimePeriod2
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod2 = Value
        End Set
    End Property


    Private Property HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' In the element name, the first two digits give the slot and the last two give the position.
    ''' For example, HI0302 is slot 3, position 02, and maps to IndustryCode3.
    ''' </summary>
    Private Property HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            Return Me.QualCode3
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0302() As String Implements _NGEPMIHISegment.HI0302
        Get
            Return Me.IndustryCode3
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode3 = Value
        End Set
    End Property


    Private Property HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            Return Me.DateTimeFmt3
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            Return Me.DateTimePeriod3
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod3 = Value
        End Set
    End Property


    Private Property HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            Return Me.QualCode4
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0402() As String Implements _NGEPMIHISegment.HI0402
        Get
            Return Me.IndustryCode4
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode4 = Value
        End Set
    End Property


    Private Property HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            Return Me.DateTimeFmt4
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            Return Me.DateTimePeriod4
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod4 = Value
        End Set
    End Property


    Private Property HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' The read-only elements still declare setters. They implement read-write interface members,
    ''' and Visual Basic requires the accessors to match, so an empty setter is the only way to keep
    ''' the constant fixed.
    ''' </summary>
    Private Property HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            Return Me.QualCode5
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0502() As String Implements _NGEPMIHISegment.HI0502
        Get
            Return Me.IndustryCode5
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode5 = Value
        End Set
    End Property


    Private Property HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            Return Me.DateTimeFmt5
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            Return Me.DateTimePeriod5
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod5 = Value
        End Set
    End Property


    Private Property HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            Return Me.QualCode6
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0602() As String Implements _NGEPMIHISegment.HI0602
        Get
            Return Me.IndustryCode6
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode6 = Value
        End Set
    End Property


    Private Property HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            Return Me.DateTimeFmt6
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            Return Me.DateTimePeriod6
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod6 = Value
        End Set
    End Property


    Private Property HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' When adding or editing a slot, each HInn element must forward to the slot nn properties. A
    ''' mismatched digit would silently read or write another slot's data.
    ''' </summary>
    Private Property HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            Return Me.QualCode7
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0702() As String Implements _NGEPMIHISegment.HI0702
        Get
            Return Me.IndustryCode7
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode7 = Value
        End Set
    End Property


    Private Property HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            Return Me.DateTimeFmt7
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            Return Me.DateTimePeriod7
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod7 = Value
        End Set
    End Property


    Private Property HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            Return Me.QualCode8
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0802() As String Implements _NGEPMIHISegment.HI0802
        Get
            Return Me.IndustryCode8
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode8 = Value
        End Set
    End Property


    Private Property HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            Return Me.DateTimeFmt8
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            Return Me.DateTimePeriod8
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod8 = Value
        End Set
    End Property


    Private Property HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            Return Me.QualCode9
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI0902() As String Implements _NGEPMIHISegment.HI0902
        Get
            Return Me.IndustryCode9
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode9 = Value
        End Set
    End Property


    Private Property HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            Return Me.DateTimeFmt9
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            Return Me.DateTimePeriod9
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod9 = Value
        End Set
    End Property


    Private Property HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' From slot 10 on, the slot number fills both leading digits, so HI1001 through HI1005 map to
    ''' the properties suffixed 10.
    ''' </summary>
    Private Property HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            Return Me.QualCode10
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI1002() As String Implements _NGEPMIHISegment.HI1002
        Get
            Return Me.IndustryCode10
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode10 = Value
        End Set
    End Property


    Private Property HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            Return Me.DateTimeFmt10
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            Return Me.DateTimePeriod10
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod10 = Value
        End Set
    End Property


    Private Property HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            Return Me.QualCode11
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI1102() As String Implements _NGEPMIHISegment.HI1102
        Get
            Return Me.IndustryCode11
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode11 = Value
        End Set
    End Property


    Private Property HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            Return Me.DateTimeFmt11
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            Return Me.DateTimePeriod11
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod11 = Value
        End Set
    End Property


    Private Property HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' This is the last slot, and HI1201 through HI1205 are the highest elements this class
    ''' implements.
    ''' </summary>
    Private Property HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            Return Me.QualCode12
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property

    Private Property HI1202() As String Implements _NGEPMIHISegment.HI1202
        Get
            Return Me.IndustryCode12
        End Get
        Set(ByVal Value As String)
            Me.IndustryCode12 = Value
        End Set
    End Property


    Private Property HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            Return Me.DateTimeFmt12
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    Private Property HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            Return Me.DateTimePeriod12
        End Get
        Set(ByVal Value As String)
            Me.DateTimePeriod12 = Value
        End Set
    End Property


    ''' <summary>
    ''' Like every 05 element, this reads as String.Empty regardless of slot 12's data.
    ''' </summary>
    Private Property HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'do nothing
        End Set
    End Property


    ''' <summary>
    ''' PrintString is implemented as a parameterized read-only property, and the caller chooses
    ''' both delimiters. All rendering is delegated to modHISegment.SuppressPrintFields. It receives
    ''' a reference to this instance, so it sees the field values current at the moment of the read.
    ''' </summary>
    Private ReadOnly Property Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            'do not print the trailing composite field delimiters
            Return modHISegment.SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface view of Required that routes through the public property. Setting it True through
    ''' the interface therefore also increments the parent's count, with the same repeat and
    ''' Nothing-parent behaviour.
    ''' </summary>
    Private Property NGEPMIHISegment_Required() As Boolean Implements _NGEPMIHISegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed segment name returned to interface callers. Unlike the data elements, it has no setter
    ''' at all.
    ''' </summary>
    Private ReadOnly Property NGEPMIHISegment_SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            Return "HI"
        End Get
    End Property

End Class
