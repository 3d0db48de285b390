' Holds the values of one FRM supporting-document segment and exposes them as the five FRM fields
' through the segment interface. The field setters pass values to the public properties. The
' getters cut the assigned ID to 20 characters and the reference ID to 50, and turn the condition
' code into a letter. PrintString passes the object to SuppressPrintFields, which reads those
' interface getters, so the cutting and the code mapping both show in the printed line.
' SegmentParent must be assigned before Required is set to True, because that setter reports to
' the parent.
Option Strict On
Option Explicit On

Public Class NGEPMCFRMSupportingDoc
    Implements _NGEPMIFRMSegment

    Private msAssignedID As String
    ''' <summary>
    ''' Starts at 0, the No value, so a segment whose code is never set prints N in FRM02.
    ''' </summary>
    Private meYesNoConditionsCode As NGEPMCFRMSegments.FRMYesNoConditionsConstants
    Private msReferenceID As String
    Private msFRMDate As String
    Private msPercent As String
    Private mbRequired As Boolean

    ''' <summary>
    ''' Receives the count increment when the segment is marked required; it is Nothing until
    ''' SegmentParent is set.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal pobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = pobjSegParent
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            ' The parent count rises on every assignment of True, repeats included, and is not
            ' lowered when False is assigned; with no parent set, this line throws
            ' NullReferenceException.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property

    Public Property AssignedID() As String
        Get
            AssignedID = msAssignedID
        End Get
        Set(ByVal sAssignedID As String)
            msAssignedID = sAssignedID
        End Set
    End Property

    Public Property YesNoConditionsCode() As NGEPMCFRMSegments.FRMYesNoConditionsConstants
        Get
            YesNoConditionsCode = meYesNoConditionsCode
        End Get
        Set(ByVal eYesNoConditionsCode As NGEPMCFRMSegments.FRMYesNoConditionsConstants)
            meYesNoConditionsCode = eYesNoConditionsCode
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msReferenceID
        End Get
        Set(ByVal sReferenceID As String)
            msReferenceID = sReferenceID
        End Set
    End Property

    Public Property FRMDate() As String
        Get
            FRMDate = msFRMDate
        End Get
        Set(ByVal sFRMDate As String)
            msFRMDate = sFRMDate
        End Set
    End Property

    Public Property Percent() As String
        Get
            Percent = msPercent
        End Get
        Set(ByVal sPercent As String)
            msPercent = sPercent
        End Set
    End Property
    Private Property _NGEPMIFRMSegment_FRM01() As String Implements _NGEPMIFRMSegment.FRM01
        Get
            ' Only the getter shortens the value: the full text stays stored, so a 25-character ID
            ' prints as its first 20 characters.
            _NGEPMIFRMSegment_FRM01 = Left(msAssignedID, 20)
        End Get
        Set(ByVal sAssignedID As String)
            AssignedID = sAssignedID
        End Set
    End Property

    Private Property _NGEPMIFRMSegment_FRM02() As String Implements _NGEPMIFRMSegment.FRM02
        Get
            Select Case meYesNoConditionsCode
                Case NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsNo
                    _NGEPMIFRMSegment_FRM02 = "N"
                Case NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsNotApplicable
                    _NGEPMIFRMSegment_FRM02 = "W"
                Case NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsYes
                    _NGEPMIFRMSegment_FRM02 = "Y"
                ' Blank and any number outside the enum print as an empty field.
                Case Else
                    _NGEPMIFRMSegment_FRM02 = String.Empty
            End Select
        End Get
        Set(ByVal sCode As String)
            ' Matching is exact and case-sensitive; any other text, including an empty string or a
            ' lowercase letter, leaves the current code as it was instead of clearing it.
            Select Case sCode
                Case "N"
                    meYesNoConditionsCode = NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsNo
                Case "W"
                    meYesNoConditionsCode = NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsNotApplicable
                Case "Y"
                    meYesNoConditionsCode = NGEPMCFRMSegments.FRMYesNoConditionsConstants.mmFRMYesNoConditionsYes
            End Select
        End Set
    End Property

    Private Property _NGEPMIFRMSegment_FRM03() As String Implements _NGEPMIFRMSegment.FRM03
        Get
            _NGEPMIFRMSegment_FRM03 = Left(msReferenceID, 50)
        End Get
        Set(ByVal sReferenceID As String)
            ReferenceID = sReferenceID
        End Set
    End Property

    Private Property _NGEPMIFRMSegment_FRM04() As String Implements _NGEPMIFRMSegment.FRM04
        Get
            ' Date and percent pass through as stored, with no length limit or format check.
            _NGEPMIFRMSegment_FRM04 = msFRMDate
        End Get
        Set(ByVal sFRMDate As String)
            FRMDate = sFRMDate
        End Set
    End Property

    Private Property _NGEPMIFRMSegment_FRM05() As String Implements _NGEPMIFRMSegment.FRM05
        Get
            _NGEPMIFRMSegment_FRM05 = msPercent
        End Get
        Set(ByVal sPercent As String)
            Percent = sPercent
        End Set
    End Property

    Private ReadOnly Property _NGEPMIFRMSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIFRMSegment.PrintString
        Get
            _NGEPMIFRMSegment_PrintString = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface access goes through the public Required property so that the parent count still
    ''' updates.
    ''' </summary>
    Private Property _NGEPMIFRMSegment_Required() As Boolean Implements _NGEPMIFRMSegment.Required
        Get
            _NGEPMIFRMSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIFRMSegment_SegName() As String Implements _NGEPMIFRMSegment.SegName
        Get
            ' Fixed segment identifier that does not depend on any field value.
            _NGEPMIFRMSegment_SegName = "FRM"
        End Get
    End Property
End Class
