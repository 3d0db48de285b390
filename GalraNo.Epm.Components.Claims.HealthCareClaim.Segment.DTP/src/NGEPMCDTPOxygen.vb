' Holds one "DTP" segment whose qualifier is chosen from the
' NGEPMCDTPSegments.DTPDateTimeQualOxygen enum instead of a constant. The format is fixed at
' mmDTPDateTimePeriodFmt. DTP01 converts the enum to and from its integer text, DTP02 is
' read-only, and DTP03 holds the date text. As elsewhere, SegmentParent must be set before
' Required becomes True.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCDTPOxygen
    Implements _NGEPMIDTPSegment

    ''' <summary>
    ''' Starts at the enum's zero value until DateTimeQual or DTP01 is assigned.
    ''' </summary>
    Private meDateTimeQual As NGEPMCDTPSegments.DTPDateTimeQualOxygen
    Private msDateTime As String

    'Data Exchange Specific properties for loading the data

    '"DTP" Required. Usage: R . Max Use: 1

    Public Property DateTimeQual As NGEPMCDTPSegments.DTPDateTimeQualOxygen
        Get
            Return meDateTimeQual
        End Get
        Set(ByVal Value As NGEPMCDTPSegments.DTPDateTimeQualOxygen)
            meDateTimeQual = Value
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


    Public ReadOnly Property DateTimePeriodFmt As String
        Get
            Return mmDTPDateTimePeriodFmt
        End Get
    End Property

#End Region

#Region " DTP Segment Properties & Methods Implementation "

    Private Property _NGEPMIDTPSegment_DTP01 As String Implements _NGEPMIDTPSegment.DTP01
        Get
            ' The qualifier text is the enum's integer value in decimal, so leading zeros are not
            ' kept: a member valued 7 reads back as "7".
            Return CStr(CInt(meDateTimeQual))
        End Get
        Set(ByVal Value As String)
            ' CInt throws an InvalidCastException for text that is not numeric, such as an empty
            ' string. A number that is not an enum member is still stored, because CType does not
            ' check membership.
            meDateTimeQual = CType(CInt(Value), NGEPMCDTPSegments.DTPDateTimeQualOxygen)
        End Set
    End Property

    ''' <summary>
    ''' DTP02 ignores writes and always returns the constant format.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP02 As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Return DateTimePeriodFmt
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03 stores into DateTimePeriod's field.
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
    ''' Each True assignment increments the parent's count, even a repeated one, and False never
    ''' decrements. A True assignment while the parent is Nothing throws a NullReferenceException.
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
