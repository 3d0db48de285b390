' Holds a subscriber's REF reference: one of four qualifiers and the identifier text, exposed as
' REF01/REF02 text through the private implementation of _NGEPMIREFSegment. REF01 maps each
' qualifier to a two-character code and back, and every code its getter produces is accepted again
' by its setter. Required counts the segment on the parent when set True, so SegmentParent has to
' be assigned first.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF.NGEPMCREFSegments
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCREFSubscriber
    Implements _NGEPMIREFSegment
#Region "Class Level Variables"
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFSubscriberIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
#End Region
#Region "Public Properties/Methods"
    Public Property Required() As Boolean 
        Get
            Return mbRequired
        End Get 'Get
        Set 
            mbRequired = Value
            ' Repeated True assignments increment again and False never decrements; a missing
            ' parent raises NullReferenceException after mbRequired is already True.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set 'Set
    End Property
    Public Property SegmentParent() As NGEPMISegmentParent 
        Get
            Return mobjSegParent
        End Get
        Set
            mobjSegParent = Value
        End Set
    End Property

#Region "Segment Specific Properties"
    Public Property IDQual() As REFSubscriberIDQual 
        Get
            Return meIDQual
        End Get 'Get
        Set
            meIDQual = Value
        End Set 'Set
    End Property

    Public Property ReferenceID() As String 
        Get
            Return msRefId
        End Get
        Set
            msRefId = Value
        End Set
    End Property
#End Region
#Region "Interface Properties"
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            ' Defaults to member 0, MemberIDNbr, so an untouched instance reports "1W".
            Select Case IDQual
                Case REFSubscriberIDQual.REFSubscriberIDQualMemberIDNbr
                    Return "1W"

                Case REFSubscriberIDQual.REFSubscriberIDQualClientNbr
                    Return "23"

                Case REFSubscriberIDQual.REFSubscriberIDQualInsPolNbr
                    Return "IG"

                Case REFSubscriberIDQual.REFSubscriberIDQualSSN
                    Return "SY"

                ' Only reachable for an out-of-range number cast into IDQual; the caller then
                ' receives Nothing instead of a code.
                Case Else
                    Return Nothing
                        
            End Select
        End Get
        Set 
            ' Surrounding spaces are not trimmed, so " IG" does not match "IG" and falls to the
            ' error branch.
            Select Case Value
                Case "1W"
                    Me.IDQual = REFSubscriberIDQual.REFSubscriberIDQualMemberIDNbr

                Case "23"
                    Me.IDQual = REFSubscriberIDQual.REFSubscriberIDQualClientNbr

                Case "IG"
                    Me.IDQual = REFSubscriberIDQual.REFSubscriberIDQualInsPolNbr

                Case "SY"
                    Me.IDQual = REFSubscriberIDQual.REFSubscriberIDQualSSN

                ' Unknown text throws ArgumentException naming the value and leaves IDQual
                ' unchanged.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")

            End Select
        End Set 'Set
    End Property
    ''' <summary>
    ''' The identifier passes through unchanged, with no length or format check, and is Nothing
    ''' until assigned.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get 'Get
        Set
            Me.ReferenceID = Value
        End Set 'Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Me.Required
        End Get 'Get
        Set
            Me.Required = Value
        End Set 'Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get 'Get
    End Property
#End Region
#End Region
End Class
