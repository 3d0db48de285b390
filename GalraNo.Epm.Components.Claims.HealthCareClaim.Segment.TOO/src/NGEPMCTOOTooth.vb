' Holds one tooth record for a health care claim and renders it as a delimited segment string.
' Callers set the industry code and up to five tooth surfaces through the typed public properties.
' The interface exposes the same data as positional strings TOO01 to TOO035, translating surface
' enum values to and from single letters. The default Properties accessor passes the object back
' into SuppressPrintFields, which builds the output from those positional strings. Turning
' Required on notifies the segment parent, so SegmentParent must be assigned before Required is
' set to True.
Option Explicit On

Public Class NGEPMCTOOTooth
	Implements _NGEPMITOOSegment

	''' <summary>
	''' Starts False, and only the Required setter changes it.
	''' </summary>
	Private mbRequired As Boolean
	''' <summary>
	''' Parent that counts required segments; only the Required setter uses it, and it dereferences
	''' it without a Nothing check.
	''' </summary>
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

#Region " TOO definition values "
	''' <summary>
	''' Fixed value emitted as TOO01; it has no setter, so every rendered segment starts with it.
	''' </summary>
	Private Const ngTOONationalToothNumberingSystem As String = "JP"
#End Region

#Region "Segment specific variables"
	Private msIndustryCode As String
	''' <summary>
	''' Five surface slots, each backing one sub-field, TOO031 to TOO035, of the composite third
	''' position.
	''' </summary>
	Private meSurface1 As NGEPMCTOOSegments.TOOToothSurfaceCodes
	Private meSurface2 As NGEPMCTOOSegments.TOOToothSurfaceCodes
	Private meSurface3 As NGEPMCTOOSegments.TOOToothSurfaceCodes
	Private meSurface4 As NGEPMCTOOSegments.TOOToothSurfaceCodes
	Private meSurface5 As NGEPMCTOOSegments.TOOToothSurfaceCodes
#End Region

#Region "Segment Parent"
	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			' The parent's count goes up only on a False-to-True change. Setting True twice counts
			' once, and setting False never calls the parent, so the count is not reduced. While
			' SegmentParent is still Nothing, this line throws NullReferenceException.
			If Not mbRequired And Value Then ' Required status is being turned on from off using this property
				mobjSegParent.IncrementSegmentCount()
			End If

			mbRequired = Value
		End Set
	End Property
#End Region

	''' <summary>
	''' Fixed segment identifier returned through the interface.
	''' </summary>
	Private ReadOnly Property segName() As String Implements _NGEPMITOOSegment.SegName
		Get
			Return "TOO"
		End Get
	End Property

	''' <summary>
	''' The interface route goes through the public Required rather than mbRequired, so the parent
	''' count is kept in step whichever way the flag is set.
	''' </summary>
	Private Property Required1() As Boolean Implements _NGEPMITOOSegment.Required
		Get
			Required1 = Required
		End Get
		Set(ByVal value As Boolean)
			Required = value
		End Set
	End Property

	''' <summary>
	''' Builds the segment text from the interface's positional strings and drops blank trailing
	''' data. Trim of Nothing gives an empty string, and comparing with vbNullString treats empty
	''' and Nothing alike, so a surface getter that returns Nothing counts as blank.
	''' </summary>
	Public Function SuppressPrintFields(ByVal objITOOSegment As _NGEPMITOOSegment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
		Dim sTemp As String = String.Empty

		With objITOOSegment
			sTemp = .TOO01 ' always show position 1
			' Show fields that aren't blank or aren't being suppressed.
			If Trim(.TOO02) <> vbNullString Then
				' sTemp still holds only TOO01 here, so this is the same as appending TOO02. When
				' TOO02 is blank nothing is appended, and any surface composite then follows TOO01
				' after a single delimiter, e.g. "JP*M" with "*" as the field delimiter.
				sTemp = .TOO01 & sFieldDelimiter & .TOO02
			End If
			' The chain checks surfaces from the fifth backwards, so output runs up to the last
			' non-blank surface and keeps blank ones before it as empty sub-fields. Example with
			' "*" and ":", industry code "12", surface1 M, surface2 none and surface3 O: TOO035
			' and TOO034 are blank and TOO033 matches, giving "JP*12*M::O".
			If Trim(.TOO035) <> vbNullString Then
				sTemp = sTemp & sFieldDelimiter & .TOO031 & sSubFieldDelimiter & .TOO032 & sSubFieldDelimiter & .TOO033 & sSubFieldDelimiter & .TOO034 & sSubFieldDelimiter & .TOO035
			ElseIf Trim(.TOO034) <> vbNullString Then
				sTemp = sTemp & sFieldDelimiter & .TOO031 & sSubFieldDelimiter & .TOO032 & sSubFieldDelimiter & .TOO033 & sSubFieldDelimiter & .TOO034
			ElseIf Trim(.TOO033) <> vbNullString Then
				sTemp = sTemp & sFieldDelimiter & .TOO031 & sSubFieldDelimiter & .TOO032 & sSubFieldDelimiter & .TOO033
			ElseIf Trim(.TOO032) <> vbNullString Then
				sTemp = sTemp & sFieldDelimiter & .TOO031 & sSubFieldDelimiter & .TOO032
			ElseIf Trim(.TOO031) <> vbNullString Then
				' Reached only when surfaces 2 to 5 are all blank. If all five are blank, no third
				' position is written, e.g. "JP*12".
				sTemp = sTemp & sFieldDelimiter & .TOO031
			End If
		End With

		SuppressPrintFields = sTemp
	End Function

	''' <summary>
	''' Default indexed property: obj("*", ":") returns the rendered segment. Passing Me typed as
	''' the interface lets SuppressPrintFields read the private explicit implementations.
	''' </summary>
	Default ReadOnly Property Properties(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMITOOSegment.Properties
		Get
			Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
		End Get
	End Property

	Private ReadOnly Property TOO01() As String Implements _NGEPMITOOSegment.TOO01
		Get
			Return ngTOONationalToothNumberingSystem
		End Get
	End Property

	Private Property TOO02() As String Implements _NGEPMITOOSegment.TOO02
		Get
			' TOO02 is a plain alias of IndustryCode with no validation or trimming, so the value
			' is rendered exactly as stored.
			Return IndustryCode
		End Get
		Set(ByVal Value As String)
			IndustryCode = Value
		End Set
	End Property

	Private Property TOO031() As String Implements _NGEPMITOOSegment.TOO031
		Get
			' Enum-to-letter mapping for slot 1, which TOO032 to TOO035 repeat for their own
			' slots, so a new surface code must be added to all five getters and setters. Any
			' value outside the seven listed, None included, returns Nothing and renders as blank.
			Select Case ToothSurface1
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal : Return "B"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal : Return "D"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial : Return "F"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal : Return "I"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual : Return "L"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial : Return "M"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal : Return "O"
				Case Else : Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			' Letter-to-enum mapping. Any value not matching one of the seven letters, including
			' empty or Nothing, stores None, so an unknown code renders as a blank sub-field.
			Select Case Value
				Case "B" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal
				Case "D" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal
				Case "F" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial
				Case "I" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal
				Case "L" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual
				Case "M" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial
				Case "O" : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal
				Case Else : ToothSurface1 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeNone
			End Select
		End Set
	End Property

	Private Property TOO032() As String Implements _NGEPMITOOSegment.TOO032
		Get
			Select Case ToothSurface2
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal : Return "B"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal : Return "D"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial : Return "F"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal : Return "I"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual : Return "L"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial : Return "M"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal : Return "O"
				Case Else : Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "B" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal
				Case "D" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal
				Case "F" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial
				Case "I" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal
				Case "L" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual
				Case "M" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial
				Case "O" : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal
				Case Else : ToothSurface2 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeNone
			End Select
		End Set
	End Property

	Private Property TOO033() As String Implements _NGEPMITOOSegment.TOO033
		Get
			Select Case ToothSurface3
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal : Return "B"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal : Return "D"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial : Return "F"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal : Return "I"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual : Return "L"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial : Return "M"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal : Return "O"
				Case Else : Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "B" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal
				Case "D" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal
				Case "F" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial
				Case "I" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal
				Case "L" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual
				Case "M" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial
				Case "O" : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal
				Case Else : ToothSurface3 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeNone
			End Select
		End Set
	End Property

	Private Property TOO034() As String Implements _NGEPMITOOSegment.TOO034
		Get
			' A non-blank surface 4 with a blank surface 5 yields exactly four sub-fields.
			Select Case ToothSurface4
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal : Return "B"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal : Return "D"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial : Return "F"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal : Return "I"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual : Return "L"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial : Return "M"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal : Return "O"
				Case Else : Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "B" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal
				Case "D" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal
				Case "F" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial
				Case "I" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal
				Case "L" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual
				Case "M" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial
				Case "O" : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal
				Case Else : ToothSurface4 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeNone
			End Select
		End Set
	End Property

	Private Property TOO035() As String Implements _NGEPMITOOSegment.TOO035
		Get
			' Surface 5 is the first one SuppressPrintFields checks, so any value here forces all
			' five sub-fields to be written.
			Select Case ToothSurface5
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal : Return "B"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal : Return "D"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial : Return "F"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal : Return "I"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual : Return "L"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial : Return "M"
				Case NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal : Return "O"
				Case Else : Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "B" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeBuccal
				Case "D" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeDistal
				Case "F" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeFacial
				Case "I" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeIncisal
				Case "L" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeLingual
				Case "M" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeMesial
				Case "O" : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeOcclusal
				Case Else : ToothSurface5 = NGEPMCTOOSegments.TOOToothSurfaceCodes.mmTOOToothSurfaceCodeNone
			End Select
		End Set
	End Property

	''' <summary>
	''' Typed entry for the second position, which the interface reads and writes through TOO02.
	''' </summary>
	Public Property IndustryCode() As String
		Get
			Return msIndustryCode
		End Get
		Set(ByVal Value As String)
			msIndustryCode = Value
		End Set
	End Property

	''' <summary>
	''' Stores the enum as set; the string TOO031 is derived from it on every read, so the two forms
	''' never diverge.
	''' </summary>
	Public Property ToothSurface1() As NGEPMCTOOSegments.TOOToothSurfaceCodes
		Get
			Return meSurface1
		End Get
		Set(ByVal Value As NGEPMCTOOSegments.TOOToothSurfaceCodes)
			meSurface1 = Value
		End Set
	End Property

	Public Property ToothSurface2() As NGEPMCTOOSegments.TOOToothSurfaceCodes
		Get
			Return meSurface2
		End Get
		Set(ByVal Value As NGEPMCTOOSegments.TOOToothSurfaceCodes)
			meSurface2 = Value
		End Set
	End Property

	Public Property ToothSurface3() As NGEPMCTOOSegments.TOOToothSurfaceCodes
		Get
			Return meSurface3
		End Get
		Set(ByVal Value As NGEPMCTOOSegments.TOOToothSurfaceCodes)
			meSurface3 = Value
		End Set
	End Property

	Public Property ToothSurface4() As NGEPMCTOOSegments.TOOToothSurfaceCodes
		Get
			Return meSurface4
		End Get
		Set(ByVal Value As NGEPMCTOOSegments.TOOToothSurfaceCodes)
			meSurface4 = Value
		End Set
	End Property

	Public Property ToothSurface5() As NGEPMCTOOSegments.TOOToothSurfaceCodes
		Get
			Return meSurface5
		End Get
		Set(ByVal Value As NGEPMCTOOSegments.TOOToothSurfaceCodes)
			meSurface5 = Value
		End Set
	End Property

End Class
