' Represents one LQ segment that turns a two-value qualifier enum into the printed codes "AS" and
' "UT" and carries a free-text industry code. Callers use it through _NGEPMILQSegment, whose LQ01
' and LQ02 translate between the enum and the printed codes. Its PrintString passes the object to
' modLQSegment.SuppressPrintFields to build the delimited text. Required reports to a shared
' segment parent, so SegmentParent must be assigned before Required is set to True.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCLQFrmIDCode
    Implements _NGEPMILQSegment

    Private meCodeListQualifierCode As NGEPMCLQSegments.LQCodeListQualCode
    Private msIndustryCode As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' The shared parent whose segment count this segment raises when it is marked required; it is
    ''' Nothing until a caller assigns it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each assignment of True calls the parent's counter once, so setting True twice
            ' counts twice, and setting False leaves the count unchanged.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property CodeListQualifierCode() As NGEPMCLQSegments.LQCodeListQualCode
        Get
            CodeListQualifierCode = meCodeListQualifierCode
        End Get
        Set(ByVal Value As NGEPMCLQSegments.LQCodeListQualCode)
            meCodeListQualifierCode = Value
        End Set
    End Property

    Public Property IndustryCode() As String
        Get
            IndustryCode = msIndustryCode
        End Get
        Set(ByVal Value As String)
            msIndustryCode = Value
        End Set
    End Property

    Private Property _NGEPMILQSegment_LQ01() As String Implements _NGEPMILQSegment.LQ01
        Get
            ' An unassigned qualifier holds the enum's default of 0, so a new instance prints
            ' "AS", and any value outside the enum prints an empty string.
            Select Case CodeListQualifierCode
                Case NGEPMCLQSegments.LQCodeListQualCode.mmLQCodeListQualFrmTypeCode
                    _NGEPMILQSegment_LQ01 = "AS"
                Case NGEPMCLQSegments.LQCodeListQualCode.mmLQCodeListQualCmsDmercCmnCode
                    _NGEPMILQSegment_LQ01 = "UT"
                Case Else
                    _NGEPMILQSegment_LQ01 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' A code other than "AS" or "UT" matches no case and leaves the current qualifier
            ' unchanged.
            Select Case Value
                Case "AS"
                    CodeListQualifierCode = NGEPMCLQSegments.LQCodeListQualCode.mmLQCodeListQualFrmTypeCode
                Case "UT"
                    CodeListQualifierCode = NGEPMCLQSegments.LQCodeListQualCode.mmLQCodeListQualCmsDmercCmnCode
            End Select
        End Set
    End Property

    Private Property _NGEPMILQSegment_LQ02() As String Implements _NGEPMILQSegment.LQ02
        Get
            _NGEPMILQSegment_LQ02 = msIndustryCode
        End Get
        Set(ByVal Value As String)
            IndustryCode = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMILQSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMILQSegment.PrintString
        Get
            ' SuppressPrintFields reads LQ01 and LQ02 through the interface, so the qualifier is
            ' printed as its code and not as its enum number.
            Return modLQSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private Property _NGEPMILQSegment_Required() As Boolean Implements _NGEPMILQSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMILQSegment_SegName() As String Implements _NGEPMILQSegment.SegName
        Get
            Return "LQ"
        End Get
    End Property
End Class
