' Builds the date/time segments of a health-care claim. A keyed collection hands out one object
' per kind of date, and each object exposes the element values DTP01 to DTP03, a required flag and
' a segment name through the _NGEPMIDTPSegment interface. Each Add... factory constructs a class,
' stores it under an optional key and returns it. For the classes shown here, the caller must then
' set SegmentParent before setting Required to True, because that setter calls back into the
' parent to raise its segment count. DTP01 is a fixed qualifier string or, in NGEPMCDTPTest, an
' enum value. DTP02 is either fixed at "D8" or mapped between a format enum and "D8" or "RD8", and
' DTP03 carries the date text unchanged.
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Holds every date segment of one claim in a single Microsoft.VisualBasic.Collection. Segments of
''' any kind go in through the Add... factories and come out through Item, Count and enumeration.
''' Items are stored as their concrete class and read back through the _NGEPMIDTPSegment interface,
''' so a reader sees only DTP01 to DTP03, Required and SegName.
''' </summary>
Public Class NGEPMCDTPSegments
    Implements IEnumerable
    ''' <summary>
    ''' A Collection is 1-based, keeps insertion order and requires unique string keys. It holds
    ''' items added both with and without a key, and both kinds count toward Count.
    ''' </summary>
    Private mcolDTPSegments As New Collection

    ''' <summary>
    ''' Date is 0, so a newly created variable-format segment already holds Date and reports "D8"
    ''' until it is told otherwise. BeginEnd is 1 and maps to "RD8".
    ''' </summary>
    Public Enum DTPDateTimePeriodFormat
        mmDTPDateTimePeriodFormatDate = 0
        mmDTPDateTimePeriodFormatBeginEnd
    End Enum

    ''' <summary>
    ''' A separate 0/1 format choice, distinct from DTPDateTimePeriodFormat, with DateOnly as the
    ''' zero default.
    ''' </summary>
    Public Enum DTPDateTimePeriodFormatAccident
        mmDTPDateTimePeriodFormatAccidentDateOnly = 0
        mmDTPDateTimePeriodFormatAccidentDateTime
    End Enum

    ''' <summary>
    ''' The explicit values are the numbers that end up as DTP01 text when a class stores one of
    ''' these enums as its qualifier, as NGEPMCDTPTest does with DTPDateTimeQualTest.
    ''' </summary>
    Public Enum DTPDateTimeQualAssumed
        mmDTPDateTimeQualAssumedStrt = 90
        mmDTPDateTimeQualAssumednd = 91
    End Enum

    Public Enum DTPDateTimeQualOxygen
        mmDTPDateTimeQualOxygenTst = 119
        mmDTPDateTimeQualOxygenArteral = 480
        mmDTPDateTimeQualOxygenSaturation = 481
    End Enum

    ''' <summary>
    ''' NGEPMCDTPTest stores one of these and converts it to text for DTP01, so 738 is written as
    ''' "738" and 739 as "739".
    ''' </summary>
    Public Enum DTPDateTimeQualTest
        mmDTPDateTimeQualAssumedHemogloin = 738
        mmDTPDateTimeQualAssumedSeum = 739
    End Enum

    ''' <summary>
    ''' Builds an NGEPMIDTPSegment, stores it in the collection and returns it typed as the
    ''' interface. It applies the same key rule as AddDTPSegment.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIDTPSegment
        'create a new object
        Dim objNewMember As _NGEPMIDTPSegment
        objNewMember = New NGEPMIDTPSegment
        'set the properties passed into the method
        If Len(sKey) = 0 Then
            mcolDTPSegments.Add(objNewMember)
        Else
            ' A key that is already present makes Collection.Add raise an ArgumentException. The
            ' object is then not stored, and the assignment to Add below is never reached.
            mcolDTPSegments.Add(objNewMember, sKey)
        End If
        'return the object created
        Add = objNewMember
        ' This clears only the local variable. The collection and the caller still hold the
        ' object.
        objNewMember = Nothing
    End Function

    ''' <summary>
    ''' An Integer argument selects by position from 1 to Count, and a String argument selects by
    ''' key. A missing key or an out-of-range position raises an exception from the Collection. The
    ''' CType cannot fail for items added through this class, since every stored object implements
    ''' _NGEPMIDTPSegment.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIDTPSegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection
            Item = CType(mcolDTPSegments(vIndexKey), _NGEPMIDTPSegment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            ' Counts keyed and unkeyed items alike, and is 0 after KillSegments.
            Count = mcolDTPSegments.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the Collection's own enumerator, so For Each yields segments in the order they were
    ''' added. Each item comes out as Object and can be cast to _NGEPMIDTPSegment.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolDTPSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position. Later items shift down one place, so after Remove(1) the old
    ''' second item is Item(1). A position outside 1 to Count raises an exception.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolDTPSegments.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Overload resolution sends any String argument here, so Remove("2") looks up a key named "2"
    ''' rather than the second position.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)
        mcolDTPSegments.Remove(sKey)
    End Sub

''' <summary>
''' Empties the collection in one call, and Count drops to 0. Segments still referenced by a caller
''' stay usable, but they are no longer reachable through this collection.
''' </summary>
Public Sub KillSegments()
    'destroys all individual objects
    'we must do this, because in an object hierarchy,
    'VB will not destroy child objects automatically
    Dim objSegment As _NGEPMIDTPSegment
    mcolDTPSegments.Clear()
    objSegment = Nothing
End Sub
''' <summary>
''' Shared storage step for every public Add... factory. An empty or Nothing key stores without a
''' key, and a duplicate key raises before anything is stored.
''' </summary>
Private Sub AddDTPSegment(ByVal objSegment As _NGEPMIDTPSegment, Optional ByVal sKey As String = "")
    'set the properties passed into the method
    If Len(sKey) = 0 Then
        mcolDTPSegments.Add(objSegment)
    Else
        mcolDTPSegments.Add(objSegment, sKey)
    End If
End Sub

''' <summary>
''' Like each factory below, this creates a fresh instance, stores it through AddDTPSegment and
''' returns that same reference so the caller can fill it in. If the key is a duplicate, the
''' exception escapes and nothing is returned.
''' </summary>
Public Function AddOrderDate(Optional ByVal sKey As String = "") As NGEPMCDTPOrderDate
    'create a new object
    Dim objSegment As NGEPMCDTPOrderDate

    objSegment = New NGEPMCDTPOrderDate

    ' The object is stored before the caller sets any property. Values assigned later through the
    ' returned reference are therefore already visible through Item and enumeration.
    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddOrderDate = objSegment
    objSegment = Nothing

End Function

''' <summary>
''' Same create, store and return sequence as AddOrderDate, here for NGEPMCDTPCertification.
''' </summary>
Public Function AddCertification(Optional ByVal sKey As String = "") As NGEPMCDTPCertification
    'create a new object
    Dim objSegment As NGEPMCDTPCertification

    objSegment = New NGEPMCDTPCertification

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddCertification = objSegment
    objSegment = Nothing

End Function


''' <summary>
''' Returns an NGEPMCDTPTherapy with qualifier "463" and fixed format "D8". Only DateTimePeriod,
''' SegmentParent and Required remain for the caller to set.
''' </summary>
Public Function AddTherapy(Optional ByVal sKey As String = "") As NGEPMCDTPTherapy
    'create a new object
    Dim objSegment As NGEPMCDTPTherapy

    objSegment = New NGEPMCDTPTherapy

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddTherapy = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPShipped, whose qualifier "011" and format "D8" are fixed. SegmentParent is
''' Nothing on return, so it must be assigned before Required is set to True.
''' </summary>
Public Function AddShipped(Optional ByVal sKey As String = "") As NGEPMCDTPShipped
    'create a new object
    Dim objSegment As NGEPMCDTPShipped

    objSegment = New NGEPMCDTPShipped

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddShipped = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPLastCertification.
''' </summary>
Public Function AddLastCerification(Optional ByVal sKey As String = "") As NGEPMCDTPLastCertification
    'create a new object
    Dim objSegment As NGEPMCDTPLastCertification

    objSegment = New NGEPMCDTPLastCertification

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddLastCerification = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPTreatment with qualifier "454" and fixed format "D8".
''' </summary>
Public Function AddTreatment(Optional ByVal sKey As String = "") As NGEPMCDTPTreatment
    'create a new object
    Dim objSegment As NGEPMCDTPTreatment

    objSegment = New NGEPMCDTPTreatment

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddTreatment = objSegment
    objSegment = Nothing

End Function
Public Function AddReferral(Optional ByVal sKey As String = "") As NGEPMCDTPReferral
    'create a new object
    Dim objSegment As NGEPMCDTPReferral

    objSegment = New NGEPMCDTPReferral

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddReferral = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPServiceDate with qualifier "472". Its format starts as Date ("D8") and can
''' be switched to BeginEnd ("RD8") through DateTimePeriodFmt or DTP02.
''' </summary>
Public Function AddServiceDate(Optional ByVal sKey As String = "") As NGEPMCDTPServiceDate
    'create a new object
    Dim objSegment As NGEPMCDTPServiceDate

    objSegment = New NGEPMCDTPServiceDate

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddServiceDate = objSegment
    objSegment = Nothing

End Function


Public Function AddLastSeen(Optional ByVal sKey As String = "") As NGEPMCDTPLastSeen
    'create a new object
    Dim objSegment As NGEPMCDTPLastSeen

    objSegment = New NGEPMCDTPLastSeen

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddLastSeen = objSegment
    objSegment = Nothing

End Function
Public Function AddOnset(Optional ByVal sKey As String = "") As NGEPMCDTPOnset
    'create a new object
    Dim objSegment As NGEPMCDTPOnset

    objSegment = New NGEPMCDTPOnset

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddOnset = objSegment
    objSegment = Nothing

End Function

''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPAcute.
''' </summary>
Public Function AddAcute(Optional ByVal sKey As String = "") As NGEPMCDTPAcute
    'create a new object
    Dim objSegment As NGEPMCDTPAcute

    objSegment = New NGEPMCDTPAcute

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAcute = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPSimilarIll with qualifier "438" and fixed format "D8".
''' </summary>
Public Function AddSimilarIll(Optional ByVal sKey As String = "") As NGEPMCDTPSimilarIll
    'create a new object
    Dim objSegment As NGEPMCDTPSimilarIll

    objSegment = New NGEPMCDTPSimilarIll

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddSimilarIll = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPAccident.
''' </summary>
Public Function AddAccident(Optional ByVal sKey As String = "") As NGEPMCDTPAccident
    'create a new object
    Dim objSegment As NGEPMCDTPAccident

    objSegment = New NGEPMCDTPAccident

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAccident = objSegment
    objSegment = Nothing

End Function
Public Function AddOxygen(Optional ByVal sKey As String = "") As NGEPMCDTPOxygen
    'create a new object
    Dim objSegment As NGEPMCDTPOxygen

    objSegment = New NGEPMCDTPOxygen

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddOxygen = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPTest whose qualifier is not fixed. Until DateTimeQual or DTP01 is assigned,
''' the qualifier field holds 0, and DTP01 reads "0".
''' </summary>
Public Function AddTest(Optional ByVal sKey As String = "") As NGEPMCDTPTest
    'create a new object
    Dim objSegment As NGEPMCDTPTest

    objSegment = New NGEPMCDTPTest

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddTest = objSegment
    objSegment = Nothing

End Function
Public Function AddAdjudicate(Optional ByVal sKey As String = "") As NGEPMCDTPAdjudicate
    'create a new object
    Dim objSegment As NGEPMCDTPAdjudicate

    objSegment = New NGEPMCDTPAdjudicate

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAdjudicate = objSegment
    objSegment = Nothing

End Function
Public Function AddLastMenstrual(Optional ByVal sKey As String = "") As NGEPMCDTPLastMenstrual
    'create a new object
    Dim objSegment As NGEPMCDTPLastMenstrual

    objSegment = New NGEPMCDTPLastMenstrual

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddLastMenstrual = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPXRay.
''' </summary>
Public Function AddXRay(Optional ByVal sKey As String = "") As NGEPMCDTPXRay
    'create a new object
    Dim objSegment As NGEPMCDTPXRay

    objSegment = New NGEPMCDTPXRay

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddXRay = objSegment
    objSegment = Nothing

End Function
Public Function AddDOB(Optional ByVal sKey As String = "") As NGEPMCDTPDOB
    'create a new object
    Dim objSegment As NGEPMCDTPDOB

    objSegment = New NGEPMCDTPDOB

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddDOB = objSegment
    objSegment = Nothing

End Function
Public Function AddPrescription(Optional ByVal sKey As String = "") As NGEPMCDTPPrescription
    'create a new object
    Dim objSegment As NGEPMCDTPPrescription

    objSegment = New NGEPMCDTPPrescription

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddPrescription = objSegment
    objSegment = Nothing

End Function
Public Function AddDisability(Optional ByVal sKey As String = "") As NGEPMCDTPDisability
    'create a new object
    Dim objSegment As NGEPMCDTPDisability

    objSegment = New NGEPMCDTPDisability

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddDisability = objSegment
    objSegment = Nothing

End Function
Public Function AddDisabilityEnd(Optional ByVal sKey As String = "") As NGEPMCDTPDisabilityEnd
    'create a new object
    Dim objSegment As NGEPMCDTPDisabilityEnd

    objSegment = New NGEPMCDTPDisabilityEnd

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddDisabilityEnd = objSegment
    objSegment = Nothing

End Function
Public Function AddWorked(Optional ByVal sKey As String = "") As NGEPMCDTPWorked
    'create a new object
    Dim objSegment As NGEPMCDTPWorked

    objSegment = New NGEPMCDTPWorked

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddWorked = objSegment
    objSegment = Nothing

End Function
Public Function AddAuthorized(Optional ByVal sKey As String = "") As NGEPMCDTPAuthorized
    'create a new object
    Dim objSegment As NGEPMCDTPAuthorized

    objSegment = New NGEPMCDTPAuthorized

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAuthorized = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPAdmission.
''' </summary>
Public Function AddAdmission(Optional ByVal sKey As String = "") As NGEPMCDTPAdmission
    'create a new object
    Dim objSegment As NGEPMCDTPAdmission

    objSegment = New NGEPMCDTPAdmission

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAdmission = objSegment
    objSegment = Nothing

End Function
Public Function AddDischarge(Optional ByVal sKey As String = "") As NGEPMCDTPDischarge
    'create a new object
    Dim objSegment As NGEPMCDTPDischarge

    objSegment = New NGEPMCDTPDischarge

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddDischarge = objSegment
    objSegment = Nothing

End Function
Public Function AddAssumed(Optional ByVal sKey As String = "") As NGEPMCDTPAssumed
    'create a new object
    Dim objSegment As NGEPMCDTPAssumed

    objSegment = New NGEPMCDTPAssumed

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAssumed = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Same create, store and return sequence, here for NGEPMCDTPAdmissionDateHour.
''' </summary>
Public Function AddAdmissionDateHour(Optional ByVal sKey As String = "") As NGEPMCDTPAdmissionDateHour
    'create a new object
    Dim objSegment As NGEPMCDTPAdmissionDateHour

    objSegment = New NGEPMCDTPAdmissionDateHour

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAdmissionDateHour = objSegment
    objSegment = Nothing

End Function
Public Function AddAssessment(Optional ByVal sKey As String = "") As NGEPMCDTPAssessment
    'create a new object
    Dim objSegment As NGEPMCDTPAssessment

    objSegment = New NGEPMCDTPAssessment

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddAssessment = objSegment
    objSegment = Nothing

End Function
Public Function AddDischargeHour(Optional ByVal sKey As String = "") As NGEPMCDTPDischargeHour
    'create a new object
    Dim objSegment As NGEPMCDTPDischargeHour

    objSegment = New NGEPMCDTPDischargeHour

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddDischargeHour = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPStatement with qualifier "434" and a switchable D8/RD8 format that starts at
''' D8.
''' </summary>
Public Function AddStatement(Optional ByVal sKey As String = "") As NGEPMCDTPStatement
    'create a new object
    Dim objSegment As NGEPMCDTPStatement

    objSegment = New NGEPMCDTPStatement

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddStatement = objSegment
    objSegment = Nothing

End Function
Public Function AddInstClmSvc(Optional ByVal sKey As String = "") As NGEPMCDTPInstClmSvc
    'create a new object
    Dim objSegment As NGEPMCDTPInstClmSvc

    objSegment = New NGEPMCDTPInstClmSvc

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddInstClmSvc = objSegment
    objSegment = Nothing

End Function
''' <summary>
''' Returns an NGEPMCDTPSubmittal with qualifier "368" and a switchable D8/RD8 format that starts at
''' D8.
''' </summary>
Public Function AddSubmittal(Optional ByVal sKey As String = "") As NGEPMCDTPSubmittal
    'create a new object
    Dim objSegment As NGEPMCDTPSubmittal

    objSegment = New NGEPMCDTPSubmittal

    AddDTPSegment(objSegment, sKey)

    'return the object created
    AddSubmittal = objSegment
    objSegment = Nothing

End Function


End Class

''' <summary>
''' One DTP segment with the fixed qualifier "472" and a format that can be either D8 or RD8. Public
''' properties hold the values, and the private interface members translate them into the DTP01 to
''' DTP03 text.
''' </summary>
Public Class NGEPMCDTPServiceDate
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    ''' <summary>
    ''' Starts at 0, which is mmDTPDateTimePeriodFormatDate, so DTP02 reads "D8" before anything is
    ''' set.
    ''' </summary>
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned. Setting Required to True dereferences it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    ''' <summary>
    ''' The getter only reports the flag. The setter also notifies the parent when the new value is
    ''' True.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            ' This reads the flag back through the property getter, which returns mbRequired as
            ' just assigned.
            If Required Then
                ' If SegmentParent was never set, this raises a NullReferenceException after
                ' mbRequired is already True. Each True assignment adds one to the parent's count
                ' and False subtracts nothing, so the sequence True, False, True counts twice.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Fixed qualifier text. The setter of DTP01 ignores input, so nothing can change it.
            DateTimeQual = "472"

        End Get
    End Property
    Public Property DateTimePeriodFmt() As NGEPMCDTPSegments.DTPDateTimePeriodFormat
        Get
            DateTimePeriodFmt = meDateTimePeriodFmt
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimePeriodFormat)
            meDateTimePeriodFmt = Value
        End Set
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Maps the stored enum to the text written for DTP02: 0 gives "D8" and 1 gives "RD8".
            Select Case meDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                    _NGEPMIDTPSegment_DTP02 = "D8"
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                    _NGEPMIDTPSegment_DTP02 = "RD8"
                Case Else
                    ' Reached only if the field holds a number outside the enum, such as a value
                    ' cast from 5. DTP02 then reads Nothing.
                    _NGEPMIDTPSegment_DTP02 = Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            ' The inverse of the getter. Writing "RD8" stores BeginEnd, and reading DTP02
            ' afterwards gives "RD8" back.
            Select Case Value
                Case "D8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                Case "RD8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                Case Else
                    ' Any other text, including Nothing or an empty string, raises here, and the
                    ' previously stored format stays in place.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIDTPSegment_DTP02")
            End Select

        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            ' Passes the date text through unchanged. Nothing checks it against the format, so a
            ' single date and a begin-end range are stored alike.
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Routes through the public Required setter, so a True arriving through the interface
            ' also increments the parent's count.
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            ' Every class in this file reports "DTP" as its segment name, regardless of its
            ' qualifier.
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property
End Class
''' <summary>
''' DTP segment with the fixed qualifier "011" and the fixed format "D8". Only the date text and the
''' required flag vary.
''' </summary>
Public Class NGEPMCDTPShipped
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Must be set before Required is set to True, because the setter calls IncrementSegmentCount
    ''' on this object.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' Raises a NullReferenceException when no parent was assigned. It increments again
                ' on every True assignment.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public ReadOnly Property DateTimeQual() As String
        Get
            DateTimeQual = "011"

        End Get
    End Property
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            ' Always "D8". Unlike NGEPMCDTPServiceDate, this class has no range form.
            DateTimePeriodFmt = "D8"
        End Get
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Returns the fixed "D8". The matching setter discards any value, so writing "RD8"
            ' through the interface has no effect.
            _NGEPMIDTPSegment_DTP02 = DateTimePeriodFmt

        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            ' Stores whatever text arrives, including Nothing.
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property

End Class

''' <summary>
''' DTP segment with the fixed qualifier "438" and the fixed format "D8", otherwise built like
''' NGEPMCDTPShipped.
''' </summary>
Public Class NGEPMCDTPSimilarIll
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored before the parent call. If the parent is Nothing, the flag
            ' therefore remains True even though the call fails.
            mbRequired = value
            If Required Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public ReadOnly Property DateTimeQual() As String
        Get
            DateTimeQual = "438"
        End Get
    End Property
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            DateTimePeriodFmt = "D8"
        End Get
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Returns the constant "D8". A value written through the interface is ignored.
            _NGEPMIDTPSegment_DTP02 = DateTimePeriodFmt

        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            ' Goes through the public setter, so the parent count rule applies to interface writes
            ' too.
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property


End Class

''' <summary>
''' DTP segment with the fixed qualifier "434" and the same D8/RD8 switching as
''' NGEPMCDTPServiceDate.
''' </summary>
Public Class NGEPMCDTPStatement
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Zero-initialised to Date, so an untouched segment reports "D8".
    ''' </summary>
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' Needs SegmentParent set first, and adds one to the parent's count for each True
                ' assignment.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public ReadOnly Property DateTimeQual() As String
        Get
            DateTimeQual = "434"
        End Get
    End Property
    Public Property DateTimePeriodFmt() As NGEPMCDTPSegments.DTPDateTimePeriodFormat
        Get
            DateTimePeriodFmt = meDateTimePeriodFmt
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimePeriodFormat)
            meDateTimePeriodFmt = Value
        End Set
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Translates 0 to "D8" and 1 to "RD8". Any other stored number yields Nothing.
            Select Case meDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                    _NGEPMIDTPSegment_DTP02 = "D8"
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                    _NGEPMIDTPSegment_DTP02 = "RD8"
                Case Else
                    _NGEPMIDTPSegment_DTP02 = Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            ' Accepts only "D8" or "RD8". Setting "RD8" stores BeginEnd, and the getter then
            ' returns "RD8" again.
            Select Case Value
                Case "D8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                Case "RD8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                Case Else
                    ' Unknown format text raises an ArgumentException and leaves the current
                    ' format unchanged.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIDTPSegment_DTP02")
            End Select

        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property
End Class

''' <summary>
''' DTP segment with the fixed qualifier "368" and the same D8/RD8 format handling as
''' NGEPMCDTPStatement.
''' </summary>
Public Class NGEPMCDTPSubmittal
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' Raises a NullReferenceException when no parent was assigned, because
                ' mobjSegParent is dereferenced without a check.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public ReadOnly Property DateTimeQual() As String
        Get
            DateTimeQual = "368"
        End Get
    End Property
    Public Property DateTimePeriodFmt() As NGEPMCDTPSegments.DTPDateTimePeriodFormat
        Get
            DateTimePeriodFmt = meDateTimePeriodFmt
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimePeriodFormat)
            meDateTimePeriodFmt = Value
        End Set
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Reads the stored enum and returns "D8" for 0, "RD8" for 1, and Nothing for anything
            ' else.
            Select Case meDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                    _NGEPMIDTPSegment_DTP02 = "D8"
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                    _NGEPMIDTPSegment_DTP02 = "RD8"
                Case Else
                    _NGEPMIDTPSegment_DTP02 = Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            ' Converts interface text back into the enum. The public DateTimePeriodFmt setter
            ' applies no check of its own.
            Select Case Value
                Case "D8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                Case "RD8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                Case Else
                    ' Anything other than the two accepted strings raises an ArgumentException.
                    ' The previously stored format is kept.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIDTPSegment_DTP02")
            End Select

        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property

End Class

''' <summary>
''' DTP segment whose qualifier is chosen from DTPDateTimeQualTest, with its date format fixed at
''' "D8".
''' </summary>
Public Class NGEPMCDTPTest
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    ''' <summary>
    ''' Starts at 0, which is not one of the enum's members. DTP01 therefore reads "0" until a
    ''' qualifier is assigned.
    ''' </summary>
    Private meDateTimeQual As NGEPMCDTPSegments.DTPDateTimeQualTest
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' Same parent rule as the other classes: SegmentParent must be set first, and each
                ' True assignment increments the count.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Typed access to the qualifier. Any integer cast to the enum is accepted, and no check limits
    ''' it to the members.
    ''' </summary>
    Public Property DateTimeQual() As NGEPMCDTPSegments.DTPDateTimeQualTest
        Get
            DateTimeQual = meDateTimeQual
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimeQualTest)
            meDateTimeQual = Value
        End Set
    End Property
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            DateTimePeriodFmt = "D8"
        End Get
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' The enum is converted to text as its number, so mmDTPDateTimeQualAssumedSeum is
            ' written as "739".
            _NGEPMIDTPSegment_DTP01 = meDateTimeQual
        End Get
        Set(ByVal value As String)
            ' The text is converted to the enum through its number, so "738" stores 738. Text that
            ' is not a number raises a conversion error, and a number outside the enum is stored
            ' as it is.
            meDateTimeQual = value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Always "D8", whichever qualifier is set.
            _NGEPMIDTPSegment_DTP02 = DateTimePeriodFmt
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property

End Class

''' <summary>
''' DTP segment with the fixed qualifier "463" and the fixed format "D8".
''' </summary>
Public Class NGEPMCDTPTherapy
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True requires SegmentParent to be set already, and each True assignment
    ''' increments the parent's count again.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' A missing parent raises a NullReferenceException here, after mbRequired has
                ' already been set to True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Constant qualifier. The DTP01 setter below ignores input, so this value cannot be
            ' overwritten.
            DateTimeQual = "463"
        End Get
    End Property
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            DateTimePeriodFmt = "D8"
        End Get
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Returns the fixed "D8". Its setter discards any incoming value.
            _NGEPMIDTPSegment_DTP02 = DateTimePeriodFmt

        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            ' Date text is stored as given, with no format check.
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property

End Class

''' <summary>
''' DTP segment with the fixed qualifier "454" and the fixed format "D8", otherwise identical to
''' NGEPMCDTPTherapy.
''' </summary>
Public Class NGEPMCDTPTreatment
    Implements _NGEPMIDTPSegment

    Private msDateTime As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If Required Then
                ' Raises a NullReferenceException when SegmentParent is Nothing. Setting Required
                ' to False later does not reduce the count.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public ReadOnly Property DateTimeQual() As String
        Get
            ' Fixed qualifier text that reaches DTP01 unchanged.
            DateTimeQual = "454"
        End Get
    End Property
    Public ReadOnly Property DateTimePeriodFmt() As String
        Get
            DateTimePeriodFmt = "D8"
        End Get
    End Property
    Public Property DateTimePeriod() As String
        Get
            DateTimePeriod = msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    '_NGEPMIDTPSegment
    Private Property _NGEPMIDTPSegment_DTP01() As String Implements _NGEPMIDTPSegment.DTP01
        Get
            _NGEPMIDTPSegment_DTP01 = DateTimeQual
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_DTP02() As String Implements _NGEPMIDTPSegment.DTP02
        Get
            ' Constant "D8". Writing DTP02 through the interface has no effect.
            _NGEPMIDTPSegment_DTP02 = DateTimePeriodFmt
        End Get
        Set(ByVal Value As String)
            'noop
        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP03() As String Implements _NGEPMIDTPSegment.DTP03
        Get
            _NGEPMIDTPSegment_DTP03 = DateTimePeriod
        End Get
        Set(ByVal Value As String)
            ' Stores the given date text as it is, and DTP03 returns the same text unchanged.
            DateTimePeriod = Value
        End Set
    End Property
    Private Property _NGEPMIDTPSegment_Required() As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            _NGEPMIDTPSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIDTPSegment_SegName() As String Implements _NGEPMIDTPSegment.SegName
        Get
            ' The same segment name that every other class in this file reports.
            _NGEPMIDTPSegment_SegName = "DTP"
        End Get
    End Property

End Class
