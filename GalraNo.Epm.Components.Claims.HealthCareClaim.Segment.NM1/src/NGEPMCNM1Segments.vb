''' <summary>
''' Holds name and identifier data for eight kinds of NM1 segment and exposes it through the
''' _NGEPMINM1Segment interface as the positional string fields NM101 through NM109, a fixed segment
''' name of "NM1", a Required flag and a delimiter-taking Item member. Callers fill each object
''' through its public properties, while code that holds the interface reads and writes the
''' positional fields, which are private explicit implementations that either forward to those
''' public properties or return constants. NM101 and NM102 are fixed per class, and where a class
''' keeps an identifier its qualifier is stored as an IDCodeQualifier1Constants value and translated
''' to and from a two-character code in NM108. Four of the classes expose no name or identifier at
''' all and leave NM103 through NM109 empty. Each object reaches its SegmentParent only through
''' IncrementSegmentCount, which Required calls whenever it is set to True, so SegmentParent must be
''' assigned before Required.
''' </summary>
Public Class NGEPMCNM1BillProvNonPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	''' <summary>
	''' Backing store for OrganizationName, which is also read and written as NM103; this class has
	''' no person-name fields, so only NM103 carries a name.
	''' </summary>
	Private msOrganizationName As String
	Private msIDCode As String
	''' <summary>
	''' Kept as an enum rather than as text; NM108 translates it, so only the three values that have
	''' a case there produce a code in the output.
	''' </summary>
	Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
	''' <summary>
	''' Backing store for Required; nothing else in the class reads it.
	''' </summary>
	Private mbRequired As Boolean
	''' <summary>
	''' Parent that receives IncrementSegmentCount calls; it stays Nothing until SegmentParent is
	''' assigned.
	''' </summary>
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Setting True calls IncrementSegmentCount on the parent every time, so assigning True twice
	''' counts twice, and assigning False never takes a count back. With no parent assigned, the
	''' call is made on Nothing and throws a NullReferenceException.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	''' <summary>
	''' Must be assigned before Required is set to True. Replacing it afterwards does not move
	''' counts already added to the earlier parent.
	''' </summary>
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Fixed value returned as NM101; it has no setter, so every instance of this class reports the
	''' same entity code.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "85"
		End Get
	End Property
	''' <summary>
	''' Fixed at "2" here, while the person classes below return "1"; NM102 reads this value.
	''' </summary>
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "2"
		End Get
	End Property
	''' <summary>
	''' Stored exactly as given, with no check against IDCodeQualifier; NM109 reads and writes this
	''' same field.
	''' </summary>
	Public Property IDCode() As String
		Get
			return msIDCode
		End Get
		Set
			msIDCode = Value
		End Set
	End Property
	Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
		Get
			return meIDCodeQual
		End Get
		Set
			meIDCodeQual = Value
		End Set
	End Property
	Public Property OrganizationName() As String
		Get
			Return msOrganizationName
		End Get
		Set
			msOrganizationName = Value
		End Set
	End Property

	''' <summary>
	''' The setter is empty, so a value written through the interface is dropped and the next read
	''' still returns EntityIDCode.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Read-only in the interface as well, so the type qualifier can only change by changing
	''' EntityTypeQualifier.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' Forwards to OrganizationName, so writes through the interface and through the public
	''' property land in the same field.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return OrganizationName
		End Get
		Set
			OrganizationName = Value
		End Set
	End Property
	''' <summary>
	''' NM104 through NM107 return String.Empty and ignore writes, since this class carries only the
	''' organization name.
	''' </summary>
	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Translates the stored enum into its code: EmployerIDNum gives "24", SSNum gives "34" and
	''' HealthCareFANPID gives "XX". Any other value, including None, returns Nothing rather than an
	''' empty string.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
					Return "24"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
					Return "34"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
					Return "XX"
				Case Else
					Return Nothing
			End Select
		End Get
		Set
			' Reverse of the getter. Any other text, including Nothing or an empty string, sets
			' None, so writing "24" reads back as "24" while writing "ZZ" reads back as Nothing.
			Select Case Value
				Case "24"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
				Case "34"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
				Case "XX"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
				Case Else
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
			End Select

		End Set
	End Property

	''' <summary>
	''' Forwards to IDCode in both directions, so NM109 always matches the public property.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			return IDCode
		End Get
		Set
			IDCode = Value
		End Set
	End Property
	''' <summary>
	''' Implements the interface's Item member by passing this instance and the caller's delimiter
	''' to SuppressPrintFields and returning its string unchanged; the class adds no formatting of
	''' its own.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Forwards to the public Required, so a True written through the interface also increments the
	''' parent's segment count.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	''' <summary>
	''' Constant for every class here, so the segment name alone does not tell the classes apart;
	''' NM101 and NM102 do.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person form of the previous class: NM101 is the same "85" and the qualifier mapping is
''' identical, but NM102 is "1" and NM103 to NM105 and NM107 carry the four name parts.
''' </summary>
Public Class NGEPMCNM1BillProvPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private msFirstName As String
	Private msMiddleName As String
	Private msLastName As String
	Private msNameSuffix As String
	Private msIDCode As String
	Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
	Private mbRequired As Boolean
	''' <summary>
	''' Stays Nothing until SegmentParent is set, and Required dereferences it without a check.
	''' </summary>
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Same rule as the non-person class: each assignment of True increments the parent's count,
	''' and the parent must already be set.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "85"
		End Get
	End Property
	''' <summary>
	''' Marks the entity as a person type, against "2" in the non-person class that shares this
	''' NM101 value.
	''' </summary>
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	Public Property FirstName() As String
		Get
			Return msFirstName
		End Get
		Set
			msFirstName = Value
		End Set
	End Property
	Public Property IDCode() As String
		Get
			return msIDCode
		End Get
		Set
			msIDCode = Value
		End Set
	End Property
	Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
		Get
			return meIDCodeQual
		End Get
		Set
			meIDCodeQual = Value
		End Set
	End Property
	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set
			msLastName = Value
		End Set
	End Property

	Public Property MiddleName() As String
		Get
			Return msMiddleName
		End Get
		Set
			msMiddleName = Value
		End Set
	End Property
	Public Property NameSuffix() As String
		Get
			Return msNameSuffix
		End Get
		Set
			msNameSuffix = Value
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' The positional order puts LastName in NM103 ahead of FirstName in NM104, which is not the
	''' order the backing fields are declared in.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set
			LastName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return FirstName
		End Get
		Set
			FirstName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return MiddleName
		End Get
		Set
			MiddleName = Value
		End Set
	End Property
	''' <summary>
	''' Always empty and ignores writes, so NameSuffix goes to NM107 with NM106 left blank between
	''' the middle name and the suffix.
	''' </summary>
	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return NameSuffix
		End Get
		Set
			NameSuffix = Value
		End Set
	End Property
	''' <summary>
	''' Same translation as the non-person class; None or any enum value without a case reads as
	''' Nothing.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
					Return "24"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
					Return "34"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
					Return "XX"
				Case Else
					Return Nothing
			End Select
		End Get
		Set
			' Unmatched text, including Nothing, sets None, which the getter then turns back into
			' Nothing.
			Select Case Value
				Case "24"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
				Case "34"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
				Case "XX"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
				Case Else
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
			End Select

		End Set
	End Property
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			return IDCode
		End Get
		Set
			IDCode = Value
		End Set
	End Property
	''' <summary>
	''' Hands this instance and the delimiter to SuppressPrintFields and returns whatever it
	''' produces.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Routes through the public Required so the parent's count is updated the same way from either
	''' side.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person NM1 whose NM101 is fixed at "72"; otherwise the field layout and the qualifier handling
''' match the billing person class.
''' </summary>
Public Class NGEPMCNM1OperatingPhys
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private msFirstName As String
	Private msMiddleName As String
	Private msLastName As String
	Private msNameSuffix As String
	Private msIDCode As String
	Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Empty public constructor; every field starts at its default, so SegmentParent is Nothing
	''' until assigned.
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' Each True increments the parent's count again; the parent must be set first or the call
	''' throws.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Same NM101 value as NGEPMCNM1OthPayOp further down, which also uses "1" for NM102, so the
	''' two classes write identical NM101 and NM102.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "72"
		End Get
	End Property
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	Public Property FirstName() As String
		Get
			Return msFirstName
		End Get
		Set
			msFirstName = Value
		End Set
	End Property
	Public Property IDCode() As String
		Get
			return msIDCode
		End Get
		Set
			msIDCode = Value
		End Set
	End Property
	''' <summary>
	''' Stored directly; NM108's getter then decides which text, if any, it produces.
	''' </summary>
	Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
		Get
			return meIDCodeQual
		End Get
		Set
			meIDCodeQual = Value
		End Set
	End Property
	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set
			msLastName = Value
		End Set
	End Property

	Public Property MiddleName() As String
		Get
			Return msMiddleName
		End Get
		Set
			msMiddleName = Value
		End Set
	End Property
	Public Property NameSuffix() As String
		Get
			Return msNameSuffix
		End Get
		Set
			msNameSuffix = Value
		End Set
	End Property

	''' <summary>
	''' Writes through the interface are dropped; the entity code can only come from EntityIDCode.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set
			LastName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return FirstName
		End Get
		Set
			FirstName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return MiddleName
		End Get
		Set
			MiddleName = Value
		End Set
	End Property
	''' <summary>
	''' Always String.Empty, keeping NM107 as the position for NameSuffix.
	''' </summary>
	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Forwards to NameSuffix in both directions.
	''' </summary>
	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return NameSuffix
		End Get
		Set
			NameSuffix = Value
		End Set
	End Property
	''' <summary>
	''' Returns "24", "34" or "XX" for the three mapped qualifiers and Nothing for anything else.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
					Return "24"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
					Return "34"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
					Return "XX"
				Case Else
					Return Nothing
			End Select
		End Get
		Set
			' Any text other than the three codes sets None, so a later read returns Nothing.
			Select Case Value
				Case "24"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
				Case "34"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
				Case "XX"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
				Case Else
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
			End Select

		End Set
	End Property
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			return IDCode
		End Get
		Set
			IDCode = Value
		End Set
	End Property
	''' <summary>
	''' Delegates to SuppressPrintFields with this instance and the caller's delimiter.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Goes through the public Required, so it needs SegmentParent set before it is given True.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Person NM1 with NM101 fixed at "DK"; it keeps the full name, identifier and qualifier, but its
''' NM108 getter treats unmapped qualifiers differently from the other classes.
''' </summary>
Public Class NGEPMCNM1OrderingProvPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private msFirstName As String
	Private msMiddleName As String
	Private msLastName As String
	Private msNameSuffix As String
	Private msIDCode As String
	Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
	Private meEntityIDCode As NGEPMCNM1Segments.EntityIDCodeConstants
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Each True increments the parent's count; SegmentParent must be assigned beforehand.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Fixed "DK" entity code; NM101 below returns the same text as a literal rather than through
	''' this property.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "DK"
		End Get
	End Property
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	Public Property FirstName() As String
		Get
			Return msFirstName
		End Get
		Set
			msFirstName = Value
		End Set
	End Property
	Public Property IDCode() As String
		Get
			return msIDCode
		End Get
		Set
			msIDCode = Value
		End Set
	End Property
	Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
		Get
			return meIDCodeQual
		End Get
		Set
			meIDCodeQual = Value
		End Set
	End Property
	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set
			msLastName = Value
		End Set
	End Property

	Public Property MiddleName() As String
		Get
			Return msMiddleName
		End Get
		Set
			msMiddleName = Value
		End Set
	End Property
	Public Property NameSuffix() As String
		Get
			Return msNameSuffix
		End Get
		Set
			msNameSuffix = Value
		End Set
	End Property

	''' <summary>
	''' Returns the literal "DK" instead of calling EntityIDCode. Both give the same text today, so
	''' a change to one has to be made in the other to keep them matching.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return "DK"
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' Forwards to LastName, placing the last name ahead of the first name as in the other person
	''' classes.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return LastName
		End Get
		Set
			LastName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return FirstName
		End Get
		Set
			FirstName = Value
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return MiddleName
		End Get
		Set
			MiddleName = Value
		End Set
	End Property
	''' <summary>
	''' Always empty and drops writes, leaving NM107 for NameSuffix.
	''' </summary>
	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return NameSuffix
		End Get
		Set
			NameSuffix = Value
		End Set
	End Property
	''' <summary>
	''' Unlike the other classes, this getter separates None, which returns Nothing, from any enum
	''' value with no case here, which returns String.Empty; a caller testing for Nothing sees the
	''' two differently.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Select Case IDCodeQualifier
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
					Return "24"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
					Return "34"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
					Return "XX"
				Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
					Return Nothing
				Case Else
					Return String.Empty
			End Select
		End Get

		Set
			' Unmatched text sets None, so after such a write the getter returns Nothing, not
			' String.Empty.
			Select Case Value
				Case "24"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
				Case "34"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
				Case "XX"
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
				Case Else
					IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
			End Select

		End Set
	End Property
	''' <summary>
	''' Forwards to IDCode; no check ties the identifier to the chosen qualifier.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			return IDCode
		End Get
		Set
			IDCode = Value
		End Set
	End Property
	''' <summary>
	''' Passes this instance and the delimiter to SuppressPrintFields and returns its result.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Forwards to the public Required, including its call to IncrementSegmentCount.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Carries only the fixed entity codes "71" and "2"; it has no name or identifier properties, so
''' NM103 through NM109 always read as String.Empty and ignore writes.
''' </summary>
Public Class NGEPMCNM1OthPayAttendNonPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	''' <summary>
	''' Backing store for Required; the only other state is the parent reference.
	''' </summary>
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Setting True adds one to the parent's segment count on every assignment and throws if no
	''' parent is set.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Same NM101 value as the next class; only NM102 tells the two apart.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "71"
		End Get
	End Property
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "2"
		End Get
	End Property
	''' <summary>
	''' Empty setter, so NM101 cannot be changed through the interface.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' Writes are dropped, so a name written through the interface is not kept by this class.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Returns String.Empty, not Nothing, which differs from the mapped getters above when no
	''' qualifier is set.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Hands this instance and the delimiter to SuppressPrintFields; with only NM101 and NM102
	''' filled, that is all the data it can draw on.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Forwards to the public Required, so the parent is counted the same way from either side.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	''' <summary>
	''' Same segment name as every other class here.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property


End Class

''' <summary>
''' Same as the previous class except that NM102 is "1"; NM101 is the same "71", so the two differ
''' only in the type qualifier.
''' </summary>
Public Class NGEPMCNM1OthPayAttendPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Each True assignment increments the parent's count; assigning False leaves the count as it
	''' was.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "71"
		End Get
	End Property
	''' <summary>
	''' Returns "1", where the non-person class with the same NM101 returns "2".
	''' </summary>
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	''' <summary>
	''' Always returns EntityIDCode; the empty setter discards writes.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' NM103 through NM109 return String.Empty and keep nothing written to them.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Empty like the other trailing fields, so no identifier is ever reported for this class.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Passes this instance and the delimiter to SuppressPrintFields and returns its string.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Routes through the public Required and its IncrementSegmentCount call.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Writes NM101 "72" and NM102 "1", the same pair as the operating physician class, but exposes no
''' name or identifier, so every later field is empty.
''' </summary>
Public Class NGEPMCNM1OthPayOp
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private msLastName As String
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Each True increments the parent's count; SegmentParent has to be set first.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Same fixed value as NGEPMCNM1OperatingPhys.EntityIDCode.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "72"
		End Get
	End Property
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	''' <summary>
	''' Writes are dropped; NM101 comes only from EntityIDCode.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' Returns String.Empty and drops writes, so a last name written through the interface is not
	''' kept.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Returns String.Empty rather than Nothing, since this class has no qualifier to translate.
	''' </summary>
	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Delegates to SuppressPrintFields with this instance and the caller's delimiter.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Forwards to the public Required, so interface writes of True also count.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class

''' <summary>
''' Writes NM101 "73" and NM102 "1"; like the other classes without name data, it fills only those
''' two fields.
''' </summary>
Public Class NGEPMCNM1OthPayOthProvPerson
	Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment

	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Each True assignment increments the parent's count, and the parent must already be assigned.
	''' </summary>
	Public Property Required() As Boolean
		Get
			return mbRequired
		End Get
		Set
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			return mobjSegParent
		End Get
		Set
			mobjSegParent = Value
		End Set
	End Property
	''' <summary>
	''' Fixed value; no other class here uses this NM101 code.
	''' </summary>
	Public ReadOnly Property EntityIDCode() As String
		Get
			Return "73"
		End Get
	End Property
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			Return "1"
		End Get
	End Property

	''' <summary>
	''' The setter is empty, so the entity code cannot be overwritten through the interface.
	''' </summary>
	Private Property NGEPMINM1Segment_NM101() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM101
		Get
			Return EntityIDCode
		End Get
		Set
		End Set
	End Property

	Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM102
		Get
			Return EntityTypeQualifier
		End Get
	End Property
	''' <summary>
	''' NM103 through NM109 return String.Empty and ignore anything written to them.
	''' </summary>
	Private Property NGEPMINM1Segment_NM103() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM103
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM104() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM104
		Get
			Return String.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM105() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM105
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM106() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM106
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM107() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM107
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	Private Property NGEPMINM1Segment_NM108() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM108
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property

	''' <summary>
	''' Always empty, so no identifier is ever reported for this class.
	''' </summary>
	Private Property NGEPMINM1Segment_NM109() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.NM109
		Get
			Return string.Empty
		End Get
		Set
		End Set
	End Property
	''' <summary>
	''' Passes this instance and the delimiter to SuppressPrintFields and returns its result
	''' unchanged.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SuppressPrint(ByVal sFieldDelimiter As String) As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Item
		Get
			return SuppressPrintFields(me,sFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Forwards to the public Required and so to the parent's IncrementSegmentCount.
	''' </summary>
	Private Property NGEPMINM1Segment_Required() As Boolean Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.Required
		Get
			return Required
		End Get
		Set
			Required = Value
		End Set
	End Property

	''' <summary>
	''' Constant segment name, the same as in every other class here.
	''' </summary>
	Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment.SegName
		Get
			return "NM1"
		End Get
	End Property
End Class
