' Holds one person-type submitter name segment and maps its name parts onto the _NGEPMINM1Segment
' fields that SuppressPrintFields joins into a delimited line. Last name goes to NM103, first to
' NM104, middle to NM105, prefix to NM106 and suffix to NM107. NM101, NM102 and NM108 are fixed,
' and NM109 carries the ID code. As in the non-person class, SegmentParent has to be set before
' Required is set to True.
Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1SubmitterPerson
	Implements _NGEPMINM1Segment
	'UPGRADE_NOTE: Inherits was upgraded to Implements.
	
	Private msFirstName As String
	Private msMiddleName As String
	Private msLastName As String
	Private msNamePrefix As String
	Private msNameSuffix As String
	Private msIDCode As String
	Private mbRequired As Boolean
	''' <summary>
	''' This field is not created here. Setting Required to True dereferences it, so it must first
	''' be assigned through SegmentParent.
	''' </summary>
	Private mobjSegParent As NGEPMISegmentParent
	
	
	''' <summary>
	''' Each True assignment increments the parent's count once, and False never decrements it; if
	''' the parent is Nothing, setting True throws.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired Then mobjSegParent.IncrementSegmentCount()
		End Set
	End Property
	
	Public Property SegmentParent() As NGEPMISegmentParent
		Get
			SegmentParent = mobjSegParent
		End Get
		Set(ByVal Value As NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property
	
	Public ReadOnly Property EntityIDCode() As String
		Get
			EntityIDCode = "41"
		End Get
	End Property
	
	Public ReadOnly Property EntityTypeQualifier() As String
		Get
			' "1" tells the person variant apart from the non-person class, which returns "2".
			EntityTypeQualifier = "1"
		End Get
	End Property
	
	Public Property FirstName() As String
		Get
			FirstName = msFirstName
		End Get
		Set(ByVal Value As String)
			msFirstName = Value
		End Set
	End Property
	
	Public Property IDCode() As String
		Get
			IDCode = msIDCode
		End Get
		Set(ByVal Value As String)
			msIDCode = Value
		End Set
	End Property
	
	Public ReadOnly Property IDCodeQualifier() As String
		Get
			IDCodeQualifier = "46"
		End Get
	End Property
	
	Public Property LastName() As String
		Get
			LastName = msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property
	
	Public Property MiddleName() As String
		Get
			MiddleName = msMiddleName
		End Get
		Set(ByVal Value As String)
			msMiddleName = Value
		End Set
	End Property
	
	Public Property NamePrefix() As String
		Get
			NamePrefix = msNamePrefix
		End Get
		Set(ByVal Value As String)
			msNamePrefix = Value
		End Set
	End Property
	
	Public Property NameSuffix() As String
		Get
			NameSuffix = msNameSuffix
		End Get
		Set(ByVal Value As String)
			msNameSuffix = Value
		End Set
	End Property
	
	
	
	''' <summary>
	''' Reads return the fixed code and writes are dropped, so the interface cannot change NM101;
	''' NM108 behaves the same way.
	''' </summary>
	Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
		Get
			_NGEPMINM1Segment_NM101 = EntityIDCode
		End Get
		Set(ByVal Value As String)
			'do nothing
		End Set
	End Property
	
	Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
		Get
			_NGEPMINM1Segment_NM102 = EntityTypeQualifier
		End Get
	End Property
	
	''' <summary>
	''' NM103 to NM107 read and write the public name properties, so a name set through either the
	''' interface or the public property lands in the same field.
	''' </summary>
	Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			_NGEPMINM1Segment_NM103 = LastName
		End Get
		Set(ByVal Value As String)
			LastName = Value
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			_NGEPMINM1Segment_NM104 = FirstName
		End Get
		Set(ByVal Value As String)
			FirstName = Value
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			_NGEPMINM1Segment_NM105 = MiddleName
		End Get
		Set(ByVal Value As String)
			MiddleName = Value
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			_NGEPMINM1Segment_NM106 = NamePrefix
		End Get
		Set(ByVal Value As String)
			NamePrefix = Value
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			_NGEPMINM1Segment_NM107 = NameSuffix
		End Get
		Set(ByVal Value As String)
			NameSuffix = Value
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
		Get
			_NGEPMINM1Segment_NM108 = IDCodeQualifier
		End Get
		Set(ByVal Value As String)
			'do nothing
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
		Get
			_NGEPMINM1Segment_NM109 = IDCode
		End Get
		Set(ByVal Value As String)
			IDCode = Value
		End Set
	End Property
	
	''' <summary>
	''' Trailing empty fields are trimmed, but inner blanks keep their delimiters. With "*", last
	''' name "A", first name "B" and no ID code, the result is "41*1*A*B****46".
	''' </summary>
	Private ReadOnly Property _NGEPMINM1Segment_NM101_NM109(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
		Get
			_NGEPMINM1Segment_NM101_NM109 = SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property
	
	Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
		Get
			_NGEPMINM1Segment_Required = Required
		End Get
		Set(ByVal Value As Boolean)
			Required = Value
		End Set
	End Property
	
	''' <summary>
	''' The person and non-person classes return the same segment name.
	''' </summary>
	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			_NGEPMINM1Segment_SegName = "NM1"
		End Get
	End Property
End Class
