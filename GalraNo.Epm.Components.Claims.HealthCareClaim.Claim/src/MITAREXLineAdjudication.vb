' Groups the segments that describe how one service line was adjudicated: an SVD service segment,
' a collection of CAS adjustment segments, a DTP adjudication date and an AMT patient-liability
' amount. The constructor creates all four up front, so the read-only properties never return
' Nothing. It also points the SVD, DTP and AMT segments back to this object through SegmentParent.
' The CAS collection is given no such parent link.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.AMT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CAS
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SVD

Public Class MITAREXLineAdjudication
    Inherits NGEPMISegmentParent

    Private mobjSVDAdjudication As NGEPMCSVDService
    Private mobjCASLineAdjustments As NGEPMCCASSegments
    Private mobjDTPAdjudicateDate As NGEPMCDTPAdjudicate
    Private mobjAMTPatLiability As NGEPMCAMTPatLiability

    Public ReadOnly Property SVDAdjudication() As NGEPMCSVDService
        Get
            SVDAdjudication = mobjSVDAdjudication
        End Get
    End Property


    Public ReadOnly Property DTPAdjudicateDate() As NGEPMCDTPAdjudicate
        Get
            DTPAdjudicateDate = mobjDTPAdjudicateDate
        End Get
    End Property

    Public ReadOnly Property CASLineAdjustments() As NGEPMCCASSegments
        Get
            CASLineAdjustments = mobjCASLineAdjustments
        End Get
    End Property

    Public ReadOnly Property AMTPatLiability() As NGEPMCAMTPatLiability
        Get
            AMTPatLiability = mobjAMTPatLiability
        End Get
    End Property


    ''' <summary>
    ''' Adds one to glSTCount, a counter kept outside this class, on each call.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount = glSTCount + 1
    End Sub

    Public Sub New()
        mobjSVDAdjudication = New NGEPMCSVDService
        mobjSVDAdjudication.SegmentParent = Me

        mobjDTPAdjudicateDate = New NGEPMCDTPAdjudicate
        mobjDTPAdjudicateDate.SegmentParent = Me


        ' Unlike the other three members, the CAS collection is not given a SegmentParent here.
        mobjCASLineAdjustments = New NGEPMCCASSegments

        mobjAMTPatLiability = New NGEPMCAMTPatLiability
        mobjAMTPatLiability.SegmentParent = Me
    End Sub
    ''' <summary>
    ''' Takes the segment as Object, so no type check happens at this point; any check is left to
    ''' the collection's own AddCASSegment.
    ''' </summary>
    Public Sub AddCASSegment(ByVal mobjCAS As Object)
        mobjCASLineAdjustments.AddCASSegment(mobjCAS, "")
    End Sub
End Class
