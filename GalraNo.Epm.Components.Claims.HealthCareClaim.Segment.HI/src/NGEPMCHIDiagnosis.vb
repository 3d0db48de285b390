' Holds up to twelve diagnosis entries, each a qualifier enum paired with a code string, and
' exposes them through the _NGEPMIHISegment interface as the text elements HI0101 through HI1205
' of a segment named HI. Callers fill the typed QualCodeN and IndustryCodeN properties. The
' explicitly implemented interface members turn each qualifier into text on read and back into the
' enum on write, and pass each code string through unchanged. The third to fifth sub-elements of
' every composite are always empty. Printing is handed to modHISegment.SuppressPrintFields with
' this instance as argument. SegmentParent must be assigned before Required is set to True,
' because that setter reports to the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>
''' Every interface member is implemented by a Private property. Code holding the class type sees
''' only the typed QualCode, IndustryCode, SegmentParent and Required properties. Code holding
''' _NGEPMIHISegment sees only the text elements, PrintString, Required and SegName. Both views read
''' and write the same twenty-four slot fields, so a value set through one is visible through the
''' other.
''' </summary>
Public Class NGEPMCHIDiagnosis
    Implements _NGEPMIHISegment

#Region "Member Variables"
    ''' <summary>
    ''' Parent of this segment. The class never creates it and only calls IncrementSegmentCount on
    ''' it, from the Required setter. It stays Nothing until a caller assigns SegmentParent.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Backing flag for Required. The only write to it is in the Required setter, so both the
    ''' public and the interface paths reach the parent count update.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' Code text for diagnosis slots 1 to 12, one field per slot. Each starts as Nothing and is
    ''' exposed unchanged through IndustryCodeN and the matching HIxx02 interface element.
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
    ''' Qualifier for each of the twelve slots. Each starts at the enum's default value. If that
    ''' value is neither mmHIQualCodeDiagnosisICD10 nor mmHIQualCodeDiagnosisICD9, the matching
    ''' HIxx01 getter returns Nothing until a qualifier is assigned.
    ''' </summary>
    Private meIndustryQualCode1 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode2 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode3 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode4 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode5 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode6 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode7 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode8 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode9 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode10 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode11 As NGEPMCHISegments.HIDiagTypeQualCode
    Private meIndustryQualCode12 As NGEPMCHISegments.HIDiagTypeQualCode

#End Region 'Member Variables

#Region "Properties"

    ''' <summary>
    ''' Typed qualifier for slot 1. Any enum member is accepted without checks, but only
    ''' mmHIQualCodeDiagnosisICD10 and mmHIQualCodeDiagnosisICD9 produce text through HI0101.
    ''' </summary>
    Public Property QualCode1 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode1)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode1 = value
        End Set
    End Property

    ''' <summary>
    ''' Code for slot 1, stored exactly as given with no trimming, length or format check. HI0102
    ''' reads and writes this same value.
    ''' </summary>
    Public Property IndustryCode1 As String
        Get
            Return (msIndustryCode1)
        End Get
        Set(ByVal value As String)
            msIndustryCode1 = value
        End Set
    End Property

    ''' <summary>
    ''' Qualifier for slot 2. Slots 2 through 12 are rendered with the ABF/BF pair, while slot 1
    ''' uses ABK/BK. Moving a diagnosis from slot 1 to slot 2 therefore changes its emitted
    ''' qualifier text even though the enum value stays the same.
    ''' </summary>
    Public Property QualCode2 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode2)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode2 = value
        End Set
    End Property

    ''' <summary>
    ''' Code for slot 2, surfaced as HI0202. Setting it does not touch QualCode2, so the caller
    ''' keeps the qualifier and the code of a slot consistent.
    ''' </summary>
    Public Property IndustryCode2 As String
        Get
            Return (msIndustryCode2)
        End Get
        Set(ByVal value As String)
            msIndustryCode2 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 3 follows the slot 2 pattern: this qualifier feeds HI0301 and the next property feeds
    ''' HI0302.
    ''' </summary>
    Public Property QualCode3 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode3)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode3 = value
        End Set
    End Property

    Public Property IndustryCode3 As String
        Get
            Return (msIndustryCode3)
        End Get
        Set(ByVal value As String)
            msIndustryCode3 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 4 qualifier, read and written through HI0401.
    ''' </summary>
    Public Property QualCode4 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode4)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode4 = value
        End Set
    End Property

    Public Property IndustryCode4 As String
        Get
            Return (msIndustryCode4)
        End Get
        Set(ByVal value As String)
            msIndustryCode4 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 5 qualifier, translated by HI0501 with the same two-value mapping as slots 2 to 4.
    ''' </summary>
    Public Property QualCode5 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode5)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode5 = value
        End Set
    End Property

    Public Property IndustryCode5 As String
        Get
            Return (msIndustryCode5)
        End Get
        Set(ByVal value As String)
            msIndustryCode5 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 6 qualifier. As with every slot, assigning it does not check whether IndustryCode6 has
    ''' been filled.
    ''' </summary>
    Public Property QualCode6 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode6)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode6 = value
        End Set
    End Property

    Public Property IndustryCode6 As String
        Get
            Return (msIndustryCode6)
        End Get
        Set(ByVal value As String)
            msIndustryCode6 = value
        End Set
    End Property

    Public Property QualCode7 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode7)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode7 = value
        End Set
    End Property

    Public Property IndustryCode7 As String
        Get
            Return (msIndustryCode7)
        End Get
        Set(ByVal value As String)
            msIndustryCode7 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 8 qualifier. Slots do not have to be filled in order, and nothing here stops slot 8
    ''' from being set while slot 7 is left empty.
    ''' </summary>
    Public Property QualCode8 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode8)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode8 = value
        End Set
    End Property

    Public Property IndustryCode8 As String
        Get
            Return (msIndustryCode8)
        End Get
        Set(ByVal value As String)
            msIndustryCode8 = value
        End Set
    End Property

    Public Property QualCode9 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode9)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode9 = value
        End Set
    End Property

    Public Property IndustryCode9 As String
        Get
            Return (msIndustryCode9)
        End Get
        Set(ByVal value As String)
            msIndustryCode9 = value
        End Set
    End Property

    Public Property QualCode10 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode10)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode10 = value
        End Set
    End Property

    Public Property IndustryCode10 As String
        Get
            Return (msIndustryCode10)
        End Get
        Set(ByVal value As String)
            msIndustryCode10 = value
        End Set
    End Property

    Public Property QualCode11 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode11)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode11 = value
        End Set
    End Property

    Public Property IndustryCode11 As String
        Get
            Return (msIndustryCode11)
        End Get
        Set(ByVal value As String)
            msIndustryCode11 = value
        End Set
    End Property

    ''' <summary>
    ''' Slot 12 is the last slot. Nothing here is indexed or looped, so a thirteenth diagnosis would
    ''' need new fields, properties and interface members.
    ''' </summary>
    Public Property QualCode12 As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            Return (meIndustryQualCode12)
        End Get
        Set(ByVal value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode12 = value
        End Set
    End Property

    Public Property IndustryCode12 As String
        Get
            Return (msIndustryCode12)
        End Get
        Set(ByVal value As String)
            msIndustryCode12 = value
        End Set
    End Property

    ''' <summary>
    ''' Parent reference, used only by the Required setter. Assign it before setting Required to
    ''' True. Reassigning it later does not move a count already added to the previous parent.
    ''' </summary>
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            Return (mobjSegParent)
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Whether the segment is marked as required. Every assignment of True calls
    ''' IncrementSegmentCount, not only a change from False, so setting True twice adds two to the
    ''' parent's count. Assigning False stores the flag and leaves the count alone.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return (mbRequired)
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            ' The parent is used without a Nothing check. Setting True before SegmentParent is
            ' assigned raises NullReferenceException, and by then mbRequired has already been
            ' stored as True.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

#End Region 'Properties

#Region "Properties - NGEPMIHISegment"

    ''' <summary>
    ''' First qualifier element. The getter gives "ABK" for mmHIQualCodeDiagnosisICD10, "BK" for
    ''' mmHIQualCodeDiagnosisICD9, and Nothing for anything else. The setter is the inverse and
    ''' accepts only those two strings.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0101 As String Implements _NGEPMIHISegment.HI0101
        Get
            ' Example: with QualCode1 set to mmHIQualCodeDiagnosisICD9 this returns "BK". Writing
            ' "BK" back through the setter restores the same enum member, so a read followed by a
            ' write round-trips.
            Select Case QualCode1
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0101 = "ABK"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0101 = "BK"
                ' An unmapped qualifier yields Nothing here, which differs from the String.Empty
                ' returned by the 03 to 05 elements.
                Case Else
                    NGEPMIHISegment_HI0101 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Only the two slot 1 codes match. Nothing, an empty string, and "ABF" or "BF" (which
            ' slots 2 to 12 accept) all fall to Case Else.
            Select Case value
                Case "ABK"
                    Me.QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BK"
                    Me.QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    ' Unknown text throws ArgumentException before QualCode1 is assigned, so the
                    ' previous qualifier survives a failed write.
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Code element for slot 1, passed straight through to IndustryCode1 in both directions with no
    ''' conversion. A Nothing written here reads back as Nothing.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0102 As String Implements _NGEPMIHISegment.HI0102
        Get
            NGEPMIHISegment_HI0102 = Me.IndustryCode1
        End Get
        Set(ByVal value As String)
            Me.IndustryCode1 = value
        End Set
    End Property

    ''' <summary>
    ''' Sub-elements 03 to 05 of every composite carry no data in this class. Their getters always
    ''' return String.Empty and their setters discard the value, so reading after a write returns
    ''' String.Empty rather than what was written.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0103 As String Implements _NGEPMIHISegment.HI0103
        Get
            NGEPMIHISegment_HI0103 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Same empty-read, ignored-write behaviour as HI0103. No field backs it, so nothing written
    ''' here is kept.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0104 As String Implements _NGEPMIHISegment.HI0104
        Get
            NGEPMIHISegment_HI0104 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0105 As String Implements _NGEPMIHISegment.HI0105
        Get
            NGEPMIHISegment_HI0105 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Second qualifier element. It maps the same two enum members to "ABF" and "BF", and HI0301
    ''' through HI1201 use this same pair.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0201 As String Implements _NGEPMIHISegment.HI0201
        Get
            Select Case QualCode2
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0201 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0201 = "BF"
                Case Else
                    NGEPMIHISegment_HI0201 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Example: writing "ABF" sets QualCode2 to mmHIQualCodeDiagnosisICD10, and reading
            ' HI0201 afterwards gives "ABF" again. Writing "ABK", which slot 1 accepts, throws
            ' here.
            Select Case value
                Case "ABF"
                    Me.QualCode2 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode2 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    ' Unknown text throws ArgumentException and leaves QualCode2 unchanged, the
                    ' same as every other qualifier setter.
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 2 code element. HI0202 and IndustryCode2 both write msIndustryCode2, so values set
    ''' through either are interchangeable.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0202 As String Implements _NGEPMIHISegment.HI0202
        Get
            NGEPMIHISegment_HI0202 = Me.IndustryCode2
        End Get
        Set(ByVal value As String)
            Me.IndustryCode2 = value
        End Set
    End Property

    ''' <summary>
    ''' Unused sub-element of slot 2. Like HI0103, it always reads String.Empty and ignores writes.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0203 As String Implements _NGEPMIHISegment.HI0203
        Get
            NGEPMIHISegment_HI0203 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0204 As String Implements _NGEPMIHISegment.HI0204
        Get
            NGEPMIHISegment_HI0204 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0205 As String Implements _NGEPMIHISegment.HI0205
        Get
            NGEPMIHISegment_HI0205 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 3 qualifier element. It reads QualCode3, and the setter changes QualCode3 only for
    ''' "ABF" or "BF".
    ''' </summary>
    Private Property NGEPMIHISegment_HI0301 As String Implements _NGEPMIHISegment.HI0301
        Get
            Select Case QualCode3
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0301 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0301 = "BF"
                Case Else
                    NGEPMIHISegment_HI0301 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode3 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode3 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 3 code, read and written through IndustryCode3 without change.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0302 As String Implements _NGEPMIHISegment.HI0302
        Get
            NGEPMIHISegment_HI0302 = Me.IndustryCode3
        End Get
        Set(ByVal value As String)
            Me.IndustryCode3 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0303 As String Implements _NGEPMIHISegment.HI0303
        Get
            NGEPMIHISegment_HI0303 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0304 As String Implements _NGEPMIHISegment.HI0304
        Get
            NGEPMIHISegment_HI0304 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0305 As String Implements _NGEPMIHISegment.HI0305
        Get
            NGEPMIHISegment_HI0305 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 4 qualifier element, with the ABF/BF mapping driven by QualCode4.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0401 As String Implements _NGEPMIHISegment.HI0401
        Get
            Select Case QualCode4
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0401 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0401 = "BF"
                Case Else
                    NGEPMIHISegment_HI0401 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode4 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode4 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 4 code pass-through. An unset slot reads as Nothing because msIndustryCode4 starts as
    ''' Nothing.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0402 As String Implements _NGEPMIHISegment.HI0402
        Get
            NGEPMIHISegment_HI0402 = Me.IndustryCode4
        End Get
        Set(ByVal value As String)
            Me.IndustryCode4 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0403 As String Implements _NGEPMIHISegment.HI0403
        Get
            NGEPMIHISegment_HI0403 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0404 As String Implements _NGEPMIHISegment.HI0404
        Get
            NGEPMIHISegment_HI0404 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0405 As String Implements _NGEPMIHISegment.HI0405
        Get
            NGEPMIHISegment_HI0405 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 5 qualifier element over QualCode5. For example, QualCode5 set to
    ''' mmHIQualCodeDiagnosisICD9 reads as "BF".
    ''' </summary>
    Private Property NGEPMIHISegment_HI0501 As String Implements _NGEPMIHISegment.HI0501
        Get
            Select Case QualCode5
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0501 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0501 = "BF"
                Case Else
                    NGEPMIHISegment_HI0501 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode5 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode5 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 5 code, mirroring IndustryCode5.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0502 As String Implements _NGEPMIHISegment.HI0502
        Get
            NGEPMIHISegment_HI0502 = Me.IndustryCode5
        End Get
        Set(ByVal value As String)
            Me.IndustryCode5 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0503 As String Implements _NGEPMIHISegment.HI0503
        Get
            NGEPMIHISegment_HI0503 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0504 As String Implements _NGEPMIHISegment.HI0504
        Get
            NGEPMIHISegment_HI0504 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0505 As String Implements _NGEPMIHISegment.HI0505
        Get
            NGEPMIHISegment_HI0505 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 6 qualifier element. The getter never throws; only the setter rejects values.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0601 As String Implements _NGEPMIHISegment.HI0601
        Get
            Select Case QualCode6
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0601 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0601 = "BF"
                Case Else
                    NGEPMIHISegment_HI0601 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode6 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode6 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 6 code, mirroring IndustryCode6 with no validation.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0602 As String Implements _NGEPMIHISegment.HI0602
        Get
            NGEPMIHISegment_HI0602 = Me.IndustryCode6
        End Get
        Set(ByVal value As String)
            Me.IndustryCode6 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0603 As String Implements _NGEPMIHISegment.HI0603
        Get
            NGEPMIHISegment_HI0603 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0604 As String Implements _NGEPMIHISegment.HI0604
        Get
            NGEPMIHISegment_HI0604 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0605 As String Implements _NGEPMIHISegment.HI0605
        Get
            NGEPMIHISegment_HI0605 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 7 qualifier element. A slot's qualifier and code are independent: if a code is set with
    ''' no mapped qualifier, HI0701 yields Nothing while HI0702 yields the code.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0701 As String Implements _NGEPMIHISegment.HI0701
        Get
            Select Case QualCode7
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0701 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0701 = "BF"
                Case Else
                    NGEPMIHISegment_HI0701 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode7 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode7 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 7 code, mirroring IndustryCode7.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0702 As String Implements _NGEPMIHISegment.HI0702
        Get
            NGEPMIHISegment_HI0702 = Me.IndustryCode7
        End Get
        Set(ByVal value As String)
            Me.IndustryCode7 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0703 As String Implements _NGEPMIHISegment.HI0703
        Get
            NGEPMIHISegment_HI0703 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0704 As String Implements _NGEPMIHISegment.HI0704
        Get
            NGEPMIHISegment_HI0704 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0705 As String Implements _NGEPMIHISegment.HI0705
        Get
            NGEPMIHISegment_HI0705 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 8 qualifier element over QualCode8, using the shared ABF/BF mapping.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0801 As String Implements _NGEPMIHISegment.HI0801
        Get
            Select Case QualCode8
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0801 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0801 = "BF"
                Case Else
                    NGEPMIHISegment_HI0801 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode8 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode8 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 8 code. Empty strings are stored as given, and no conversion to Nothing is made.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0802 As String Implements _NGEPMIHISegment.HI0802
        Get
            NGEPMIHISegment_HI0802 = Me.IndustryCode8
        End Get
        Set(ByVal value As String)
            Me.IndustryCode8 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0803 As String Implements _NGEPMIHISegment.HI0803
        Get
            NGEPMIHISegment_HI0803 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0804 As String Implements _NGEPMIHISegment.HI0804
        Get
            NGEPMIHISegment_HI0804 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0805 As String Implements _NGEPMIHISegment.HI0805
        Get
            NGEPMIHISegment_HI0805 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 9 qualifier element. A write of "BF" sets QualCode9 to mmHIQualCodeDiagnosisICD9.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0901 As String Implements _NGEPMIHISegment.HI0901
        Get
            Select Case QualCode9
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI0901 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI0901 = "BF"
                Case Else
                    NGEPMIHISegment_HI0901 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode9 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode9 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 9 code, mirroring IndustryCode9.
    ''' </summary>
    Private Property NGEPMIHISegment_HI0902 As String Implements _NGEPMIHISegment.HI0902
        Get
            NGEPMIHISegment_HI0902 = Me.IndustryCode9
        End Get
        Set(ByVal value As String)
            Me.IndustryCode9 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0903 As String Implements _NGEPMIHISegment.HI0903
        Get
            NGEPMIHISegment_HI0903 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0904 As String Implements _NGEPMIHISegment.HI0904
        Get
            NGEPMIHISegment_HI0904 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI0905 As String Implements _NGEPMIHISegment.HI0905
        Get
            NGEPMIHISegment_HI0905 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 10 qualifier element over QualCode10, with the same accepted pair and the same
    ''' exception on other text.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1001 As String Implements _NGEPMIHISegment.HI1001
        Get
            Select Case QualCode10
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI1001 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI1001 = "BF"
                Case Else
                    NGEPMIHISegment_HI1001 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode10 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode10 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 10 code, mirroring IndustryCode10.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1002 As String Implements _NGEPMIHISegment.HI1002
        Get
            NGEPMIHISegment_HI1002 = Me.IndustryCode10
        End Get
        Set(ByVal value As String)
            Me.IndustryCode10 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1003 As String Implements _NGEPMIHISegment.HI1003
        Get
            NGEPMIHISegment_HI1003 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1004 As String Implements _NGEPMIHISegment.HI1004
        Get
            NGEPMIHISegment_HI1004 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1005 As String Implements _NGEPMIHISegment.HI1005
        Get
            NGEPMIHISegment_HI1005 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 11 qualifier element over QualCode11.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1101 As String Implements _NGEPMIHISegment.HI1101
        Get
            Select Case QualCode11
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI1101 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI1101 = "BF"
                Case Else
                    NGEPMIHISegment_HI1101 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode11 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode11 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 11 code, mirroring IndustryCode11.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1102 As String Implements _NGEPMIHISegment.HI1102
        Get
            NGEPMIHISegment_HI1102 = Me.IndustryCode11
        End Get
        Set(ByVal value As String)
            Me.IndustryCode11 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1103 As String Implements _NGEPMIHISegment.HI1103
        Get
            NGEPMIHISegment_HI1103 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1104 As String Implements _NGEPMIHISegment.HI1104
        Get
            NGEPMIHISegment_HI1104 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1105 As String Implements _NGEPMIHISegment.HI1105
        Get
            NGEPMIHISegment_HI1105 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Slot 12 qualifier element, the last of the twelve translated qualifiers.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1201 As String Implements _NGEPMIHISegment.HI1201
        Get
            Select Case QualCode12
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    NGEPMIHISegment_HI1201 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    NGEPMIHISegment_HI1201 = "BF"
                Case Else
                    NGEPMIHISegment_HI1201 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "ABF"
                    Me.QualCode12 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    Me.QualCode12 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New System.ArgumentException("Unexpected value of '" & value & "' for NGEPMIHISegment_HI0101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Slot 12 code, mirroring IndustryCode12.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1202 As String Implements _NGEPMIHISegment.HI1202
        Get
            NGEPMIHISegment_HI1202 = Me.IndustryCode12
        End Get
        Set(ByVal value As String)
            Me.IndustryCode12 = value
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1203 As String Implements _NGEPMIHISegment.HI1203
        Get
            NGEPMIHISegment_HI1203 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property NGEPMIHISegment_HI1204 As String Implements _NGEPMIHISegment.HI1204
        Get
            NGEPMIHISegment_HI1204 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Final unused sub-element. No interface element beyond HI1205 exists in this class.
    ''' </summary>
    Private Property NGEPMIHISegment_HI1205 As String Implements _NGEPMIHISegment.HI1205
        Get
            NGEPMIHISegment_HI1205 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' The printable text is produced by passing this instance and both delimiters to
    ''' modHISegment.SuppressPrintFields. No formatting happens in this class itself; the delimiters
    ''' are handed on exactly as received.
    ''' </summary>
    Private ReadOnly Property NGEPMIHISegment_Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            NGEPMIHISegment_Item = modHISegment.SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface view of Required. It forwards to the public property, so setting True through the
    ''' interface also increments the parent's segment count and carries the same SegmentParent
    ''' precondition.
    ''' </summary>
    Private Property NGEPMIHISegment_Required As Boolean Implements _NGEPMIHISegment.Required
        Get
            NGEPMIHISegment_Required = Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' The segment identifier is the fixed text "HI", whatever slots are filled.
    ''' </summary>
    Private ReadOnly Property NGEPMIHISegment_SegName As String Implements _NGEPMIHISegment.SegName
        Get
            NGEPMIHISegment_SegName = "HI"
        End Get
    End Property

#End Region 'Properties - NGEPMIHISegment

End Class
