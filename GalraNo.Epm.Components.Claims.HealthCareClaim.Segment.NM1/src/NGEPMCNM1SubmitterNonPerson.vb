' Holds the data for one organization-type submitter name segment and exposes it through the
' _NGEPMINM1Segment interface that the segment list and SuppressPrintFields read. Only the
' organization name and ID code are stored. NM101, NM102 and NM108 return fixed texts, NM104 to
' NM107 are always empty, and the delimited line comes from SuppressPrintFields. SegmentParent
' must be assigned before Required is set to True, because that setter calls into the parent.
Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1SubmitterNonPerson
	Implements _NGEPMINM1Segment
	'UPGRADE_NOTE: Inherits was upgraded to Implements.
	
	Private msOrganizationName As String
	Private msIDCode As String
	Private mbRequired As Boolean
	''' <summary>
	''' Parent that counts required segments; it stays Nothing until the caller assigns
	''' SegmentParent.
	''' </summary>
	Private mobjSegParent As NGEPMISegmentParent
	
	
	''' <summary>
	''' Every True assignment adds one to the parent's segment count, so setting True twice counts
	''' twice, and setting False never subtracts. If no parent has been assigned, setting True
	''' throws a NullReferenceException.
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
			' The fixed "2" marks the non-person variant; the person class returns "1" in the same
			' position.
			EntityTypeQualifier = "2"
		End Get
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
	
	Public Property OrganizationName() As String
		Get
			OrganizationName = msOrganizationName
		End Get
		Set(ByVal Value As String)
			msOrganizationName = Value
		End Set
	End Property
	
	''' <summary>
	''' The NM101 and NM108 setters discard the value, so the fixed codes cannot be overwritten
	''' through the interface.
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
	
	Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
		Get
			_NGEPMINM1Segment_NM103 = OrganizationName
		End Get
		Set(ByVal Value As String)
			OrganizationName = Value
		End Set
	End Property
	
	''' <summary>
	''' NM104 through NM107 always read empty, so SuppressPrintFields leaves those positions blank
	''' between NM103 and NM108.
	''' </summary>
	Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
		Get
			_NGEPMINM1Segment_NM104 = String.Empty
		End Get
		Set(ByVal Value As String)
			'Not Implemented
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
		Get
			_NGEPMINM1Segment_NM105 = String.Empty
		End Get
		Set(ByVal Value As String)
			'Not Implemented
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
		Get
			_NGEPMINM1Segment_NM106 = String.Empty
		End Get
		Set(ByVal Value As String)
			'Not Implemented
		End Set
	End Property
	
	Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
		Get
			_NGEPMINM1Segment_NM107 = String.Empty
		End Get
		Set(ByVal Value As String)
			'Not Implemented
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
	''' Built from the interface values above. With "*" and only OrganizationName "Org" set, the
	''' result is "41*2*Org*****46", because NM108 is never empty; NM109 is appended only once
	''' IDCode is non-empty.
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
	''' The same name is returned by the person variant, so SegName alone does not tell the two
	''' classes apart.
	''' </summary>
	Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
		Get
			_NGEPMINM1Segment_SegName = "NM1"
		End Get
	End Property
End Class
