' Models a REF segment whose qualifier is the constant "BLT" and whose variable part is the
' reference number. ReferenceID is the public handle, and the private _NGEPMIREFSegment members
' expose REF01 as "BLT", REF02 as the same number and SegName as "REF". Assign SegmentParent
' before setting Required to True, as that setter reports to the parent.
Option Explicit On
Option Strict On

''' -----------------------------------------------------------------------------
''' Project	 : GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
''' Class	 : NGEPMCREFInstTypeBill
''' -----------------------------------------------------------------------------
''' <summary>
''' Specifies identifying information
''' </summary>
''' -----------------------------------------------------------------------------
Public Class NGEPMCREFInstTypeBill : Implements _NGEPMIREFSegment

  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      ' A True assignment increments the parent's count each time, repeats included; False leaves
      ' the count alone. A True assignment with no parent fails on Nothing.
      If mbRequired Then
        Call mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property
  Public Property SegmentParent() As Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  Public ReadOnly Property IDQual() As String
    Get
      Return "BLT"
    End Get
  End Property
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  '''   Identifying number as assigned by the entity identified in REF01
  ''' </summary>
  ''' <value>
  '''   Type: String
  '''   Required
  ''' </value>
  ''' -----------------------------------------------------------------------------
  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

#Region "Implementation of NGEPMIREFSegment"
  ''' <summary>
  ''' The setter ignores its argument, so REF01 cannot be changed from "BLT".
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Return IDQual
    End Get
    Set(ByVal Value As String)
      'Only 1 valid ID qualifier, nothing to do
    End Set
  End Property

  ''' <summary>
  ''' Routes through ReferenceID so REF02 and ReferenceID read and write the same msRefId.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
    Get
      Return ReferenceID
    End Get
    Set(ByVal Value As String)
      ReferenceID = Value
    End Set
  End Property
  Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
    Get
      Return "REF"
    End Get
  End Property
#End Region
  Private msRefId As String
  Private mbRequired As Boolean
  ''' <summary>
  ''' Referenced only when Required is set to True, to count the segment.
  ''' </summary>
  Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
End Class
