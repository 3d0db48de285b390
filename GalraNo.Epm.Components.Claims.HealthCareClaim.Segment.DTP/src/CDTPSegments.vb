''' <summary>
''' Models the X12 DTP (date/time) segment of a health care claim as one class per date qualifier.
''' Each class implements _NGEPMIDTPSegment, so generic code can read and write DTP01, DTP02, DTP03,
''' Required and SegName without knowing the concrete class. Most classes fix DTP01 and DTP02 as
''' constants and store only the DTP03 text. NGEPMCDTPAccident and NGEPMCDTPDentClmSvc keep DTP02 as
''' an enum and translate codes both ways, and NGEPMCDTPAssumed keeps DTP01 as an enum. Each class
''' holds a NGEPMISegmentParent that must be assigned before Required is set to True, because that
''' setter calls the parent's IncrementSegmentCount.
''' </summary>
Public Class NGEPMCDTPAccident : Implements _NGEPMIDTPSegment

    ''' <summary>
    ''' Holds the DTP02 choice as an enum rather than as text. The interface DTP02 property converts
    ''' between this value and the codes "D8" and "DT", so the public property and the interface
    ''' view read the same state.
    ''' </summary>
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident
    ''' <summary>
    ''' DTP03 text, stored exactly as assigned. Nothing here checks it against the format chosen in
    ''' meDateTimePeriodFmt, so a caller choosing "DT" must supply date-and-time text itself.
    ''' </summary>
    Private msDateTime As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent that this segment reports its count into. It starts as Nothing and must be assigned
    ''' through SegmentParent before Required is set to True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Replacing the parent does not move any count already added to the old parent. Only later
    ''' True assignments to Required reach the new one.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' Every assignment of True increments the parent's count, even when mbRequired was
            ' already True, so setting it True twice adds 2. Assigning False never decrements.
            ' With no parent assigned, the call fails with a NullReferenceException after
            ' mbRequired has already been changed.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "439", "Accident (Use When Qualifier Is Appropriate)"
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            ' A constant, so the qualifier cannot be changed on this class. The interface DTP01
            ' below returns the same text.
            Return "439"   'Accident (Use When Qualifier Is Appropriate)
        End Get
    End Property
    ''' <summary>
    ''' Generic segment code sees DTP01 through this interface member. Its setter discards the
    ''' incoming text, so DTP01 reads "439" whatever is written, and no error is raised.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            Return "439"   'Accident (Use When Qualifier Is Appropriate)
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "", "DateTime Period Format Qualifier"
    ''' </summary>
    Public Property DateTimePeriodFmt() As NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident
        Get
            DateTimePeriodFmt = meDateTimePeriodFmt
        End Get
        Set(ByVal peNewValue As NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident)
            meDateTimePeriodFmt = peNewValue
        End Set
    End Property
    ''' <summary>
    ''' Translates the enum to the wire code on read and parses the wire code back into the enum on
    ''' write. A value set as text through the interface therefore reappears through
    ''' DateTimePeriodFmt, and vice versa.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' For example, after DTP02 is set to "DT", meDateTimePeriodFmt holds
            ' mmDTPDateTimePeriodFormatAccidentDateTime and this getter returns "DT".
            Select Case DateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident.mmDTPDateTimePeriodFormatAccidentDateOnly
                    Return "D8"
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident.mmDTPDateTimePeriodFormatAccidentDateTime
                    Return "DT"
                Case Else
                    ' Any enum value other than the two listed members, such as a number cast in
                    ' from outside them, produces Nothing rather than an error. A caller reading
                    ' DTP02 must allow for that.
                    Return Nothing
            End Select
        End Get
        Set(ByVal NewValue As String)
            ' Only the exact codes "D8" and "DT" are accepted, matched under the project's Option
            ' Compare setting. Nothing or empty text falls to Case Else.
            Select Case NewValue
                Case "D8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident.mmDTPDateTimePeriodFormatAccidentDateOnly

                Case "DT"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormatAccident.mmDTPDateTimePeriodFormatAccidentDateTime

                Case Else
                    ' The rejected text is embedded in the message, so a failed parse shows which
                    ' DTP02 code arrived. The field keeps its previous value because no assignment
                    ' runs before the throw.
                    Throw New ArgumentException("Unexpected value of '" & NewValue & "'" & " for NGEPMIDTPSegment_DTP02")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35, "", "DateTime Period"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            msDateTime = psNewValue
        End Set
    End Property
    ''' <summary>
    ''' Delegates to DateTimePeriod so the interface and the public property share msDateTime. A
    ''' value written through either is read back unchanged through the other.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Routes through the public Required setter, so the parent count increment happens whichever
    ''' way the flag is set.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the same "DTP" as every other class here. Code telling these segments apart must
    ''' therefore look at DTP01, not at the name.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment with qualifier "453" and a fixed "D8" format. Only DTP03 and Required hold state, so
''' callers set the date text and nothing else.
''' </summary>
Public Class NGEPMCDTPAcute : Implements _NGEPMIDTPSegment

    ''' <summary>
    ''' Date text for DTP03, kept as given. With DTP02 fixed to "D8", keeping it as an
    ''' eight-character date is up to the caller.
    ''' </summary>
    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' As in the other classes, each True assignment adds one to the parent's count and
            ' False adds nothing. SegmentParent must already be set.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374, AN, 3/3, "453", "Acute Manifestation"
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "453"   'Acute Manifestation
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Fixed text. The interface setter below ignores its argument, so DTP01 stays "453"
            ' whatever is written.
            Return "453"    'Acute Manifestation
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    ''' <summary>
    ''' Unlike the enum-based classes, this setter accepts any text without throwing and keeps "D8".
    ''' The output is "D8" regardless of what was written.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35, "", "Acute Manifestation"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            msDateTime = psNewValue
        End Set
    End Property
    ''' <summary>
    ''' Pass-through to DateTimePeriod, so both views read and write msDateTime.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Constant segment identifier shared with every class in this file.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "573" with a fixed "D8" format. It differs from NGEPMCDTPAcute only in
''' the qualifier text.
''' </summary>
Public Class NGEPMCDTPAdjudicate : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' Same counting rule as the other classes. The sequence True, False, True on one
            ' instance adds 2 to the parent, because False never subtracts.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "573", "Date Claim Paid" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "573"   'Date Claim Paid
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Constant qualifier. Assignments through the interface are discarded.
            Return "573"    'Date Claim Paid
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Fixed format code. A written value has no effect and raises no error.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251,  AN, 1/35, "", "Date  Expressed in Format CCYYMMDD"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            msDateTime = psNewValue
        End Set
    End Property
    ''' <summary>
    ''' Shares msDateTime with DateTimePeriod, so the interface and the public property never
    ''' diverge.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Interface path into the public setter, so the parent count rule applies here too.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "435" with a date-only "D8" format. NGEPMCDTPAdmissionDateHour emits
''' the same qualifier with "DT" instead.
''' </summary>
Public Class NGEPMCDTPAdmission : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "435", "Admission " 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Same qualifier text as NGEPMCDTPAdmissionDateHour, so the two classes can only be
            ' told apart by DTP02.
            Return "435"   'Admission
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Must stay equal to DateTimeQual above. Both return the literal independently, so
            ' changing one alone would make the public and interface views disagree.
            Return "435"    'Date Admission
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"    'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Constant "D8". The empty setter means DTP02 cannot be switched to a date-time format
            ' on this class.
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251,  AN, 1/35,"", "Date  Expressed in Format CCYYMMDD"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Stored unchanged. Because DTP02 is fixed at "D8", text carrying a time part would
            ' disagree with the declared format.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Segment identifier, identical across all classes here.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' Same qualifier "435" as NGEPMCDTPAdmission, but with DTP02 fixed to "DT", which in X12 means
''' date and time as CCYYMMDDHHMM. DTP03 text must therefore carry hour and minute digits.
''' </summary>
Public Class NGEPMCDTPAdmissionDateHour : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                ' A True assignment reaches the parent immediately, so the parent must be wired
                ' first, or a NullReferenceException follows.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Matches the interface DTP01 below. Both literals must be changed together.
            Return "435"
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            Return "435"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            ' Public view of the fixed format. The interface DTP02 returns the same "DT".
            Return "DT"
        End Get
    End Property
    ''' <summary>
    ''' Writes are discarded, so DTP02 stays "DT" even if "D8" is written through the interface.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Return "DT"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Kept as given, with no check that it has the twelve characters that "DT" calls for.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Interface access to Required goes through the public setter, keeping the parent count in
    ''' step.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "866" with a fixed "D8" format. Apart from the qualifier, it has the
''' same shape as NGEPMCDTPAcute.
''' </summary>
Public Class NGEPMCDTPAssessment : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' Each True assignment increments the parent's count once. The class keeps no record
            ' of whether it has already counted itself.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "866", "Assessment" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "866"   'Assessment
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Constant qualifier. Assigning through the interface leaves it at "866".
            Return "866"    'Assessment
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250,  AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    ''' <summary>
    ''' The setter discards its input, so DTP02 always reads "D8".
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35, "", "Assessment"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' No validation on assignment. The length range 1/35 in the summary is not enforced
            ' here.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Delegates to the public Required, so the increment side effect is not bypassed.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Same fixed identifier as every other class in this file.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' The one class here whose DTP01 is not a constant. The qualifier is an
''' NGEPMCDTPSegments.DTPDateTimeQualAssumed enum set per instance, while DTP02 stays fixed at "D8".
''' </summary>
Public Class NGEPMCDTPAssumed : Implements _NGEPMIDTPSegment

    ''' <summary>
    ''' Enum holding the qualifier. Its underlying numeric value is what appears as DTP01 text, so
    ''' the enum members' values must equal the qualifier codes.
    ''' </summary>
    Private meDateTimeQual As NGEPMCDTPSegments.DTPDateTimeQualAssumed
    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                ' Same precondition as elsewhere: SegmentParent must be set before Required
                ' becomes True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, VariousQual
    ''' </summary>
    Public Property DateTimeQual() As NGEPMCDTPSegments.DTPDateTimeQualAssumed
        Get
            ' Public access to the enum. Setting it here changes what the interface DTP01 returns
            ' on the next read.
            DateTimeQual = meDateTimeQual
        End Get
        Set(ByVal peNewValue As NGEPMCDTPSegments.DTPDateTimeQualAssumed)
            meDateTimeQual = peNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' CStr on an enum gives its underlying number in decimal, not the member name. A
            ' member with value N yields the plain digits of N with no padding, so a code written
            ' with a leading zero would not come back with it.
            Return CStr(meDateTimeQual)
        End Get
        Set(ByVal Value As String)
            ' CType from String converts the text as a number and then to the enum. Numeric text
            ' that matches no member is still stored, while non-numeric text such as "" throws
            ' InvalidCastException.
            meDateTimeQual = CType(Value, NGEPMCDTPSegments.DTPDateTimeQualAssumed)
        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Fixed format code. Only the qualifier varies on this class, never the format.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Stored unchanged and read back through both the public and interface properties.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Routes into the public setter so the parent count increment is applied.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "296" with a fixed "D8" format, following the same constant-qualifier
''' pattern as NGEPMCDTPAcute.
''' </summary>
Public Class NGEPMCDTPAuthorized : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' Setting True adds to the parent's count, and setting False leaves it as is, so the
            ' count only grows from this class.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "296", "Authorized Return to Work (Use When Qualifier Is Appropriate)" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "296"   'Authorized Return to Work (Use When Qualifier Is Appropriate)
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Constant. The interface setter below has no body, so writes are lost.
            Return "296"    'Authorized Return to Work (Use When Qualifier Is Appropriate)
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Always "D8". Unlike NGEPMCDTPAccident, no DTP02 text is validated or rejected here.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    '''  DTP03, Element 1251, AN, 1/35, "", "Authorized Return To Work (Use When Qualifier Is Appropriate)"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Backing text for DTP03, shared with the interface property.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Interface Required forwards to the public property and its parent side effect.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "607" with a fixed "D8" format. Only the date text and the Required
''' flag vary per instance.
''' </summary>
Public Class NGEPMCDTPCertification : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            ' Increment happens on every True assignment. The parent must exist at that moment.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "607", "Certification" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "607"   'Certification
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Fixed qualifier, the same as DateTimeQual above. Interface writes are discarded.
            Return "607"    'Certification
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Constant format code. No exception for mismatched input, since the value is ignored.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35, "", "Certification"
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Stored as given. Agreement with "D8" is left to whoever assigns it.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Goes through the public Required, so both access paths count the same way.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Identifier common to all DTP classes in this file.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' Qualifier "472" is fixed, but DTP02 is an enum selecting a single date ("D8") or a date range
''' ("RD8"). DTP03 holds text in whichever form was chosen.
''' </summary>
Public Class NGEPMCDTPDentClmSvc : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Uses NGEPMCDTPSegments.DTPDateTimePeriodFormat, not the Accident enum, so its members map to
    ''' "D8" and "RD8" rather than "D8" and "DT".
    ''' </summary>
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                ' As in every class here, each True assignment increments the parent once, and
                ' SegmentParent must be set first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 472 Service
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Constant qualifier. The interface DTP01 below returns the same "472".
            Return "472"
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' The setter beneath ignores its argument, so the qualifier cannot be overwritten
            ' through the interface.
            Return "472"
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property DateTimePeriodFmt() As NGEPMCDTPSegments.DTPDateTimePeriodFormat
        Get
            DateTimePeriodFmt = meDateTimePeriodFmt
        End Get
        Set(ByVal peNewValue As NGEPMCDTPSegments.DTPDateTimePeriodFormat)
            meDateTimePeriodFmt = peNewValue
        End Set
    End Property
    ''' <summary>
    ''' Two-way mapping like NGEPMCDTPAccident's DTP02, but with the range code. For example,
    ''' writing "RD8" stores mmDTPDateTimePeriodFormatBeginEnd, and the getter then returns "RD8".
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Reads the field directly rather than the DateTimePeriodFmt property. Both give the
            ' same value, since the property getter returns the field.
            Select Case meDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                    Return "D8"
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                    Return "RD8"
                Case Else
                    ' Any other enum value returns Nothing instead of a code.
                    Return Nothing
            End Select
        End Get
        Set(ByVal NewValue As String)
            ' Accepts only "D8" and "RD8". The code "DT", which NGEPMCDTPAccident accepts, throws
            ' here.
            Select Case NewValue
                Case "D8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                Case "RD8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                Case Else
                    ' The field is left unchanged when this throws, since no assignment runs
                    ' before it.
                    Throw New ArgumentException("Unexpected value of '" & NewValue & "'" & " for NGEPMIDTPSegment_DTP02")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' With "RD8", the X12 range form is two CCYYMMDD dates joined by a hyphen, 17 characters in
    ''' all; with "D8", it is 8 characters. The text is stored as given and not matched against the
    ''' chosen format.
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Forwards to the public Required so the parent count is raised on True.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Shared "DTP" identifier. The qualifier and format distinguish this class, not the name.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "360" with a fixed "D8" format. NGEPMCDTPDisabilityEnd has the same
''' shape with "361", and each holds one date, so a start and an end need one instance apiece.
''' </summary>
Public Class NGEPMCDTPDisability : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                ' A True assignment with no parent set throws after mbRequired is already True, so
                ' wire the parent first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "360", "Initial Disability Period Start" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "360"   'Initial Disability Period Start
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Constant, matching DateTimeQual. Interface writes are dropped.
            Return "360"    'Initial Disability Period Start
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250, AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Always returns "D8". Writing a range code here has no effect.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' Single-date text, stored without conversion or checks.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Delegates to the public setter, keeping the parent count side effect on this path.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    ''' <summary>
    ''' Same identifier as the start-of-period class, so only DTP01 separates the two.
    ''' </summary>
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment for qualifier "361" with a fixed "D8" format, the end-of-period counterpart of
''' NGEPMCDTPDisability.
''' </summary>
Public Class NGEPMCDTPDisabilityEnd : Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjNewValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjNewValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal pbNewValue As Boolean)
            mbRequired = pbNewValue
            If mbRequired Then
                ' Each True assignment raises the parent's count by one. False never lowers it.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' DTP01, Element 374,  AN, 3/3, "361", "Initial Disability Period End" 
    ''' </summary>
    Public ReadOnly Property DateTimeQual() As String
        Get
            Return "361"   'Initial Disability Period End
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' Fixed qualifier "361". The empty setter means a parsed value cannot change it.
            Return "361"    'Initial Disability Period End
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP02, Element 1250,  AN, 2/3, "D8", "Date Expressed in Format CCYYMMDD"
    ''' </summary>
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            Return "D8"     'Date Expressed in Format CCYYMMDD
        End Get
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Constant "D8", identical to the public DateTimePeriodFmt.
            Return "D8"   'Date Expressed in Format CCYYMMDD
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03, Element 1251, AN, 1/35, "", "Initial Disability Period End "
    ''' </summary>
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal psNewValue As String)
            ' End-date text stored unchanged. Nothing compares it with a start date held
            ' elsewhere.
            msDateTime = psNewValue
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal value As String)
            DateTimePeriod = value
        End Set
    End Property
    ''' <summary>
    ''' Public Required is used, so the increment rule holds for interface callers as well.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            ' Fixed segment identifier shared with every class in this file.
            Return "DTP"
        End Get
    End Property
End Class
