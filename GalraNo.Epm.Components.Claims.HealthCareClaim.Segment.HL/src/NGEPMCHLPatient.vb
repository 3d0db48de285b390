' Represents one patient-level HL segment and exposes its fields through _NGEPMIHLSegment, which
' the collection in NGEPMCHLSegments stores and enumerates. AddPatient there gives it the next
' patient ID. The caller links it to a subscriber by setting HL02 or ParentIDNumber, and must set
' SegmentParent before marking it Required. HL03 and HL04 are fixed values, so a patient segment
' always reports no child level.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCHLPatient
    Implements _NGEPMIHLSegment

    Private mlIDNumber As Integer
    Private msParentIDNum As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Required = mbRequired
        End Get
        Set(sValue As Boolean)
            mbRequired = sValue
            ' Only setting True adds to the parent's segment count, and each such set adds again;
            ' setting False takes nothing back. mobjSegParent must already be assigned, or this
            ' call fails on Nothing.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property IDNumber As Integer
        Get
            IDNumber = mlIDNumber
        End Get
        Set(iIDNumber As Integer)
            ' Normally set once by NGEPMCHLSegments.AddPatient. DecrementCount there lowers the
            ' patient count only when this value equals the highest patient ID, so changing it
            ' afterwards changes what removal does.
            mlIDNumber = iIDNumber
        End Set
    End Property

    Public Property ParentIDNumber As String
        Get
            ParentIDNumber = msParentIDNum
        End Get
        Set(sIDNumber As String)
            msParentIDNum = sIDNumber
        End Set
    End Property

    ' HL03 field. The Hierarchical Level Code defines the web of the relationship of each
    ' dependent occurrence to its parent data. Since the patient will always be a dependent 
    ' in this transaction (837) that uses the subscriber information to define the patient 
    ' demographic.
    Public ReadOnly Property LevelCode As String
        Get
            ' Returning the patient code "23" is what lets NGEPMCHLSegments.DecrementCount
            ' recognise this segment when it is removed.
            LevelCode = mmHLLevelCodePatient
        End Get
    End Property

    ' HL 04 .  Not required
    Public ReadOnly Property ChildCode As String
        Get
            ' Always "0", because no HL segment sits below a patient.
            ChildCode = "0"
        End Get
    End Property

#Region "  _NGEPMIHLSegment Implementation "

    Private ReadOnly Property _NGEPMIHLSegment_HL01 As String Implements _NGEPMIHLSegment.HL01
        Get
            ' The Integer is converted to its decimal text, so ID 1 is emitted as "1".
            _NGEPMIHLSegment_HL01 = IDNumber
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL02 As String Implements _NGEPMIHLSegment.HL02
        Get
            _NGEPMIHLSegment_HL02 = msParentIDNum
        End Get
        Set(sValue As String)
            ' Goes through ParentIDNumber, so HL02 and ParentIDNumber always read the same stored
            ' value.
            ParentIDNumber = sValue
        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_HL03 As String Implements _NGEPMIHLSegment.HL03
        Get
            _NGEPMIHLSegment_HL03 = LevelCode
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL04 As String Implements _NGEPMIHLSegment.HL04
        Get
            _NGEPMIHLSegment_HL04 = ChildCode
        End Get
        Set(sValue As String)
            'Not required
        End Set
    End Property

    Private Property _NGEPMIHLSegment_Required As Boolean Implements _NGEPMIHLSegment.Required
        Get
            _NGEPMIHLSegment_Required = Required
        End Get
        Set(bValue As Boolean)
            Required = bValue
        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_SegName As String Implements _NGEPMIHLSegment.SegName
        Get
            _NGEPMIHLSegment_SegName = "HL"
        End Get
    End Property

#End Region

End Class
