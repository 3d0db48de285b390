' Holds one service-line REF reference: a typed qualifier and free reference text, offered to
' segment-writing code through _NGEPMIREFSegment as REF01/REF02 text under the fixed name "REF".
' The interface members are private, so they are reached only through an interface reference,
' while IDQual and ReferenceID serve typed callers. SegmentParent must be assigned before Required
' is set True, because that setter reports to the parent.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF.NGEPMCREFSegments
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCREFServiceLineID
    Implements _NGEPMIREFSegment
#Region "Class Level Variables"
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFServiceLineIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
#End Region
#Region "Pulbic Properties/Methods"
    Public Property Required() As Boolean 
        Get
            Return mbRequired
        End Get 'Get
        Set 
            mbRequired = Value
            ' Each True assignment counts once more, even if the flag was already True, and
            ' setting False leaves the count alone; with no parent this throws
            ' NullReferenceException after the flag is stored.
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
    Public Property IDQual() As REFServiceLineIDQual 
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
            ' A fresh instance holds member 0, ProvNbr, so it reports "6R" until changed.
            Select Case IDQual
                Case REFServiceLineIDQual.REFServiceLineIDQualProvNbr
                    Return "6R"
                    
                Case REFServiceLineIDQual.REFServiceLineIDQualLineItemNbr
                    Return "FJ"
                    
                ' Reached only when a number outside the two members was cast into IDQual; this
                ' class returns an empty string here, not Nothing.
                Case Else
                    Return String.Empty
            End Select
        End Get 'Get
        Set 
            ' Any code other than "6R" or "FJ" is ignored without error and IDQual keeps its
            ' previous member.
            Select Case Value
                Case "6R"
                    Me.IDQual = REFServiceLineIDQual.REFServiceLineIDQualProvNbr
                    
                Case "FJ"
                    Me.IDQual = REFServiceLineIDQual.REFServiceLineIDQualLineItemNbr
                    
            End Select
        End Set 'Set
    End Property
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
