' Holds an ordered, optionally keyed list of CL1 segments and renders each one's admission type,
' admission source and patient status codes as delimited text with trailing empty fields dropped.
' NGEPMCCL1Segments creates NGEPMCCL1Service objects through AddService and hands them back
' through the _NGEPMICL1Segment interface. Each service keeps its codes in private fields that the
' interface's CL101 to CL103 members read and write, and its PrintString passes the service itself
' to SuppressPrintFields. A service's SegmentParent must be assigned before Required is set to
' True, because that setter calls the parent's IncrementSegmentCount. NGEPMICL1Segment implements
' the same interface with every member empty.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components

''' <summary>
'''   The collection which holds the CL1 segments which make up the HL7 837P Patient Information page
''' </summary>
Public Class NGEPMCCL1Segments
    Implements IEnumerable


    ''' <summary>
    ''' Visual Basic Collection, so positions start at 1 and string keys are matched without regard
    ''' to case.
    ''' </summary>
    Dim mcolCL1Segments As New Collection
    ''' <summary>
    ''' Creates a blank service segment, stores it under sKey when one is given and returns that
    ''' same object so the caller can fill in its fields; a key already in the list makes the
    ''' Collection throw an ArgumentException and nothing is added.
    ''' </summary>
    Public Function AddService(Optional ByVal sKey As String = "") As NGEPMCCL1Service
        Dim objSegment As New NGEPMCCL1Service
        Call AddCL1Segment(objSegment, sKey)
        AddService = objSegment

        objSegment = Nothing
    End Function
    ''' <summary>
    ''' An Integer is taken as a 1-based position and a String as a key; a position out of range or
    ''' an unknown key makes the Collection throw rather than return Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMICL1Segment
        Get
            Item = CType(mcolCL1Segments(vIndexKey), _NGEPMICL1Segment)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolCL1Segments.Count
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolCL1Segments.GetEnumerator
    End Function
    ''' <summary>
    ''' Removing by position shifts every later segment down one place, so positions read before the
    ''' call no longer point at the same segments.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        Call mcolCL1Segments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        Call mcolCL1Segments.Remove(sKey)
    End Sub
    ''' <summary>
    ''' Empties the list in one step without touching any segment's parent, so counts already raised
    ''' through Required stay as they are.
    ''' </summary>
    Public Sub KillSegments()

        Call mcolCL1Segments.Clear()

        Dim objSegment As _NGEPMICL1Segment = Nothing


    End Sub

    ''' <summary>
    ''' An empty or Nothing key (Len gives 0 for both) adds the segment with no key, so it can then
    ''' be reached only by position or by enumeration.
    ''' </summary>
    Private Sub AddCL1Segment(ByVal objSegment As _NGEPMICL1Segment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            Call mcolCL1Segments.Add(objSegment)
        Else
            Call mcolCL1Segments.Add(objSegment, sKey)
        End If
    End Sub
End Class
''' <summary>
''' One CL1 segment whose codes sit in public properties and are also exposed to _NGEPMICL1Segment
''' callers through privately implemented CL1 members.
''' </summary>
Public Class NGEPMCCL1Service
    Implements _NGEPMICL1Segment

    Private msAdmissionTypeCode As String
    Private msAdmissionSourceCode As String
    Private msPatientStatusCode As String
    Private msNursingHomeResidentialStatus As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent that counts required segments; it stays Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent


    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent

        End Get
        Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value

        End Set
    End Property

    ''' <summary>
    ''' Each assignment of True raises the parent's count by one, even when Required was already
    ''' True, and assigning False never lowers it; with no parent assigned, setting True throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property AdmissionTypeCode() As String
        Get
            AdmissionTypeCode = msAdmissionTypeCode
        End Get
        Set(ByVal Value As String)
            msAdmissionTypeCode = Value
        End Set
    End Property
    Public Property AdmissionSourceCode() As String
        Get
            AdmissionSourceCode = msAdmissionSourceCode
        End Get
        Set(ByVal Value As String)
            msAdmissionSourceCode = Value
        End Set
    End Property
    Public Property PatientStatusCode() As String
        Get
            PatientStatusCode = msPatientStatusCode
        End Get
        Set(ByVal Value As String)
            msPatientStatusCode = Value
        End Set
    End Property
    Public Property NursingHomeResidentialStatus() As String
        Get
            NursingHomeResidentialStatus = msNursingHomeResidentialStatus
        End Get
        Set(ByVal Value As String)
            msNursingHomeResidentialStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the field text from CL101 to CL103 through SuppressPrintFields; the segment name is
    ''' not part of the result.
    ''' </summary>
    Private ReadOnly Property _NGEPMICL1Segment_PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICL1Segment.PrintString
        Get
            _NGEPMICL1Segment_PrintString = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    Private ReadOnly Property _NGEPMICL1Segment_SegName() As String Implements _NGEPMICL1Segment.SegName
        Get
            _NGEPMICL1Segment_SegName = "CL1"
        End Get
    End Property
    Private Property _NGEPMICL1Segment_CL101() As String Implements _NGEPMICL1Segment.CL101
        Get
            _NGEPMICL1Segment_CL101 = AdmissionTypeCode
        End Get
        Set(ByVal Value As String)
            AdmissionTypeCode = Value

        End Set
    End Property
    Private Property _NGEPMICL1Segment_CL102() As String Implements _NGEPMICL1Segment.CL102
        Get
            _NGEPMICL1Segment_CL102 = AdmissionSourceCode
        End Get
        Set(ByVal Value As String)
            AdmissionSourceCode = Value

        End Set
    End Property
    Private Property _NGEPMICL1Segment_CL103() As String Implements _NGEPMICL1Segment.CL103
        Get
            _NGEPMICL1Segment_CL103 = PatientStatusCode
        End Get
        Set(ByVal Value As String)
            PatientStatusCode = Value

        End Set
    End Property
    ''' <summary>
    ''' Always reads as an empty string and drops assigned values, so NursingHomeResidentialStatus
    ''' is not reachable through the interface.
    ''' </summary>
    Private Property _NGEPMICL1Segment_CL104() As String Implements _NGEPMICL1Segment.CL104
        Get
            _NGEPMICL1Segment_CL104 = ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Goes through the public Required property so interface callers also trigger the parent
    ''' count.
    ''' </summary>
    Private Property _NGEPMICL1Segment_Required() As Boolean Implements _NGEPMICL1Segment.Required
        Get
            _NGEPMICL1Segment_Required = Required

        End Get
        Set(ByVal Value As Boolean)
            Required = Value

        End Set
    End Property

    ''' <summary>
    ''' Joins CL101 to CL103 with sFieldDelimiter but stops after the last non-empty field, so no
    ''' trailing delimiters appear, while empty fields before a filled one keep their position. With
    ''' "*" as the delimiter, codes "1", "7", "01" give "1*7*01"; "1", "7", "" give "1*7"; and "",
    ''' "7", "" give "*7". It works on whatever segment is passed in, not only on this one.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objICL1Segment As _NGEPMICL1Segment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        With objICL1Segment

            ' The & joins run before the comparison and Not applies last; VB treats Nothing and an
            ' empty string as equal here, so an unset field counts as empty.
            If Not .CL101 & .CL102 & .CL103 = Nothing Then
                If Not .CL102 & .CL103 = Nothing Then
                    If Not .CL103 = Nothing Then
                        SuppressPrintFields = .CL101 & sFieldDelimiter & .CL102 & sFieldDelimiter & .CL103

                    Else
                        SuppressPrintFields = .CL101 & sFieldDelimiter & .CL102
                    End If
                Else
                    SuppressPrintFields = .CL101


                End If
            Else
                ' All three fields are empty, so the result is Nothing rather than an empty
                ' string.
                SuppressPrintFields = Nothing
            End If

        End With
    End Function
End Class
''' <summary>
''' Implementation of _NGEPMICL1Segment in which every read gives an empty value (Required gives
''' False, PrintString gives Nothing) and every assignment is ignored.
''' </summary>
Public Class NGEPMICL1Segment
    Implements _NGEPMICL1Segment

    Public ReadOnly Property SegName() As String Implements _NGEPMICL1Segment.SegName
        Get
            SegName = ""
        End Get
    End Property
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICL1Segment.PrintString
        Get
            PrintString = vbNullString
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMICL1Segment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Property CL101() As String Implements _NGEPMICL1Segment.CL101
        Get
            CL101 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CL102() As String Implements _NGEPMICL1Segment.CL102
        Get
            CL102 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CL103() As String Implements _NGEPMICL1Segment.CL103
        Get
            CL103 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CL104() As String Implements _NGEPMICL1Segment.CL104
        Get
            CL104 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
''' <summary>
''' Common shape of a CL1 segment as returned by NGEPMCCL1Segments; PrintString takes the field and
''' sub-field delimiters to use in its output.
''' </summary>
Public Interface _NGEPMICL1Segment
    ReadOnly Property SegName() As String

    ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String

    Property Required() As Boolean

    ' <summary>
    '   Admission Type Code
    ' </summary>
    ' <Remarks>
    ' Admission Type Code
    ' Repetition Count = 1
    ' M = Mixed
    ' A16 = Alphanumeric with a maximum length of 16
    ' </Remarks>
    Property CL101() As String

    ' <summary>
    '   Admission Source Code
    ' </summary>
    ' <Remarks>
    ' Admission Source Code
    ' Repetition Count = 1
    ' M = Mixed
    ' A16 = Alphanumeric with a maximum length of 16
    ' </Remarks>
    Property CL102() As String

    ' <summary>
    '   Patient Status Code
    ' </summary>
    ' <Remarks>
    ' Patient Status Code
    ' Repetition Count = 1
    ' M = Mixed
    ' A16 = Alphanumeric with a maximum length of 16
    ' </Remarks>
    Property CL103() As String

    ' <summary>
    '   Nursing Home Residential Status
    ' </summary>
    ' <Remarks>
    ' Nursing Home Residential Status
    ' Repetition Count = 1
    ' M = Mixed
    ' A16 = Alphanumeric with a maximum length of 16
    ' </Remarks>
    Property CL104() As String


End Interface
