''' <summary>
''' Defines seven segment classes, each implementing _NGEPMIREFSegment, so a caller can read or
''' write any of them as a REF segment through the same REF01, REF02, SegName and Required members.
''' Five classes store a qualifier enum and translate it to and from a short REF01 code in paired
''' Select Case blocks: the getter maps enum to code and the setter maps code to enum.
''' NGEPMCREFOxygenFlowRate and NGEPMCREFPatientAcctNbr instead return a fixed qualifier and discard
''' writes to REF01. In every class REF02 passes straight through to ReferenceID, and SegName is the
''' constant "REF". Each object also holds a SegmentParent.NGEPMISegmentParent, which must be
''' assigned before Required is set to True, because that setter reports the segment by calling
''' IncrementSegmentCount on it.
''' </summary>
Public Class NGEPMCREFOthPaySuperProvID
    Implements _NGEPMIREFSegment

    ''' <summary>
    ''' Value emitted as REF02. It is reachable both through the public ReferenceID property and
    ''' through the interface's REF02, and both paths read and write this one field.
    ''' </summary>
    Private msRefId As String
    ''' <summary>
    ''' The qualifier is kept as an enum, and REF01 derives its code from it on every read. Until it
    ''' is assigned, it holds the enum's default value. If that default is not one of the members
    ''' listed in the REF01 getter, REF01 reads as Nothing.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent notified when this segment is marked required. It is not created here and stays
    ''' Nothing until the SegmentParent property is assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True calls IncrementSegmentCount on the parent, so assigning True twice
    ''' counts twice. Assigning False only stores the flag and does not decrement. SegmentParent
    ''' must be set first: with mobjSegParent still Nothing, assigning True throws a
    ''' NullReferenceException before the count changes, although mbRequired has already been
    ''' stored.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Supplies the parent that the Required setter calls into, so assign it before setting
    ''' Required to True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Typed view of the qualifier. The REF01 setter below writes through this property, so the
    ''' enum path and the code path both update meIDQual.
    ''' </summary>
    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual
        Get
            Return meIDQual
        End Get
        Set(ByVal value As NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual)
            meIDQual = value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Translates the stored enum into the two-character code sent as REF01, and back again on
    ''' write. For example, after IDQual is set to REFOtherPayerSupervisingProvIDQualProvCommNbr the
    ''' getter returns "G2". Writing "G2" sets that same member again, so all six listed codes
    ''' round-trip.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualProvPlanNetIdNbr
                    Return "N5"
                ' Any enum value outside the six listed members yields Nothing rather than an
                ' empty string.
                Case Else
                    Return Nothing
            End Select
        End Get

        Set(ByVal value As String)
            ' Matching is exact and case-sensitive, so "g2" or "G2 " with a trailing space falls
            ' through to Case Else.
            Select Case value
                Case "1B"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualBSProvNbr
                Case "1C"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualCareProvNbr
                Case "1D"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualCaidProvNbr
                Case "EI"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualEmpIDNbr
                Case "G2"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualProvCommNbr
                Case "N5"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSupervisingProvIDQual.REFOtherPayerSupervisingProvIDQualProvPlanNetIdNbr
                Case Else
                    ' An unknown code raises ArgumentException before any assignment, so IDQual
                    ' keeps whatever valid qualifier it held before the failed write.
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Read and written straight through ReferenceID, with no length or content check, and Nothing
    ''' is stored as is.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed identifier returned by every class in this file, so SegName alone cannot tell these
    ''' classes apart.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Same structure as NGEPMCREFOthPaySuperProvID but with its own qualifier enum. Its REF01 code set
''' adds "1A" and "LU" and has no "EI".
''' </summary>
Public Class NGEPMCREFOthPaySvcFacLocID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    ''' <summary>
    ''' Each class here uses a separate qualifier enum, so adding a member to this enum changes only
    ''' this class's mapping, and only once matching Case arms are added.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Same counting rule as the other classes: each assignment of True increments the parent's
    ''' count, and SegmentParent must already be set.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent used by the Required setter. Assign it before marking the segment required.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual
        Get
            Return meIDQual
        End Get
        Set(ByVal value As NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual)
            meIDQual = value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Seven codes round-trip here. For example, writing "LU" sets IDQual to
    ''' REFOtherPayerSvcFacLocIDQualLocNbr, and reading REF01 afterwards returns "LU".
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualProvPlanNetIdNbr
                    Return "N5"
                ' Qualifier values not listed above read back as Nothing.
                Case Else
                    Return Nothing
            End Select
        End Get

        Set(ByVal value As String)
            ' Adding a code means adding a Case both here and in the getter above. If only one
            ' side is added, the code can be written but not read back, or read but not written.
            Select Case value
                Case "1A"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualBCProvNbr
                Case "1B"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualBSProvNbr
                Case "1C"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualCareProvNbr
                Case "1D"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualCaidProvNbr
                Case "G2"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualProvCommNbr
                Case "LU"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualLocNbr
                Case "N5"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacLocIDQual.REFOtherPayerSvcFacLocIDQualProvPlanNetIdNbr
                Case Else
                    ' Any other string, including Nothing or an empty string, throws
                    ' ArgumentException. Concatenating Nothing into the message yields an empty
                    ' quoted value rather than a second exception.
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to ReferenceID, so REF02 and ReferenceID always hold the same value.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Same pattern again, with a qualifier enum whose members carry an mm prefix. Its REF01 codes are
''' "1B", "1C", "1D", "EI", "G2", "LU" and "N5".
''' </summary>
Public Class NGEPMCREFOthPaySvcFacProvID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Each assignment of True increments the parent's count, so SegmentParent must be set
    ''' beforehand. False is stored without any parent call.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent used by Required. It is stored by reference and not copied or validated.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual
        Get
            Return meIDQual
        End Get
        Set(ByVal value As NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual)
            meIDQual = value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' For example, with IDQual set to mmREFOtherPayerSvcFacProvIDQualEmpIDNbr this getter returns
    ''' "EI", and writing "EI" restores that member.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            ' Unlike the sibling classes, this getter reads through the IDQual property instead of
            ' the field. Both return meIDQual, so the result is the same.
            Select Case IDQual
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualProvPlanNetIdNbr
                    Return "N5"
                Case Else
                    ' Any enum value outside the seven listed members reads as Nothing.
                    Return Nothing
            End Select
        End Get

        Set(ByVal value As String)
            Select Case value
                Case "1B"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualBSProvNbr
                Case "1C"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualCareProvNbr
                Case "1D"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualCaidProvNbr
                Case "EI"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualEmpIDNbr
                Case "G2"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualProvCommNbr
                Case "LU"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualLocNbr
                Case "N5"
                    IDQual = NGEPMCREFSegments.REFOtherPayerSvcFacProvIDQual.mmREFOtherPayerSvcFacProvIDQualProvPlanNetIdNbr
                Case Else
                    ' Unrecognized codes throw ArgumentException and leave the qualifier
                    ' unchanged.
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' REF02 mirrors ReferenceID exactly in both directions.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Constant segment identifier shared with every other class in this file.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Holds a secondary identifier whose qualifier type is
''' NGEPMCREFSegments.REFOperatingPhysSecIDQual. It has the widest code list in this file: thirteen
''' codes, from "0B" through "X5".
''' </summary>
Public Class NGEPMCREFOtherProvSecID
    Implements _NGEPMIREFSegment

    Private msRefId As String
    ''' <summary>
    ''' Because the qualifier type is REFOperatingPhysSecIDQual, adding members to or removing them
    ''' from that enum changes which values this class can map.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOperatingPhysSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent
    ''' <summary>
    ''' Marking the segment required reports it to the parent once per True assignment, so
    ''' SegmentParent must be set first.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent reference consumed by the Required setter.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property IDQual() As NGEPMCREFSegments.REFOperatingPhysSecIDQual
        Get
            Return meIDQual
        End Get
        Set(ByVal value As NGEPMCREFSegments.REFOperatingPhysSecIDQual)
            meIDQual = value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Thirteen codes round-trip through this pair of blocks. Note that the first code begins with
    ''' the digit zero, so writing "0B" succeeds, while "OB" with a letter O reaches Case Else and
    ''' throws.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateLicNbr
                    Return "0B"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvUPINNbr
                    Return "1G"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualChampusIDNbr
                    Return "1H"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvPlanNetIdNbr
                    Return "N5"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualSSN
                    Return "SY"
                Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateIndAccProvNbr
                    Return "X5"
                ' Values outside the thirteen listed members read as Nothing.
                Case Else
                    Return Nothing
            End Select
        End Get

        Set(ByVal value As String)
            ' Comparison is exact on the string, so codes must be passed in upper case with no
            ' padding.
            Select Case value
                Case "0B"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateLicNbr
                Case "1A"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBCProvNbr
                Case "1B"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBSProvNbr
                Case "1C"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCareProvNbr
                Case "1D"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCaidProvNbr
                Case "1G"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvUPINNbr
                Case "1H"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualChampusIDNbr
                Case "EI"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualEmpIDNbr
                Case "G2"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvCommNbr
                Case "LU"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualLocNbr
                Case "N5"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvPlanNetIdNbr
                Case "SY"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualSSN
                Case "X5"
                    IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateIndAccProvNbr
                Case Else
                    ' Unknown codes throw ArgumentException before IDQual is touched.
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to ReferenceID. Nothing or an empty string is accepted unchanged.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Same "REF" identifier as the other classes.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Same pattern for four codes ("1W", "23", "IG" and "SY"). Its REF01 accessors handle unknown
''' input differently from the other enum-based classes in this file.
''' </summary>
Public Class NGEPMCREFOtherSubscriberSecID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFOtherSubscriberSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True increments the parent's count, and the parent must already be
    ''' assigned.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent used by Required. Set it before marking the segment required.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
    Public Property IDQual() As NGEPMCREFSegments.REFOtherSubscriberSecIDQual
        Get
            Return meIDQual
        End Get
        Set(ByVal value As NGEPMCREFSegments.REFOtherSubscriberSecIDQual)
            meIDQual = value
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other enum-based classes, an unlisted qualifier reads here as String.Empty rather
    ''' than Nothing. A caller testing REF01 for Nothing will therefore not detect a missing
    ''' qualifier from this class.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualMemberIDNbr
                    Return "1W"
                Case NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualClientNbr
                    ' "23" is a numeric-looking code, but it is returned and matched as a string,
                    ' so writing "023" is not recognized.
                    Return "23"
                Case NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualInsPolNbr
                    Return "IG"
                Case NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualSSN
                    Return "SY"
                Case Else
                    Return String.Empty
            End Select
        End Get

        Set(ByVal value As String)
            ' This Select Case has no Case Else, so an unrecognized code, including Nothing, is
            ' ignored and IDQual keeps its prior value. For example, after writing "IG" and then
            ' "XX", REF01 still reads "IG". With no earlier write, it reads String.Empty unless
            ' the default enum value is one of the four listed.
            Select Case value
                Case "1W"
                    IDQual = NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualMemberIDNbr
                Case "23"
                    IDQual = NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualClientNbr
                Case "IG"
                    IDQual = NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualInsPolNbr
                Case "SY"
                    IDQual = NGEPMCREFSegments.REFOtherSubscriberSecIDQual.REFOtherSubscriberSecIDQualSSN
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to ReferenceID in both directions.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Constant segment identifier.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Has no qualifier field: REF01 always comes from the read-only IDQual, which is fixed at "TP",
''' and only ReferenceID varies per instance.
''' </summary>
Public Class NGEPMCREFOxygenFlowRate
    Implements _NGEPMIREFSegment
    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True increments the parent's count, and SegmentParent must be assigned
    ''' first.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent used by the Required setter.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' The constant qualifier is exposed as a String rather than as an enum, because this segment
    ''' has only one possible code.
    ''' </summary>
    Public ReadOnly Property IDQual() As String
        Get
            Return "TP"
        End Get

    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Reads return IDQual. The setter body is empty, so any value written through the interface,
    ''' even an unknown code, is discarded without error, and REF01 still reads "TP".
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Return IDQual
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' The only per-instance value in this segment, stored through ReferenceID.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Constant segment identifier.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class

''' <summary>
''' Same fixed-qualifier shape as NGEPMCREFOxygenFlowRate, with REF01 always "EJ" and ReferenceID
''' supplying REF02.
''' </summary>
Public Class NGEPMCREFPatientAcctNbr
    Implements _NGEPMIREFSegment
    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True increments the parent's count, so SegmentParent must be set
    ''' beforehand.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    ''' <summary>
    ''' Parent reference consumed by Required.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' The fixed qualifier has no backing field, so it cannot be changed at run time.
    ''' </summary>
    Public ReadOnly Property IDQual() As String
        Get
            Return "EJ"
        End Get

    End Property
    Public Property ReferenceID() As String
        Get
            Return msRefId
        End Get
        Set(ByVal value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Writes through the interface are dropped by the empty setter, so REF01 reads "EJ" whatever
    ''' was assigned.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Return IDQual
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Forwards to ReferenceID in both directions, so this is the only value a caller can set on
    ''' this segment besides Required and SegmentParent.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
            ReferenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Constant "REF", as in every class here.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property
End Class
