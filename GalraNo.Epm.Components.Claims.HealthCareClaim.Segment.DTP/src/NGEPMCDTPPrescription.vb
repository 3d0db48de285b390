' Holds one "DTP" segment with the mmDTPDateTimeQualPrescription qualifier and the
' mmDTPDateTimePeriodFmt format, neither of which can be changed. The caller's date text is the
' only data, reachable as DateTimePeriod or as DTP03 through _NGEPMIDTPSegment. Setting Required
' to True calls the parent object, so SegmentParent has to be assigned first.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCDTPPrescription
    Implements _NGEPMIDTPSegment

    Private msDateTime As String

    'Data Exchange Specific properties for loading the data

    '"DTP" Required. Usage: R . Max Use: 1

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
            Return mmDTPDateTimeQualPrescription
        End Get
    End Property

    Public ReadOnly Property DateTimePeriodFmt As String
        Get
            Return mmDTPDateTimePeriodFmt
        End Get
    End Property

#End Region

#Region " DTP Segment Properties & Methods Implementation "

    ''' <summary>
    ''' Values written to DTP01 and DTP02 are discarded, so both always report the constants.
    ''' </summary>
    Private Property _NGEPMIDTPSegment_DTP01 As String Implements _NGEPMIDTPSegment.DTP01
        Get
            Return DateTimeQual
        End Get
        Set(value As String)

        End Set
    End Property

    Private Property _NGEPMIDTPSegment_DTP02 As String Implements _NGEPMIDTPSegment.DTP02
        Get
            Return DateTimePeriodFmt
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' DTP03 delegates to DateTimePeriod, so both share one field.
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
    ''' A True assignment increments the parent's count each time it is made, including repeats.
    ''' False leaves the count alone. Without a SegmentParent, a True assignment throws a
    ''' NullReferenceException.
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
