' Keeps a subscriber's PAT segment values as enums and strings, and exposes them through the
' segment interface as coded element strings. The public properties hold the values, while the
' private interface properties translate them: PAT05 maps the CCYYMMDD qualifier to "D8", PAT07
' maps gram and pound to "GR" and "01", and PAT09 maps Yes to "Y". PAT01 through PAT04 always read
' as empty and ignore writes. Printing passes this object to SuppressPrintFields, which reads
' those interface properties.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCPATSubscriber
		Implements _NGEPMIPATSegment

		Private msDateTime As String
		Private msWeight As String
		''' <summary>
		''' The three enum fields start at value 0, which is the None member of each enum, until
		''' they are set.
		''' </summary>
		Private meDTPQual As NGEPMCPATSegments.PATDateTimePeriodFmtQual
		Private meUnitForMeasure As NGEPMCPATSegments.PATUnitForMeasurement
		Private meResponseCode As NGEPMCPATSegments.PATResponseCode
		Private mbRequired As Boolean
		Private mobjSegParent As NGEPMISegmentParent

#Region "Public Properties"
		Public Property SegmentParent() As NGEPMISegmentParent
			Get
				SegmentParent = mobjSegParent
			End Get
			Set
				mobjSegParent = Value
			End Set
		End Property

		Public Property Required() As Boolean
			Get
				Required = mbRequired
			End Get
			Set
				' SegmentParent must be assigned before this is set to True. Each True assignment
				' increments the parent's count again, even if the flag was already True.
				mbRequired = Value
				If mbRequired Then
					mobjSegParent.IncrementSegmentCount()
				End If
			End Set
		End Property

		Public Property DateTimePeriodQual() As NGEPMCPATSegments.PATDateTimePeriodFmtQual
			Get
				DateTimePeriodQual = meDTPQual
			End Get
			Set(ByVal value As NGEPMCPATSegments.PATDateTimePeriodFmtQual)
				meDTPQual = value
			End Set

		End Property

		Public Property DateTimePeriod() As String
			Get
				DateTimePeriod = msDateTime
			End Get
			Set(ByVal value As String)
				msDateTime = value
			End Set

		End Property
		Public Property UnitForMeasure() As NGEPMCPATSegments.PATUnitForMeasurement
			Get
				Return meUnitForMeasure
			End Get
			Set(ByVal value As NGEPMCPATSegments.PATUnitForMeasurement)
				meUnitForMeasure = value
			End Set

		End Property
		Public Property Weight() As String
			Get
				Return msWeight
			End Get
			Set(ByVal value As String)
				msWeight = value
			End Set

		End Property
		Public Property ResponseCode() As NGEPMCPATSegments.PATResponseCode
			Get
				Return meResponseCode
			End Get
			Set(ByVal value As NGEPMCPATSegments.PATResponseCode)
				meResponseCode = value
			End Set

		End Property
#End Region

#Region "Interface Properties"
		''' <summary>
		''' This class fills only PAT05 to PAT09, so PAT01 through PAT04 return an empty string and
		''' their setters discard the value.
		''' </summary>
		Private Property PAT01() As String Implements _NGEPMIPATSegment.PAT01
			Get
				Return String.Empty
			End Get
			Set(ByVal Value As String)

			End Set
		End Property
		Private Property PAT02() As String Implements _NGEPMIPATSegment.PAT02
			Get
				Return String.Empty
			End Get
			Set(ByVal Value As String)

			End Set
		End Property
		Private Property PAT03() As String Implements _NGEPMIPATSegment.PAT03
			Get
				Return String.Empty
			End Get
			Set(ByVal Value As String)

			End Set
		End Property
		Private Property PAT04() As String Implements _NGEPMIPATSegment.PAT04
			Get
				Return String.Empty
			End Get
			Set(ByVal Value As String)

			End Set
		End Property
		Private Property PAT05() As String Implements _NGEPMIPATSegment.PAT05
			Get
				' Any qualifier other than CCYYMMDD, including None, returns Nothing rather than
				' an empty string.
				Select Case DateTimePeriodQual
					Case NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualCCYYMMDD
						Return "D8"
					Case Else
						Return Nothing
				End Select
			End Get
			Set(ByVal Value As String)
				' Only the exact text "D8" selects CCYYMMDD. Any other value, Nothing included,
				' resets the qualifier to None.
				Select Case Value
					Case "D8"
						DateTimePeriodQual = NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualCCYYMMDD
					Case Else
						DateTimePeriodQual = NGEPMCPATSegments.PATDateTimePeriodFmtQual.mmPATDateTimePeriodFmtQualNone
				End Select
			End Set
		End Property
		Private Property PAT06() As String Implements _NGEPMIPATSegment.PAT06
			Get
				Return DateTimePeriod
			End Get
			Set(ByVal Value As String)
				DateTimePeriod = Value
			End Set
		End Property
		Private Property PAT07() As String Implements _NGEPMIPATSegment.PAT07
			Get
				' The two codes round-trip: Pound reads as "01", and writing "01" back sets Pound
				' again. None reads as Nothing.
				Select Case UnitForMeasure
					Case NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementGram
						Return "GR"
					Case NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementPound
						Return "01"
					Case Else
						Return Nothing
				End Select
			End Get
			Set(ByVal Value As String)
				Select Case Value
					Case "GR"
						UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementGram
					Case "01"
						UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementPound
					Case Else
						UnitForMeasure = NGEPMCPATSegments.PATUnitForMeasurement.mmPATUnitForMeasurementNone
				End Select
			End Set
		End Property
		Private Property PAT08() As String Implements _NGEPMIPATSegment.PAT08
			Get
				Return Weight
			End Get
			Set(ByVal Value As String)
				Weight = Value
			End Set
		End Property
		Private Property PAT09() As String Implements _NGEPMIPATSegment.PAT09
			Get
				' Only Yes produces "Y". A write of anything but "Y" clears the response to None.
				Select Case ResponseCode
					Case NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeYes
						Return "Y"
					Case Else
						Return Nothing
				End Select
			End Get
			Set(ByVal Value As String)
				Select Case Value
					Case "Y"
						ResponseCode = NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeYes
					Case Else
						ResponseCode = NGEPMCPATSegments.PATResponseCode.mmPATResponseCodeNone
				End Select
			End Set
		End Property
		Private ReadOnly Property SegmentString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPATSegment.PrintsegmentString
			Get
				' Passes this instance so SuppressPrintFields can read the interface's PAT
				' properties and join them with sFieldDelimiter.
				SegmentString = SuppressPrintFields(Me, sFieldDelimiter)
			End Get
		End Property
		''' <summary>
		''' This is separate from the public Required property. Through the interface it always
		''' reads False, and writes are dropped, so they never reach the parent's segment count.
		''' </summary>
		Private Property Required1() As Boolean Implements _NGEPMIPATSegment.Required
			Get

			End Get
			Set(ByVal Value As Boolean)

			End Set
		End Property
		Private ReadOnly Property SegName() As String Implements _NGEPMIPATSegment.SegName
			Get
				SegName = "PAT"
			End Get
		End Property

#End Region
	End Class
