' Holds the date for one "DTP" segment. The qualifier and format are fixed constants from
' modDTPSegment, and the date text is caller-supplied. The _NGEPMIDTPSegment interface exposes
' them as DTP01, DTP02 and DTP03. Setting Required to True reports the segment to the parent
' object, so SegmentParent must be assigned before that.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCDTPDOB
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
            ' mmDTPDateTimeQualDOB is a Const, so every instance reports the same qualifier.
            Return mmDTPDateTimeQualDOB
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
    ''' Writes to DTP01 and DTP02 are ignored, so loading data through the interface cannot change
    ''' the constant qualifier or format.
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
    ''' DTP03 passes through DateTimePeriod, so the interface and the public property share one
    ''' stored string, which starts as Nothing.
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
    ''' Each assignment of True calls IncrementSegmentCount, so assigning True twice counts twice,
    ''' and assigning False never lowers the count. If mobjSegParent is still Nothing, a True
    ''' assignment throws a NullReferenceException.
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
