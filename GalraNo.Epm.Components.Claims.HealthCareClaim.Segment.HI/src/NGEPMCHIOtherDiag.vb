' Holds up to twelve diagnosis entries, each a qualifier enum paired with a code string, and
' exposes them through the _NGEPMIHISegment interface as composite elements HI01 through HI12 with
' five sub-elements each. Callers fill the public QualCodeN and IndustryCodeN properties. The
' private interface properties turn each qualifier into the text "ABF" or "BF" and back, and pass
' each code through unchanged. Sub-elements 03 to 05 of every composite always read as empty and
' ignore writes. PrintString hands the whole object and both delimiters to SuppressPrintFields.
' SegmentParent must be assigned before Required is set to True, because that setter calls into
' the parent.
Option Explicit On

''' <summary>
''' The interface members are declared Private, so code reaches the HI element strings only through
''' an _NGEPMIHISegment reference. The typed qualifier and code values are read and written through
''' the public properties instead.
''' </summary>
Public Class NGEPMCHIOtherDiag
    Implements _NGEPMIHISegment

    ''' <summary>
    ''' Stays Nothing until SegmentParent is assigned. Assigning True to Required dereferences it,
    ''' so a True assignment made before a parent exists raises NullReferenceException.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent    'The parent Segment. Every Segment has to have a parent
    ''' <summary>
    ''' Starts as False. Clearing this flag later does not undo any count already added to the
    ''' parent.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' The code strings start as Nothing. The HIxx02 getters return them verbatim, so an entry that
    ''' was never filled reaches printing as Nothing, not as an empty string.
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
    ''' The qualifier fields start at the enum's zero value. HIxx01 reads as Nothing unless that
    ''' value is one of the two members the interface getters map.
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


    ''' <summary>
    ''' Stores any enum value without a check, including integers cast to the enum. Only the ICD10
    ''' and ICD9 members produce text in HI0101.
    ''' </summary>
    Public Property QualCode1() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode1 = meIndustryQualCode1
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing is trimmed, validated or length-checked here, so whatever is stored goes out
    ''' unchanged as HI0102. It is also not tied to QualCode1: a code may be set while its qualifier
    ''' is unset, and the reverse.
    ''' </summary>
    Public Property IndustryCode1() As String
        Get
            IndustryCode1 = msIndustryCode1
        End Get
        Set(ByVal Value As String)
            msIndustryCode1 = Value
        End Set
    End Property


    ''' <summary>
    ''' Second pair. HI0201 reads this through the same two-way mapping used for the first pair.
    ''' </summary>
    Public Property QualCode2() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode2 = meIndustryQualCode2
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Feeds HI0202 unchanged. Setting it does not affect QualCode2.
    ''' </summary>
    Public Property IndustryCode2() As String
        Get
            IndustryCode2 = msIndustryCode2
        End Get
        Set(ByVal Value As String)
            msIndustryCode2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Third pair, read by HI0301. Values outside the two mapped members produce Nothing there.
    ''' </summary>
    Public Property QualCode3() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode3 = meIndustryQualCode3
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode3 = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed verbatim to HI0302.
    ''' </summary>
    Public Property IndustryCode3() As String
        Get
            IndustryCode3 = msIndustryCode3
        End Get
        Set(ByVal Value As String)
            msIndustryCode3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Fourth qualifier. Assigning through this property bypasses the text check that the HI0401
    ''' setter applies.
    ''' </summary>
    Public Property QualCode4() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode4 = meIndustryQualCode4
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode4 = Value
        End Set
    End Property
    ''' <summary>
    ''' Fourth code string, mirrored by HI0402.
    ''' </summary>
    Public Property IndustryCode4() As String
        Get
            IndustryCode4 = msIndustryCode4
        End Get
        Set(ByVal Value As String)
            msIndustryCode4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fifth qualifier, translated by HI0501.
    ''' </summary>
    Public Property QualCode5() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode5 = meIndustryQualCode5
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode5 = Value
        End Set
    End Property
    ''' <summary>
    ''' Fifth code, exposed as HI0502.
    ''' </summary>
    Public Property IndustryCode5() As String
        Get
            IndustryCode5 = msIndustryCode5
        End Get
        Set(ByVal Value As String)
            msIndustryCode5 = Value
        End Set
    End Property


    ''' <summary>
    ''' Sixth qualifier, translated by HI0601.
    ''' </summary>
    Public Property QualCode6() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode6 = meIndustryQualCode6
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode6 = Value
        End Set
    End Property
    ''' <summary>
    ''' Sixth code, exposed as HI0602.
    ''' </summary>
    Public Property IndustryCode6() As String
        Get
            IndustryCode6 = msIndustryCode6
        End Get
        Set(ByVal Value As String)
            msIndustryCode6 = Value
        End Set
    End Property


    ''' <summary>
    ''' Seventh qualifier, translated by HI0701.
    ''' </summary>
    Public Property QualCode7() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode7 = meIndustryQualCode7
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode7 = Value
        End Set
    End Property
    ''' <summary>
    ''' Seventh code, exposed as HI0702.
    ''' </summary>
    Public Property IndustryCode7() As String
        Get
            IndustryCode7 = msIndustryCode7
        End Get
        Set(ByVal Value As String)
            msIndustryCode7 = Value
        End Set
    End Property
    ''' <summary>
    ''' Eighth qualifier, translated by HI0801.
    ''' </summary>
    Public Property QualCode8() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode8 = meIndustryQualCode8
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode8 = Value
        End Set
    End Property
    ''' <summary>
    ''' Eighth code, exposed as HI0802.
    ''' </summary>
    Public Property IndustryCode8() As String
        Get
            IndustryCode8 = msIndustryCode8
        End Get
        Set(ByVal Value As String)
            msIndustryCode8 = Value
        End Set
    End Property
    ''' <summary>
    ''' Ninth qualifier, translated by HI0901.
    ''' </summary>
    Public Property QualCode9() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode9 = meIndustryQualCode9
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode9 = Value
        End Set
    End Property
    ''' <summary>
    ''' Ninth code, exposed as HI0902.
    ''' </summary>
    Public Property IndustryCode9() As String
        Get
            IndustryCode9 = msIndustryCode9
        End Get
        Set(ByVal Value As String)
            msIndustryCode9 = Value
        End Set
    End Property


    ''' <summary>
    ''' Tenth qualifier, translated by HI1001.
    ''' </summary>
    Public Property QualCode10() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode10 = meIndustryQualCode10
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode10 = Value
        End Set
    End Property
    ''' <summary>
    ''' Tenth code, exposed as HI1002.
    ''' </summary>
    Public Property IndustryCode10() As String
        Get
            IndustryCode10 = msIndustryCode10
        End Get
        Set(ByVal Value As String)
            msIndustryCode10 = Value
        End Set
    End Property


    ''' <summary>
    ''' Eleventh qualifier, translated by HI1101.
    ''' </summary>
    Public Property QualCode11() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode11 = meIndustryQualCode11
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode11 = Value
        End Set
    End Property
    ''' <summary>
    ''' Eleventh code, exposed as HI1102.
    ''' </summary>
    Public Property IndustryCode11() As String
        Get
            IndustryCode11 = msIndustryCode11
        End Get
        Set(ByVal Value As String)
            msIndustryCode11 = Value
        End Set
    End Property


    ''' <summary>
    ''' Twelfth and last qualifier, translated by HI1201. No slot exists beyond twelve.
    ''' </summary>
    Public Property QualCode12() As NGEPMCHISegments.HIDiagTypeQualCode
        Get
            QualCode12 = meIndustryQualCode12
        End Get
        Set(ByVal Value As NGEPMCHISegments.HIDiagTypeQualCode)
            meIndustryQualCode12 = Value
        End Set
    End Property
    ''' <summary>
    ''' Twelfth code, exposed as HI1202.
    ''' </summary>
    Public Property IndustryCode12() As String
        Get
            IndustryCode12 = msIndustryCode12
        End Get
        Set(ByVal Value As String)
            msIndustryCode12 = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain reference holder, which must be set before Required is made True. Swapping the parent
    ''' later does not move any count already added to the earlier parent.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter only reports the flag. The setter also adjusts the parent's segment count, so the
    ''' order of assignment matters.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored first, so it reflects the new value even if the parent call below
            ' throws.
            mbRequired = Value
            ' The parent count rises on every True assignment, even when the flag was already
            ' True. Assigning True twice and then False leaves the parent raised by two, because a
            ' False assignment never decrements it.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter turns the enum into element text. For example, QualCode1 set to
    ''' mmHIQualCodeDiagnosisICD10 yields "ABF", and mmHIQualCodeDiagnosisICD9 yields "BF". Any
    ''' other value yields vbNullString, which is Nothing rather than an empty string.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0101() As String Implements _NGEPMIHISegment.HI0101
        Get
            Select Case QualCode1
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0101 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0101 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0101 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' The setter accepts only the exact strings "ABF" and "BF". An empty string, Nothing
            ' or any other text reaches Case Else and throws ArgumentException, and QualCode1
            ' keeps its earlier value.
            Select Case Value
                Case "ABF"
                    QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode1 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Passes IndustryCode1 through in both directions with no transformation, so writing then
    ''' reading returns the same string.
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
    ''' The getter always returns String.Empty and the setter discards its value, so a write here is
    ''' lost and a later read still gives "". These unused sub-elements read as empty strings, while
    ''' an unmapped qualifier reads as Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0103() As String Implements _NGEPMIHISegment.HI0103
        Get
            _NGEPMIHISegment_HI0103 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Same fixed empty behaviour as HI0103. A value written here is never stored.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0104() As String Implements _NGEPMIHISegment.HI0104
        Get
            _NGEPMIHISegment_HI0104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Fixed empty sub-element. It is kept only so every composite offers five positions.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0105() As String Implements _NGEPMIHISegment.HI0105
        Get
            _NGEPMIHISegment_HI0105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as HI0101, applied to QualCode2. Reading gives "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0201() As String Implements _NGEPMIHISegment.HI0201
        Get
            Select Case QualCode2
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0201 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0201 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0201 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Any text other than "ABF" or "BF" throws ArgumentException and leaves QualCode2
            ' unchanged.
            Select Case Value
                Case "ABF"
                    QualCode2 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode2 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode2 in both directions.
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
    ''' Always empty, and writes are dropped.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0203() As String Implements _NGEPMIHISegment.HI0203
        Get
            _NGEPMIHISegment_HI0203 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always empty, and writes are dropped.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0204() As String Implements _NGEPMIHISegment.HI0204
        Get
            _NGEPMIHISegment_HI0204 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always empty, and writes are dropped.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0205() As String Implements _NGEPMIHISegment.HI0205
        Get
            _NGEPMIHISegment_HI0205 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode3 the same way. For example, ICD9 gives "BF".
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0301() As String Implements _NGEPMIHISegment.HI0301
        Get
            Select Case QualCode3
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0301 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0301 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0301 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only an exact match sets QualCode3. Anything else throws ArgumentException before
            ' any assignment.
            Select Case Value
                Case "ABF"
                    QualCode3 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode3 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode3.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0302() As String Implements _NGEPMIHISegment.HI0302
        Get
            _NGEPMIHISegment_HI0302 = IndustryCode3
        End Get
        Set(ByVal Value As String)
            IndustryCode3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed empty sub-element. The setter ignores its input.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0303() As String Implements _NGEPMIHISegment.HI0303
        Get
            _NGEPMIHISegment_HI0303 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Fixed empty sub-element. The setter ignores its input.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0304() As String Implements _NGEPMIHISegment.HI0304
        Get
            _NGEPMIHISegment_HI0304 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Fixed empty sub-element. The setter ignores its input.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0305() As String Implements _NGEPMIHISegment.HI0305
        Get
            _NGEPMIHISegment_HI0305 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode4 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0401() As String Implements _NGEPMIHISegment.HI0401
        Get
            Select Case QualCode4
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0401 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0401 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0401 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Rejects any text other than the two codes with ArgumentException, so QualCode4 only
            ' changes on a match.
            Select Case Value
                Case "ABF"
                    QualCode4 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode4 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode4.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0402() As String Implements _NGEPMIHISegment.HI0402
        Get
            _NGEPMIHISegment_HI0402 = IndustryCode4
        End Get
        Set(ByVal Value As String)
            IndustryCode4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0403() As String Implements _NGEPMIHISegment.HI0403
        Get
            _NGEPMIHISegment_HI0403 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0404() As String Implements _NGEPMIHISegment.HI0404
        Get
            _NGEPMIHISegment_HI0404 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0405() As String Implements _NGEPMIHISegment.HI0405
        Get
            _NGEPMIHISegment_HI0405 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode5 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0501() As String Implements _NGEPMIHISegment.HI0501
        Get
            Select Case QualCode5
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0501 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0501 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0501 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode5. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode5 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode5 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode5.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0502() As String Implements _NGEPMIHISegment.HI0502
        Get
            _NGEPMIHISegment_HI0502 = IndustryCode5
        End Get
        Set(ByVal Value As String)
            IndustryCode5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0503() As String Implements _NGEPMIHISegment.HI0503
        Get
            _NGEPMIHISegment_HI0503 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0504() As String Implements _NGEPMIHISegment.HI0504
        Get
            _NGEPMIHISegment_HI0504 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0505() As String Implements _NGEPMIHISegment.HI0505
        Get
            _NGEPMIHISegment_HI0505 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode6 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0601() As String Implements _NGEPMIHISegment.HI0601
        Get
            Select Case QualCode6
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0601 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0601 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0601 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode6. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode6 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode6 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode6.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0602() As String Implements _NGEPMIHISegment.HI0602
        Get
            _NGEPMIHISegment_HI0602 = IndustryCode6
        End Get
        Set(ByVal Value As String)
            IndustryCode6 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0603() As String Implements _NGEPMIHISegment.HI0603
        Get
            _NGEPMIHISegment_HI0603 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0604() As String Implements _NGEPMIHISegment.HI0604
        Get
            _NGEPMIHISegment_HI0604 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0605() As String Implements _NGEPMIHISegment.HI0605
        Get
            _NGEPMIHISegment_HI0605 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode7 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0701() As String Implements _NGEPMIHISegment.HI0701
        Get
            Select Case QualCode7
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0701 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0701 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0701 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode7. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode7 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode7 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode7.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0702() As String Implements _NGEPMIHISegment.HI0702
        Get
            _NGEPMIHISegment_HI0702 = IndustryCode7
        End Get
        Set(ByVal Value As String)
            IndustryCode7 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0703() As String Implements _NGEPMIHISegment.HI0703
        Get
            _NGEPMIHISegment_HI0703 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0704() As String Implements _NGEPMIHISegment.HI0704
        Get
            _NGEPMIHISegment_HI0704 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0705() As String Implements _NGEPMIHISegment.HI0705
        Get
            _NGEPMIHISegment_HI0705 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps QualCode8 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0801() As String Implements _NGEPMIHISegment.HI0801
        Get
            Select Case QualCode8
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0801 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0801 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0801 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode8. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode8 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode8 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode8.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0802() As String Implements _NGEPMIHISegment.HI0802
        Get
            _NGEPMIHISegment_HI0802 = IndustryCode8
        End Get
        Set(ByVal Value As String)
            IndustryCode8 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0803() As String Implements _NGEPMIHISegment.HI0803
        Get
            _NGEPMIHISegment_HI0803 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0804() As String Implements _NGEPMIHISegment.HI0804
        Get
            _NGEPMIHISegment_HI0804 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0805() As String Implements _NGEPMIHISegment.HI0805
        Get
            _NGEPMIHISegment_HI0805 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    ''' <summary>
    ''' Maps QualCode9 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0901() As String Implements _NGEPMIHISegment.HI0901
        Get
            Select Case QualCode9
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI0901 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI0901 = "BF"
                Case Else
                    _NGEPMIHISegment_HI0901 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode9. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode9 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode9 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode9.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0902() As String Implements _NGEPMIHISegment.HI0902
        Get
            _NGEPMIHISegment_HI0902 = IndustryCode9
        End Get
        Set(ByVal Value As String)
            IndustryCode9 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0903() As String Implements _NGEPMIHISegment.HI0903
        Get
            _NGEPMIHISegment_HI0903 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0904() As String Implements _NGEPMIHISegment.HI0904
        Get
            _NGEPMIHISegment_HI0904 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI0905() As String Implements _NGEPMIHISegment.HI0905
        Get
            _NGEPMIHISegment_HI0905 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    ''' <summary>
    ''' Maps QualCode10 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1001() As String Implements _NGEPMIHISegment.HI1001
        Get
            Select Case QualCode10
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI1001 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI1001 = "BF"
                Case Else
                    _NGEPMIHISegment_HI1001 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode10. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode10 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode10 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode10.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1002() As String Implements _NGEPMIHISegment.HI1002
        Get
            _NGEPMIHISegment_HI1002 = IndustryCode10
        End Get
        Set(ByVal Value As String)
            IndustryCode10 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1003() As String Implements _NGEPMIHISegment.HI1003
        Get
            _NGEPMIHISegment_HI1003 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1004() As String Implements _NGEPMIHISegment.HI1004
        Get
            _NGEPMIHISegment_HI1004 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1005() As String Implements _NGEPMIHISegment.HI1005
        Get
            _NGEPMIHISegment_HI1005 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    ''' <summary>
    ''' Maps QualCode11 to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1101() As String Implements _NGEPMIHISegment.HI1101
        Get
            Select Case QualCode11
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI1101 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI1101 = "BF"
                Case Else
                    _NGEPMIHISegment_HI1101 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode11. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode11 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode11 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode11.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1102() As String Implements _NGEPMIHISegment.HI1102
        Get
            _NGEPMIHISegment_HI1102 = IndustryCode11
        End Get
        Set(ByVal Value As String)
            IndustryCode11 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1103() As String Implements _NGEPMIHISegment.HI1103
        Get
            _NGEPMIHISegment_HI1103 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1104() As String Implements _NGEPMIHISegment.HI1104
        Get
            _NGEPMIHISegment_HI1104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1105() As String Implements _NGEPMIHISegment.HI1105
        Get
            _NGEPMIHISegment_HI1105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    ''' <summary>
    ''' Maps the last qualifier, QualCode12, to "ABF", "BF" or Nothing.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1201() As String Implements _NGEPMIHISegment.HI1201
        Get
            Select Case QualCode12
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                    _NGEPMIHISegment_HI1201 = "ABF"
                Case NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                    _NGEPMIHISegment_HI1201 = "BF"
                Case Else
                    _NGEPMIHISegment_HI1201 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "ABF" or "BF" update QualCode12. Other input throws ArgumentException.
            Select Case Value
                Case "ABF"
                    QualCode12 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD10
                Case "BF"
                    QualCode12 = NGEPMCHISegments.HIDiagTypeQualCode.mmHIQualCodeDiagnosisICD9
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Mirrors IndustryCode12, the final code slot.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1202() As String Implements _NGEPMIHISegment.HI1202
        Get
            _NGEPMIHISegment_HI1202 = IndustryCode12
        End Get
        Set(ByVal Value As String)
            IndustryCode12 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1203() As String Implements _NGEPMIHISegment.HI1203
        Get
            _NGEPMIHISegment_HI1203 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1204() As String Implements _NGEPMIHISegment.HI1204
        Get
            _NGEPMIHISegment_HI1204 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads "" and ignores writes.
    ''' </summary>
    Private Property _NGEPMIHISegment_HI1205() As String Implements _NGEPMIHISegment.HI1205
        Get
            _NGEPMIHISegment_HI1205 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    ''' <summary>
    ''' Builds the output text by passing this whole object and both delimiters to
    ''' SuppressPrintFields. The result therefore reflects whatever the interface properties return
    ''' at the moment of the call, so every qualifier and code should be assigned before it is read.
    ''' Nothing is cached: each read rebuilds the text.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
        Get
            _NGEPMIHISegment_Item = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required property, so setting True through the interface
    ''' increments the parent's count exactly as a direct assignment does.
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
    ''' Always returns the fixed name "HI", whatever entries are filled.
    ''' </summary>
    Private ReadOnly Property _NGEPMIHISegment_SegName() As String Implements _NGEPMIHISegment.SegName
        Get
            _NGEPMIHISegment_SegName = "HI"
        End Get
    End Property
End Class
