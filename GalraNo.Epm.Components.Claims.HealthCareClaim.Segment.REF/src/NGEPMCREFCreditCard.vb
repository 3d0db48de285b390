' Represents a REF segment whose qualifier is chosen from the REFCreditCardInfoIDQual enum and
' whose REF02 is a reference number. Typed callers set IDQual and ReferenceID. Code working
' through _NGEPMIREFSegment instead reads and writes REF01 as a two-character code, which the
' private REF01 property translates to and from the enum held in meIDQual. SegName is always
' "REF", and SegmentParent must be assigned before Required is set to True.
Option Explicit On
Option Strict On

''' -----------------------------------------------------------------------------
''' Project	 : GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
''' Class	 : NGEPMCREFCreditCard
''' -----------------------------------------------------------------------------
''' <summary>
''' Specifies identifying information
''' </summary>
''' -----------------------------------------------------------------------------
Public Class NGEPMCREFCreditCard : Implements _NGEPMIREFSegment

  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      ' Every True assignment calls IncrementSegmentCount, so repeating True counts again, and
      ' False never decrements. A missing parent makes True fail on Nothing.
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
  ''' The typed form of REF01. Assigning here skips the code lookup and validation that the REF01
  ''' setter performs.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFCreditCardInfoIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal Value As NGEPMCREFSegments.REFCreditCardInfoIDQual)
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
  ''' Translates meIDQual into its code. For example, after IDQual is set to
  ''' REFCreditCardInfoStoreNbr, the getter returns "ST".
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Select Case meIDQual
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoSystemNbr
          Return "06"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoBankAsgnSecID
          Return "8U"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoElectPmtRefNbr
          Return "EM"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoSICCd
          Return "IJ"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoLocationNbr
          Return "LU"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoRateCdNbr
          Return "RB"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoStoreNbr
          Return "ST"
        Case NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoTerminalCd
          Return "TT"
        ' Any meIDQual value without a listed case returns Nothing instead of raising an error, so
        ' REF01 can come back empty.
        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Reverses the getter: each of the eight codes maps back to the member it comes from, so
      ' writing "8U" and then reading REF01 returns "8U".
      Select Case Value
        Case "06"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoSystemNbr
        Case "8U"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoBankAsgnSecID
        Case "EM"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoElectPmtRefNbr
        Case "IJ"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoSICCd
        Case "LU"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoLocationNbr
        Case "RB"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoRateCdNbr
        Case "ST"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoStoreNbr
        Case "TT"
          IDQual = NGEPMCREFSegments.REFCreditCardInfoIDQual.REFCreditCardInfoTerminalCd
        ' Nothing, an empty string or any unlisted code throws ArgumentException before IDQual is
        ' touched, so the earlier qualifier stays in place.
        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Forwards to ReferenceID both ways, so REF02 and ReferenceID share msRefId.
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

  ''' <summary>
  ''' Backs both IDQual and REF01; REF01 derives its text from this field on every read rather than
  ''' storing it.
  ''' </summary>
  Private meIDQual As NGEPMCREFSegments.REFCreditCardInfoIDQual
  Private msRefId As String
  Private mbRequired As Boolean
  Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
End Class
