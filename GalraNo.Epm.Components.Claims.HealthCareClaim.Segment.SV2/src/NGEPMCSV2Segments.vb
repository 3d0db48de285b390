''' <summary>
''' Keeps an ordered list of SV2 segment objects in a Visual Basic Collection, filled through
''' AddService and read by index or key, by enumeration or by count. The enums declared here are the
''' value sets that the service class converts to and from its qualifier and unit codes when
''' elements are read or written.
''' </summary>
Public Class NGEPMCSV2Segments
	Implements System.Collections.IEnumerable

	Private mcolSV2Segments As Collection

	Public Enum SV2ServiceIDQual
		mmSV2ServiceIDQualHCPCS = 0
		mmSV2ServiceIDQualHIEC
		mmSV2ServiceIDQualNatDrugCode442
		mmSV2ServiceIDQualNatDrugCode532
		mmSV2ServiceIDQualNatDrugCode541
		mmSV2ServiceIDQualNatDrugCode542
		mmSV2ServiceIDQualMutuallyDefined
	End Enum
	Public Enum SV2UnitForMeasurement
		mmSV2UnitForMeasurementIntUnit = 0
		mmSV2UnitForMeasurementDays
		mmSV2UnitForMeasurementUnit
	End Enum
	Public Enum SV2SituationalResponseCodes
		mmSV2SituationalResponseCodesNone = 0
		mmSV2SituationalResponseCodesNo
		mmSV2SituationalResponseCodesYes
	End Enum

	''' <summary>
	''' Creates an empty service line, appends it (keyed when sKey is non-empty) and returns it for
	''' the caller to fill; a key already in use makes the Collection throw.
	''' </summary>
	Public Function AddService(Optional sKey As String = "") As NGEPMCSV2Service

		Dim objISegment As NGEPMCSV2Service
		objISegment = New NGEPMCSV2Service

		AddSV2Segment(objISegment, sKey)
		AddService = objISegment
		objISegment = Nothing
	End Function

	''' <summary>
	''' Numeric arguments are 1-based positions, while a string argument looks up by key.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMISV2Segment
		Get
			Item = CType(mcolSV2Segments(vIndexKey), _NGEPMISV2Segment)
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			Count = mcolSV2Segments.Count
		End Get
	End Property

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

		GetEnumerator = mcolSV2Segments.GetEnumerator

	End Function

	Public Sub Remove(ByVal iIndex As Integer)

		mcolSV2Segments.Remove(iIndex)

	End Sub

	Public Sub Remove(ByVal sKey As String)

		mcolSV2Segments.Remove(sKey)

	End Sub

	Public Sub KillSegments()
		Dim objISegment As _NGEPMISV2Segment

		mcolSV2Segments.Clear()

		objISegment = Nothing
	End Sub

	''' <summary>
	''' An empty or Nothing key adds the item without a key, because Len returns 0 for both.
	''' </summary>
	Private Sub AddSV2Segment(objSegment As _NGEPMISV2Segment, Optional sKey As String = "")
		If Len(sKey) = 0 Then
			mcolSV2Segments.Add(objSegment)
		Else
			mcolSV2Segments.Add(objSegment, sKey)
		End If
	End Sub

	Public Sub New()
		mcolSV2Segments = New Collection
	End Sub

End Class
