' Defines seven reference-segment classes that each implement _NGEPMIREFSegment: each class holds
' a qualifier and a reference value and exposes them as REF01 and REF02, and SegName is always
' "REF". Five of the classes keep the qualifier as an enum value. They turn it into a
' two-character code when REF01 is read, and back into the enum when REF01 is written. The other
' two return a constant qualifier and ignore writes to REF01. Every class shares counting state
' with an NGEPMISegmentParent, so SegmentParent must be assigned before Required is set to True,
' because that setter calls IncrementSegmentCount on the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' A REF whose qualifier comes from REFOrderingProvSecIDQual, which maps twelve codes. Of these,
''' "0B" and "X5" are accepted by no other class here, and "1A" is rejected even though two of the
''' other-payer classes accept it.
''' </summary>
Public Class NGEPMCREFOrderingProvSecID
  Implements _NGEPMIREFSegment

  ''' <summary>
  ''' The reference value exactly as assigned, with no trimming or length check. It stays Nothing
  ''' until ReferenceID or REF02 is written.
  ''' </summary>
  Private msRefId As String
  ''' <summary>
  ''' The enum form of the qualifier. The IDQual setter and the REF01 setter both end up storing
  ''' here, and only the REF01 getter turns it into a code.
  ''' </summary>
  Private meIDQual As NGEPMCREFSegments.REFOrderingProvSecIDQual
  Private mbRequired As Boolean
  ''' <summary>
  ''' The parent that Required reports to. This class never creates or replaces it.
  ''' </summary>
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Each assignment of True calls IncrementSegmentCount, so assigning True twice counts twice.
  ''' Assigning False leaves the parent's count unchanged. If SegmentParent is still Nothing when
  ''' True is assigned, the call throws NullReferenceException, although mbRequired has already been
  ''' stored.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Plain storage. Swapping in a new parent later does not move any counts already added to the
  ''' old one.
  ''' </summary>
  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  Public Property IDQual() As NGEPMCREFSegments.REFOrderingProvSecIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal value As NGEPMCREFSegments.REFOrderingProvSecIDQual)
      meIDQual = value
    End Set
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      ' Maps the stored enum to its code. For example, IDQual =
      ' REFOrderingProvSecIDQualCareProvNbr gives "1C". A value that matches no case returns
      ' Nothing instead of throwing, so whoever writes the segment gets a missing qualifier rather
      ' than an error.
      Select Case meIDQual
        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualStateLicNbr
          Return "0B"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualBSProvNbr
          Return "1B"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualCareProvNbr
          Return "1C"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualCaidProvNbr
          Return "1D"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvUPINNbr
          Return "1G"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualChampusIDNbr
          Return "1H"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualEmpIDNbr
          Return "EI"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvCommNbr
          Return "G2"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualLocNbr
          Return "LU"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvPlanNetIdNbr
          Return "N5"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualSSN
          Return "SY"

        Case NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualStateIndAccProvNbr
          Return "X5"

        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' The exact inverse of the getter's table. It assigns through IDQual, so writing "G2" and
      ' then reading REF01 gives back "G2". Nothing, an empty string, or any unlisted code such as
      ' "1A" reaches Case Else and throws ArgumentException, and the previous qualifier is kept.
      Select Case Value
        Case "0B"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualStateLicNbr

        Case "1B"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualBSProvNbr

        Case "1C"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualCareProvNbr

        Case "1D"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualCaidProvNbr

        Case "1G"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvUPINNbr

        Case "1H"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualChampusIDNbr

        Case "EI"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualEmpIDNbr

        Case "G2"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvCommNbr

        Case "LU"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualLocNbr

        Case "N5"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualProvPlanNetIdNbr

        Case "SY"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualSSN

        Case "X5"
          IDQual = NGEPMCREFSegments.REFOrderingProvSecIDQual.REFOrderingProvSecIDQualStateIndAccProvNbr

        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Passes straight through to ReferenceID, so the interface view and the public view read and
  ''' write the same msRefId.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
    Get
      Return ReferenceID
    End Get
    Set(ByVal Value As String)
      ReferenceID = Value
    End Set
  End Property

  ''' <summary>
  ''' Identical in every class here. The class type, not this name, tells the kinds of REF apart.
  ''' </summary>
  Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
    Get
      Return "REF"
    End Get
  End Property
End Class

''' <summary>
''' A REF whose qualifier is always "F8". Only the reference value varies, so there is no enum field
''' and no code table.
''' </summary>
Public Class MITAREXRefOriginalRef
  Implements _NGEPMIREFSegment

  Private msRefId As String

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Same counting rule as the other classes. Each True calls IncrementSegmentCount on the parent,
  ''' False does nothing, and the parent must already be set.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' Read-only and typed as String, whereas the enum-based classes type IDQual as an enum. Code
  ''' that works through IDQual cannot treat this class the same way as those.
  ''' </summary>
  Public ReadOnly Property IDQual() As String
    Get
      Return "F8"
    End Get
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  ''' <summary>
  ''' Reading REF01 always gives "F8". The setter body is empty, so a write of any code, even
  ''' something other than "F8", raises no error and changes nothing.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Return IDQual
    End Get
    Set(ByVal value As String)

    End Set
  End Property

  ''' <summary>
  ''' Pass-through to ReferenceID, which means REF02 holds the only per-instance data this class
  ''' carries besides Required and the parent.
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
End Class

''' <summary>
''' Built like MITAREXRefOriginalRef, but the constant qualifier is "T4". Only the reference value
''' and the required flag differ between instances.
''' </summary>
Public Class NGEPMCREFOthPayClaimAdjInd
  Implements _NGEPMIREFSegment

  Private msRefId As String

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Each True increments the parent's count, and False leaves it alone. SegmentParent must be
  ''' assigned first or the call throws on Nothing.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' A constant String, not an enum. It is the value REF01 returns.
  ''' </summary>
  Public ReadOnly Property IDQual() As String
    Get
      Return "T4"
    End Get
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  ''' <summary>
  ''' Always returns "T4". Writes are accepted and discarded with no check, so parsed input cannot
  ''' change the qualifier.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      Return IDQual
    End Get
    Set(ByVal value As String)

    End Set
  End Property

  ''' <summary>
  ''' Reads and writes msRefId through ReferenceID, with no validation, so Nothing passes through
  ''' unchanged.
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
End Class

''' <summary>
''' A REF whose qualifier comes from REFOtherPayerOpProvIDQual, which uses mm-prefixed members. It
''' maps ten codes, "1A" through "N5". It has no "SY", "X5" or "0B", which sets it apart from both
''' NGEPMCREFOthPayOtherProv and the ordering class.
''' </summary>
Public Class NGEPMCREFOthPayOpProvID
  Implements _NGEPMIREFSegment

  Private msRefId As String
  Private meIDQual As NGEPMCREFSegments.REFOtherPayerOpProvIDQual

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Each True triggers another IncrementSegmentCount on the shared parent. The parent must be set
  ''' before this runs.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' Only the enum is stored. The two-character code exists only while REF01 is being read or
  ''' written.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerOpProvIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal value As NGEPMCREFSegments.REFOtherPayerOpProvIDQual)
      meIDQual = value
    End Set
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      ' For example, mmREFOtherPayerOpProvIDQualBCProvNbr gives "1A". Any enum value without a
      ' case returns Nothing, and no exception is raised.
      Select Case meIDQual
        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualBCProvNbr
          Return "1A"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualBSProvNbr
          Return "1B"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualCareProvNbr
          Return "1C"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualCaidProvNbr
          Return "1D"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvUPINNbr
          Return "1G"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualChampusIDNbr
          Return "1H"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualEmpIDNbr
          Return "EI"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvCommNbr
          Return "G2"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualLocNbr
          Return "LU"

        Case NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvPlanNetIdNbr
          Return "N5"

        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Inverse of the getter. "SY" throws ArgumentException here even though
      ' NGEPMCREFOthPayOtherProv accepts it, so the same string can be valid on one REF class and
      ' rejected on another.
      Select Case Value
        Case "1A"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualBCProvNbr

        Case "1B"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualBSProvNbr

        Case "1C"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualCareProvNbr

        Case "1D"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualCaidProvNbr

        Case "1G"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvUPINNbr

        Case "1H"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualChampusIDNbr

        Case "EI"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualEmpIDNbr

        Case "G2"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvCommNbr

        Case "LU"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualLocNbr

        Case "N5"
          IDQual = NGEPMCREFSegments.REFOtherPayerOpProvIDQual.mmREFOtherPayerOpProvIDQualProvPlanNetIdNbr

        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Pass-through to ReferenceID. The qualifier and the value are set independently, and neither
  ''' checks the other.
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
End Class

''' <summary>
''' A REF whose qualifier comes from REFOtherPayerProvIDQual. It has the same ten codes as
''' NGEPMCREFOthPayOpProvID plus "SY", for eleven in all. Its "1H" member is named
''' mmREFOtherPayerProvIDQualChampusNbr, not ChampusIDNbr.
''' </summary>
Public Class NGEPMCREFOthPayOtherProv
  Implements _NGEPMIREFSegment

  Private msRefId As String
  Private meIDQual As NGEPMCREFSegments.REFOtherPayerProvIDQual

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Setting True adds one to the parent's segment count each time. False never subtracts, and a
  ''' missing parent throws.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' Stored as the enum. The REF01 getter below reads it through this property.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerProvIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal value As NGEPMCREFSegments.REFOtherPayerProvIDQual)
      meIDQual = value
    End Set
  End Property
  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  ''' <summary>
  ''' Read-only mapping to the code. For example, mmREFOtherPayerProvIDQualSSN gives "SY".
  ''' </summary>
  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      ' Switches on the IDQual property rather than the field. Because that getter returns
      ' meIDQual unchanged, the result is the same.
      Select Case IDQual
        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBCProvNbr
          Return "1A"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBSProvNbr
          Return "1B"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCareProvNbr
          Return "1C"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCaidProvNbr
          Return "1D"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvUPINNbr
          Return "1G"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualChampusNbr
          Return "1H"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualEmpIDNbr
          Return "EI"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvCommNbr
          Return "G2"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualLocNbr
          Return "LU"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvPlanNetIdNbr
          Return "N5"

        Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualSSN
          Return "SY"

        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' "1A" through "N5" and "SY" set the matching enum. "X5", "0B", Nothing or empty throw
      ' ArgumentException and leave IDQual untouched.
      Select Case Value
        Case "1A"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBCProvNbr

        Case "1B"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBSProvNbr

        Case "1C"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCareProvNbr

        Case "1D"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCaidProvNbr

        Case "1G"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvUPINNbr

        Case "1H"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualChampusNbr

        Case "EI"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualEmpIDNbr

        Case "G2"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvCommNbr

        Case "LU"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualLocNbr

        Case "N5"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvPlanNetIdNbr

        Case "SY"
          IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualSSN

        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Pass-through to msRefId via ReferenceID.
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
End Class

''' <summary>
''' A REF for a patient identifier whose qualifier comes from REFOtherPayerPatientIDQual. It maps
''' only four codes: "1W", "23", "IG" and "SY".
''' </summary>
Public Class NGEPMCREFOthPayPatientID
  Implements _NGEPMIREFSegment

  Private msRefId As String
  Private meIDQual As NGEPMCREFSegments.REFOtherPayerPatientIDQual

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Same rule as the other classes: each True increments the parent's count, and the parent must
  ''' be assigned first.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' The enum form of the qualifier, written either directly or by the REF01 setter.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerPatientIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal value As NGEPMCREFSegments.REFOtherPayerPatientIDQual)
      meIDQual = value
    End Set
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      ' For example, REFOtherPayerPatientIDQualClientNbr gives "23". That code looks numeric but
      ' is returned and matched as a String. An unmatched enum value gives Nothing.
      Select Case meIDQual
        Case NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualMemberIDNbr
          Return "1W"

        Case NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualClientNbr
          Return "23"

        Case NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualInsPolNbr
          Return "IG"

        Case NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualSSN
          Return "SY"

        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Inverse mapping. A provider code such as "1A" or "EI" throws ArgumentException here,
      ' because this class accepts only the four patient codes.
      Select Case Value
        Case "1W"
          IDQual = NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualMemberIDNbr

        Case "23"
          IDQual = NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualClientNbr

        Case "IG"
          IDQual = NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualInsPolNbr

        Case "SY"
          IDQual = NGEPMCREFSegments.REFOtherPayerPatientIDQual.REFOtherPayerPatientIDQualSSN

        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Pass-through to ReferenceID, so the identifier read back is exactly what was written.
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
End Class

''' <summary>
''' A REF whose qualifier comes from REFOtherPayerPriorAuthNbrIDQual. It is the smallest table in
''' this file, with two codes, "9F" and "G1".
''' </summary>
Public Class NGEPMCREFOthPayPriorAuthNbr
  Implements _NGEPMIREFSegment

  Private msRefId As String
  Private meIDQual As NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual

  Private mbRequired As Boolean
  Private mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Each True calls IncrementSegmentCount on the shared parent. SegmentParent must be set before
  ''' this.
  ''' </summary>
  Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      mbRequired = Value
      If mbRequired = True Then
        mobjSegParent.IncrementSegmentCount()
      End If
    End Set
  End Property

  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' Holds which of the two enum values applies. Nothing else in the class depends on it except
  ''' REF01.
  ''' </summary>
  Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual
    Get
      Return meIDQual
    End Get
    Set(ByVal value As NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual)
      meIDQual = value
    End Set
  End Property

  Public Property ReferenceID() As String
    Get
      Return msRefId
    End Get
    Set(ByVal Value As String)
      msRefId = Value
    End Set
  End Property

  Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
    Get
      ' REFOtherPayerPriorAuthNbrReferralNbr gives "9F", and REFOtherPayerPriorAuthNbr gives "G1".
      ' Anything else gives Nothing.
      Select Case meIDQual
        Case NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual.REFOtherPayerPriorAuthNbrReferralNbr
          Return "9F"

        Case NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual.REFOtherPayerPriorAuthNbr
          Return "G1"

        Case Else
          Return Nothing
      End Select
    End Get
    Set(ByVal Value As String)
      ' Writing "G1" stores REFOtherPayerPriorAuthNbr, and reading REF01 then gives "G1" again.
      ' Any other string, including Nothing, throws ArgumentException with that value in the
      ' message.
      Select Case Value
        Case "9F"
          IDQual = NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual.REFOtherPayerPriorAuthNbrReferralNbr

        Case "G1"
          IDQual = NGEPMCREFSegments.REFOtherPayerPriorAuthNbrIDQual.REFOtherPayerPriorAuthNbr

        Case Else
          Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
      End Select
    End Set
  End Property

  ''' <summary>
  ''' Pass-through to ReferenceID. No length or content check is made on the number.
  ''' </summary>
  Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
    Get
      Return ReferenceID
    End Get
    Set(ByVal Value As String)
      ReferenceID = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the same "REF" as every other class here, so callers must rely on the class type to
  ''' tell the kinds apart.
  ''' </summary>
  Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
    Get
      Return "REF"
    End Get
  End Property
End Class
