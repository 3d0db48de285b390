' Represents a REF segment whose qualifier is one of thirteen REFOperatingPhysSecIDQual members
' and whose REF02 is the matching identifier. Typed callers set IDQual and ReferenceID directly.
' Code using the _NGEPMIREFSegment interface exchanges REF01 as a short code, and the private
' REF01 property translates between that code and the enum stored in meIDQual, rejecting unknown
' codes on write. SegName is always "REF", and SegmentParent must be assigned before Required is
' set to True, since that setter reports the segment to the parent.
Option Explicit On
Option Strict On

''' -----------------------------------------------------------------------------
''' Project	 : GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
''' Class	 : NGEPMCREFOperatingPhysSecID
''' -----------------------------------------------------------------------------
''' <summary>
''' Specifies identifying information
''' </summary>
''' -----------------------------------------------------------------------------
Public Class NGEPMCREFOperatingPhysSecID : Implements _NGEPMIREFSegment

  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      ' Each True assignment calls IncrementSegmentCount, so setting True again counts the segment
      ' again, and False never decrements. A Nothing parent makes True fail.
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
  ''' The enum form of the qualifier. Setting it here bypasses the code validation done by the REF01
  ''' setter.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFOperatingPhysSecIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal Value As NGEPMCREFSegments.REFOperatingPhysSecIDQual)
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
  ''' Converts meIDQual to its code with one case per member. For example, IDQual set to
  ''' mmREFOperatingPhysSecIDQualCaidProvNbr makes REF01 read "1D", and
  ''' mmREFOperatingPhysSecIDQualStateLicNbr reads "0B", starting with a zero.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Select Case meIDQual
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateLicNbr
          Return "0B"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBCProvNbr
          Return "1A"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBSProvNbr
          Return "1B"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCareProvNbr
          Return "1C"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCaidProvNbr
          Return "1D"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvUPINNbr
          Return "1G"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualChampusIDNbr
          Return "1H"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualEmpIDNbr
          Return "EI"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvCommNbr
          Return "G2"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualLocNbr
          Return "LU"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvPlanNetIdNbr
          Return "N5"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualSSN
          Return "SY"
        Case NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateIndAccProvNbr
          Return "X5"
        ' Any meIDQual value outside the thirteen listed members returns Nothing instead of
        ' raising, so REF01 can be empty while REF02 holds a value.
        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Inverse of the getter: each of the thirteen codes maps back to the member that produces
      ' it. Writing "G2" and then reading REF01 therefore returns "G2", and IDQual becomes
      ' mmREFOperatingPhysSecIDQualProvCommNbr.
      Select Case Value
        Case "0B"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateLicNbr
        Case "1A"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBCProvNbr
        Case "1B"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualBSProvNbr
        Case "1C"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCareProvNbr
        Case "1D"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualCaidProvNbr
        Case "1G"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvUPINNbr
        Case "1H"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualChampusIDNbr
        Case "EI"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualEmpIDNbr
        Case "G2"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvCommNbr
        Case "LU"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualLocNbr
        Case "N5"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualProvPlanNetIdNbr
        Case "SY"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualSSN
        Case "X5"
          IDQual = NGEPMCREFSegments.REFOperatingPhysSecIDQual.mmREFOperatingPhysSecIDQualStateIndAccProvNbr
        ' Nothing, an empty string or an unlisted code throws ArgumentException before IDQual is
        ' assigned, so the previous qualifier is kept.
        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' REF02 is routed through ReferenceID in both directions, so both share msRefId.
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
  ''' The single store behind IDQual and REF01; REF01's text is derived from it on each read.
  ''' </summary>
  Private meIDQual As NGEPMCREFSegments.REFOperatingPhysSecIDQual
  Private msRefId As String
  Private mbRequired As Boolean
  Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
End Class
