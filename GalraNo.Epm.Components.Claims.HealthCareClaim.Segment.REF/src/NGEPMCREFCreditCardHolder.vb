' Represents a REF segment whose qualifier is one of two REFCreditCardHolderInfoIDQual members,
' plus a reference number. The typed IDQual enum and the interface's REF01 text are two views of
' meIDQual, converted by the private REF01 property in both directions. REF02 mirrors ReferenceID,
' SegName is "REF", and SegmentParent must be set before Required becomes True.
Option Explicit On
Option Strict On

''' -----------------------------------------------------------------------------
''' Project	 : GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
''' Class	 : NGEPMCREFCreditCardHolder
''' -----------------------------------------------------------------------------
''' <summary>
''' Specifies identifying information
''' </summary>
''' -----------------------------------------------------------------------------
Public Class NGEPMCREFCreditCardHolder : Implements _NGEPMIREFSegment

  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      ' True calls IncrementSegmentCount on each assignment, so duplicates count again, and False
      ' makes no call. A Nothing parent makes True fail.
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

  ''' <summary>
  ''' Setting the enum directly bypasses the code check done by the REF01 setter.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFCreditCardHolderInfoIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal Value As NGEPMCREFSegments.REFCreditCardHolderInfoIDQual)
      meIDQual = Value
    End Set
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
  ''' Maps the enum to its code. For example, REFCreditCardHolderInfoIDQualAuthNbr reads as "BB".
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Select Case meIDQual
        Case NGEPMCREFSegments.REFCreditCardHolderInfoIDQual.REFCreditCardHolderInfoIDQualAcceptSourcePurchID
          Return "AB"
        Case NGEPMCREFSegments.REFCreditCardHolderInfoIDQual.REFCreditCardHolderInfoIDQualAuthNbr
          Return "BB"
        ' Any other meIDQual value yields Nothing rather than an exception.
        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Accepts exactly "AB" or "BB", so setting "AB" and reading REF01 gives "AB" back.
      Select Case Value
        Case "AB"
          IDQual = NGEPMCREFSegments.REFCreditCardHolderInfoIDQual.REFCreditCardHolderInfoIDQualAcceptSourcePurchID
        Case "BB"
          IDQual = NGEPMCREFSegments.REFCreditCardHolderInfoIDQual.REFCreditCardHolderInfoIDQualAuthNbr
        ' Any other text, including Nothing or an empty string, throws ArgumentException and
        ' leaves IDQual unchanged.
        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' REF02 and ReferenceID share msRefId through this two-way forwarding.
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

  Private meIDQual As NGEPMCREFSegments.REFCreditCardHolderInfoIDQual
  Private msRefId As String
  Private mbRequired As Boolean
  Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
End Class
