' Holds one "DTP" segment with a fixed qualifier whose format can be chosen, unlike the other DTP
' classes. The format is kept as an NGEPMCDTPSegments.DTPDateTimePeriodFormat value and is
' translated to and from the DTP02 text in both directions. DTP03 carries the date text unchanged.
' The caller must make sure that text matches the chosen format. As in the other classes,
' SegmentParent must be assigned before Required is set to True.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCDTPInstClmSvc
    Implements _NGEPMIDTPSegment

    ''' <summary>
    ''' Starts at the enum's default value. DTP02 reads as Nothing unless that value is one of the
    ''' two members handled in the DTP02 getter.
    ''' </summary>
    Private meDateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
    Private msDateTime As String

    'Data Exchange Specific properties for loading the data

    '"DTP" Required. Usage: R . Max Use: 1

    Public Property DateTimePeriodFmt As NGEPMCDTPSegments.DTPDateTimePeriodFormat
        Get
            Return meDateTimePeriodFmt
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimePeriodFormat)
            meDateTimePeriodFmt = Value
        End Set
    End Property

    Public Property DateTimePeriod As String
        Get
            Return msDateTime
        End Get
        Set(ByVal Value As String)
            msDateTime = Value
        End Set
    End Property

#Region "Constant Segment Properties"

    Public ReadOnly Property DateTimeQual As String
        Get
            ' This constant holds the same text as mmDTPDateTimeQualStatment, so the qualifier
            ' alone cannot tell the two apart.
            Return mmDTPDateTimeQualInstClmSvc
        End Get
    End Property

#End Region

#Region " DTP Segment Properties & Methods Implementation "

    ''' <summary>
    ''' DTP01 ignores writes, so the qualifier stays the constant.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP01 As String Implements _NGEPMIDTPSegment.DTP01
        Get
            Return DateTimeQual
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Maps the format enum to element text: the date member gives mmDTPDateTimePeriodFmt and the
    ''' begin-end member gives "RD8". Any other enum value gives Nothing.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02 As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Select Case meDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                    Return mmDTPDateTimePeriodFmt
                Case NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                    Return "RD8"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(value As String)
            ' Reverse of the getter: "RD8" selects the begin-end member, and the
            ' mmDTPDateTimePeriodFmt text selects the date member. Any other text, including
            ' Nothing or an empty string, throws an ArgumentException that quotes the value. The
            ' stored format is then left unchanged.
            Select Case value
                Case mmDTPDateTimePeriodFmt
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatDate
                Case "RD8"
                    DateTimePeriodFmt = NGEPMCDTPSegments.DTPDateTimePeriodFormat.mmDTPDateTimePeriodFormatBeginEnd
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIDTPSegment_DTP02")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' DTP03 shares its stored string with DateTimePeriod and does no check against the chosen
    ''' format.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP03 As String Implements _NGEPMIDTPSegment.DTP03
        Get
            Return DateTimePeriod
        End Get
        Set(ByVal Value As String)
            DateTimePeriod = Value
        End Set
    End Property

    Private mbRequired As Boolean
    Private Property _NGEPMIDTPSegment_Required As Boolean Implements _NGEPMIDTPSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIDTPSegment_SegName As String Implements _NGEPMIDTPSegment.SegName
        Get
            Return "DTP"
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Each True assignment increments the parent's count once more, and False takes nothing back.
    ''' Assigning True before SegmentParent is set throws a NullReferenceException.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property
End Class
