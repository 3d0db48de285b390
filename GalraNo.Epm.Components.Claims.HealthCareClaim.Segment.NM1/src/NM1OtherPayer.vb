' Holds the NM1 name segments for the other-payer part of a health care claim, with one class for
' each kind of entity: the other-payer patient, the "QB" entity as organization or person, the
' Referring or PCP entity as organization or person, the "82" entity as organization or person,
' and the "DQ" person. Each class keeps a few typed values, such as a last or organization name
' and, in some classes, an ID code with its qualifier or an entity code. It exposes them as the
' positional elements NM101 through NM109 of _NGEPMINM1Segment, where positions a class does not
' use read as String.Empty and ignore writes. Text output is handed to
' modNM1Segment.SuppressPrintFields together with the instance and the caller's field delimiter.
' All eight classes share one order rule: SegmentParent must be assigned before Required is set to
' True, because that setter calls IncrementSegmentCount on the parent.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments

''' <summary>
''' Person segment with NM101 fixed to "QC" and NM102 to "1", carrying a last name in NM103 and an
''' ID code pair in NM108 and NM109. Only the EmployerID and MemberID qualifier members produce a
''' qualifier code.
''' </summary>
Public Class NGEPMCNM1OthPayPatInfo
	Implements _NGEPMINM1Segment

	Private msLastName As String
	Private msIDCode As String
	''' <summary>
	''' Typed form of NM108, translated to and from its two-letter code by the NM108 property below.
	''' Code that sets IDCodeQualifier directly must use a member that NM108 handles, or the element
	''' reads back as Nothing.
	''' </summary>
	Private meIDCodeQual As IDCodeQualifier5Constants
	''' <summary>
	''' Keeps the last value given to Required; reading it has no side effect, and only the setter
	''' touches the parent.
	''' </summary>
	Private mbRequired As Boolean
	''' <summary>
	''' Owner that is told when this segment is counted. It is not created here, so it stays Nothing
	''' until a caller assigns SegmentParent.
	''' </summary>
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' Setting True records the flag and calls IncrementSegmentCount once for each such assignment,
	''' so assigning True twice counts the segment twice, and setting False leaves any earlier count
	''' in place. If SegmentParent is still Nothing at that moment, the call raises
	''' NullReferenceException.
	''' </summary>
	Public Property Required() As Boolean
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

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "QC" ' Patient (Other)
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1" ' Person
		End Get
	End Property

	Public Property IDCode() As String
		Get
			Return msIDCode
		End Get
		Set(ByVal value As String)
			msIDCode = value
		End Set
	End Property

	Public Property IDCodeQualifier() As IDCodeQualifier5Constants
		Get
			Return meIDCodeQual
		End Get
		Set(ByVal value As IDCodeQualifier5Constants)
			meIDCodeQual = value
		End Set
	End Property

	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property

	''' <summary>
	''' Writes through the interface are accepted and discarded, so a caller that sets NM101 cannot
	''' change the fixed entity code; reads always return EntityIDCode.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property

	''' <summary>
	''' NM104 through NM107 all read as String.Empty and drop writes, so first-name and other name
	''' parts never come out of this class even if a caller supplies them.
	''' </summary>
	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty ' We are suppressing printing this field
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Converts the typed qualifier to its code: EmployerID gives "EI", MemberID gives "MI", and
	''' any other member falls to Case Else. For example, after IDCodeQualifier =
	''' NGEPMIDCodeQual5MemberID, NM108 reads "MI".
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case IDCodeQualifier5Constants.NGEPMIDCodeQual5EmployerID
					Return "EI"
				Case IDCodeQualifier5Constants.NGEPMIDCodeQual5MemberID
					Return "MI"

				Case Else
					' Return something that will barf upon validation
					Return Nothing

			End Select
		End Get
		Set(ByVal value As String)
			' The reverse mapping is strict and case-sensitive. Only "EI" and "MI" are accepted;
			' anything else, including Nothing or "mi", throws before IDCodeQualifier is assigned,
			' so a rejected write leaves the previous qualifier in place.
			Select Case value
				Case "EI"
					IDCodeQualifier = IDCodeQualifier5Constants.NGEPMIDCodeQual5EmployerID
				Case "MI"
					IDCodeQualifier = IDCodeQualifier5Constants.NGEPMIDCodeQual5MemberID
				Case Else
					' The message includes the rejected text, so writing "X1" produces "Unexpected
					' value of 'X1' for NGEPMINM1Segment_NM108".
					Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMINM1Segment_NM108")

			End Select
		End Set
	End Property

	''' <summary>
	''' Passes straight through to IDCode. Nothing here ties it to the qualifier in NM108, so
	''' callers set the two together.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return IDCode
		End Get
		Set(ByVal Value As String)
			IDCode = Value
		End Set
	End Property

	''' <summary>
	''' The segment text comes from modNM1Segment.SuppressPrintFields, which receives this whole
	''' instance rather than separate values. Changes to what the getters above return therefore
	''' reach the output only through that routine.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Routes to the public Required property, so setting Required through the interface also
	''' raises the parent's segment count and needs SegmentParent set first.
	''' </summary>
	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	''' <summary>
	''' Every class here returns the same name, "NM1"; the kind of entity is told apart only by
	''' NM101 and NM102.
	''' </summary>
	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Organization segment with NM101 fixed to "QB" and NM102 to "2". It carries the organization name
''' in NM103 and an ID code pair whose qualifier comes from IDCodeQualifier1Constants.
''' </summary>
Public Class NGEPMCNM1OthPayPurchSvcNonPer
	Implements _NGEPMINM1Segment

	Private msOrganizationName As String
	Private msIDCode As String
	''' <summary>
	''' Uses IDCodeQualifier1Constants, a different enum from the patient class, so this class maps
	''' a different set of qualifier codes.
	''' </summary>
	Private meIDCodeQual As IDCodeQualifier1Constants
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' Follows the same counting rule as the patient class: assign SegmentParent first, then set
	''' True once per segment.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If (mbRequired = True) Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "QB" ' Purchased Service Provider
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "2" ' Non-Person
		End Get
	End Property

	Public Property OrganizationName() As String
		Get
			Return msOrganizationName
		End Get
		Set(ByVal Value As String)
			msOrganizationName = Value
		End Set
	End Property

	Public Property IDCodeQualifier() As IDCodeQualifier1Constants
		Get
			Return meIDCodeQual
		End Get
		Set(ByVal value As IDCodeQualifier1Constants)
			meIDCodeQual = value
		End Set
	End Property

	Public Property IDCode() As String
		Get
			Return msIDCode
		End Get
		Set(ByVal value As String)
			msIDCode = value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	''' <summary>
	''' NM103 holds the whole organization name here, where the person classes put a last name;
	''' interface writes update OrganizationName.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return OrganizationName
		End Get
		Set(ByVal Value As String)
			OrganizationName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty ' We are suppressing printing this field
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Three members map to codes: EmployerIDNum to "24", SSNum to "34" and HealthCareFANPID to
	''' "XX". NGEPMIDCodeQual1None and any other member fall to Case Else.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
					Return "24"
				Case IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
					Return "34"
				Case IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
					Return "XX"

				Case Else
					' Return something that will barf upon validation
					Return Nothing

			End Select
		End Get
		Set(ByVal value As String)
			' Unlike the patient class, an unknown code does not throw and instead stores
			' NGEPMIDCodeQual1None. Traced: writing "XX" and reading back gives "XX", but writing
			' "ZZ" stores None, after which the getter returns Nothing. A bad code therefore shows
			' up only when the element is read.
			Select Case value
				Case "24"
					IDCodeQualifier = IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
				Case "34"
					IDCodeQualifier = IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
				Case "XX"
					IDCodeQualifier = IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
				Case Else
					IDCodeQualifier = IDCodeQualifier1Constants.NGEPMIDCodeQual1None
			End Select
		End Set
	End Property

	''' <summary>
	''' IDCode is stored exactly as given; no length or format check happens at this point.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return IDCode
		End Get
		Set(ByVal Value As String)
			IDCode = Value
		End Set
	End Property

	''' <summary>
	''' Output is built the same way as in every class here, by handing this instance and the
	''' delimiter to SuppressPrintFields.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person form of the "QB" entity. Only a last name is kept, and NM108 and NM109 always read empty,
''' so this variant carries no identifier.
''' </summary>
Public Class NGEPMCNM1OthPayPurchSvcPerson
	Implements _NGEPMINM1Segment

	Private msLastName As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' Setting True counts the segment with the parent each time, so SegmentParent must already be
	''' assigned.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If (mbRequired = True) Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "QB" ' Purchased Service Provider
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1" ' Person
		End Get
	End Property

	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty ' We are suppressing printing this field
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Unlike the organization form of the same entity, no qualifier or code is stored; writes are
	''' dropped and reads give String.Empty.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Text output goes through SuppressPrintFields with this instance, so the blank NM108 and
	''' NM109 are what that routine sees.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Organization segment whose NM101 is chosen at run time from EntityIDCodeConstants instead of
''' being fixed, so one class serves both the Referring and the PCP case. Apart from that choice, it
''' keeps only the organization name.
''' </summary>
Public Class NGEPMCNM1OthPayRefNonPerson
	Implements _NGEPMINM1Segment

	Private msOrganizationName As String
	''' <summary>
	''' Chooses the NM101 code; only the Referring and PCP members produce a non-empty code.
	''' </summary>
	Private meEntityIDCode As EntityIDCodeConstants
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If (mbRequired = True) Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	''' <summary>
	''' Gives typed access to the entity choice; the string form exists only through the interface
	''' NM101 property.
	''' </summary>
	Public Property EntityIDCode() As EntityIDCodeConstants
		Get
			Return meEntityIDCode
		End Get
		Set(ByVal value As EntityIDCodeConstants)
			meEntityIDCode = value
		End Set
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "2" ' Non-Person
		End Get
	End Property

	Public Property OrganizationName() As String
		Get
			Return msOrganizationName
		End Get
		Set(ByVal Value As String)
			msOrganizationName = Value
		End Set
	End Property

	''' <summary>
	''' Referring reads as "DN", PCP as "P3", and every other member as String.Empty, which leaves
	''' the entity code element blank rather than raising an error.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Select Case EntityIDCode
				Case EntityIDCodeConstants.mmEntityIDCodeReferring
					Return "DN"
				Case EntityIDCodeConstants.mmEntityIDCodePCP
					Return "P3"

				Case Else
					Return String.Empty

			End Select
		End Get
		Set(ByVal Value As String)
			' An unknown string falls through a Select with no Else, so EntityIDCode keeps its
			' previous value. For example, after writing "DN", writing "XY" still leaves NM101
			' reading "DN".
			Select Case Value
				Case "DN"
					EntityIDCode = EntityIDCodeConstants.mmEntityIDCodeReferring
				Case "P3"
					EntityIDCode = EntityIDCodeConstants.mmEntityIDCodePCP
			End Select
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return OrganizationName
		End Get
		Set(ByVal Value As String)
			OrganizationName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty ' We are suppressing printing this field
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' No ID pair is kept for this entity, so NM108 and NM109 read empty and drop writes.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Output goes through SuppressPrintFields, which gets NM101 from the mapping above.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person counterpart of the Referring/PCP organization class. It makes the same run-time choice of
''' "DN" or "P3" for NM101, fixes NM102 to "1" and puts a last name in NM103.
''' </summary>
Public Class NGEPMCNM1OthPayRefPerson
	Implements _NGEPMINM1Segment

	Private msLastName As String
	''' <summary>
	''' Chooses NM101 in the same way as in the organization variant.
	''' </summary>
	Private meEntityIDCode As EntityIDCodeConstants
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If (mbRequired = True) Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	Public Property EntityIDCode() As EntityIDCodeConstants
		Get
			Return meEntityIDCode
		End Get
		Set(ByVal value As EntityIDCodeConstants)
			meEntityIDCode = value
		End Set
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1" ' Person
		End Get
	End Property

	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property

	''' <summary>
	''' The mapping is a copy of the one in the organization variant, so both copies need the same
	''' change if a member is added.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Select Case EntityIDCode
				Case EntityIDCodeConstants.mmEntityIDCodeReferring
					Return "DN"
				Case EntityIDCodeConstants.mmEntityIDCodePCP
					Return "P3"

				Case Else
					Return String.Empty

			End Select
		End Get
		Set(ByVal Value As String)
			' As in the organization variant, an unrecognised code, including an empty string, is
			' ignored without error. Once an entity code has been set, writing through the
			' interface cannot blank it.
			Select Case Value
				Case "DN"
					EntityIDCode = EntityIDCodeConstants.mmEntityIDCodeReferring
				Case "P3"
					EntityIDCode = EntityIDCodeConstants.mmEntityIDCodePCP
			End Select
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty ' We are suppressing printing this field
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' No identifier is kept for this person, so NM108 and NM109 always read String.Empty.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Organization segment with NM101 fixed to "82" and NM102 to "2"; the organization name is the
''' only value that varies.
''' </summary>
Public Class NGEPMCNM1OthPayRendNonPerson
	Implements _NGEPMINM1Segment

	Private msOrganizationName As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' As in the other classes, the increment happens inside the setter, so creating or filling the
	''' object without setting Required leaves the parent's count unchanged.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	''' <summary>
	''' Has no setter, and the interface NM101 setter ignores writes, so "82" cannot be changed on
	''' an instance.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "82"
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "2"
		End Get
	End Property

	Public Property OrganizationName() As String
		Get
			Return msOrganizationName
		End Get
		Set(ByVal Value As String)
			msOrganizationName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return OrganizationName
		End Get
		Set(ByVal Value As String)
			OrganizationName = Value
		End Set
	End Property

	''' <summary>
	''' NM104 through NM109 are all blank in this class, so only NM101 to NM103 carry values.
	''' </summary>
	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' The segment text is produced by SuppressPrintFields from this instance and the caller's
	''' delimiter.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person form of the "82" entity, with NM102 fixed to "1" and the last name as the only value that
''' varies.
''' </summary>
Public Class NGEPMCNM1OthPayRendPerson
	Implements _NGEPMINM1Segment

	Private msLastName As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' Assign SegmentParent before setting True, or the increment call fails on Nothing.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "82"
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	''' <summary>
	''' Interface writes go through LastName, so a value read in from outside and one set directly
	''' by code end up in the same field.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property

	''' <summary>
	''' NM104 through NM109 read empty and discard writes, so a first name given through the
	''' interface is lost.
	''' </summary>
	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Setting Required through the interface runs the public setter and therefore the parent
	''' increment.
	''' </summary>
	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person segment with NM101 fixed to "DQ". Apart from the last name, every element is either
''' constant or blank.
''' </summary>
Public Class NGEPMCNM1OthPaySupervising
	Implements _NGEPMINM1Segment

	Private msLastName As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

	''' <summary>
	''' Setting True counts this segment with the parent on each assignment, and setting False does
	''' not remove the count.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	''' <summary>
	''' Read-only and fixed; unlike the Referring/PCP classes, there is no enum to select another
	''' code.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "DQ"
		End Get
	End Property

	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property

	''' <summary>
	''' The last name is the only stored value, and interface reads and writes both go through
	''' LastName.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' No identifier is stored for this entity, so the element always reads String.Empty.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			Return String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Output comes from SuppressPrintFields, handed this instance and the caller's field
	''' delimiter.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			Return Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	''' <summary>
	''' Same segment name as the other seven classes; NM101 "DQ" is what distinguishes this entity.
	''' </summary>
	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			Return "NM1"
		End Get
	End Property
End Class
