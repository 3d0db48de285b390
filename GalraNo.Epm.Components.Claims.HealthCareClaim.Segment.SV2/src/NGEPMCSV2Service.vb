''' <summary>
''' Holds one SV2 service line as typed fields and exposes them twice: through public descriptive
''' properties for callers, and through private interface members named for the segment elements,
''' which read and write the same fields. The element members convert the qualifier and unit enums
''' to and from two-letter codes, and writing an unknown code throws. PrintString can be reached
''' only through the interface and passes the object to SuppressPrintFields, which joins the element
''' values with the caller's delimiters and drops empty trailing positions. Setting Required to True
''' reports to the parent object, which must be assigned first.
''' </summary>
Public Class NGEPMCSV2Service
	Implements _NGEPMISV2Segment

	Private msServiceLineRevenueCode As String
	Private meProductServiceIDQual As NGEPMCSV2Segments.SV2ServiceIDQual
	Private msHCPCSProcedureCode As String
	Private msHCPCSModifier1 As String
	Private msHCPCSModifier2 As String
	Private msHCPCSModifier3 As String
	Private msHCPCSModifier4 As String
	Private msDescription As String
	Private msServiceLineChargeAmt As String
	Private meUnitBasisForMeasurement As NGEPMCSV2Segments.SV2UnitForMeasurement
	Private msServiceLineUnits As String
	Private msServiceLineRateAmt As String
	Private msServiceLineNonCoveredChargeAmt As String
	Private meYesNoCondOrResponseCode As NGEPMCSV2Segments.SV2SituationalResponseCodes
	Private msNursingHomeResidentialStatus As String
	Private msLevelofCareCode As String

	Private mbRequired As Boolean
	''' <summary>
	''' Parent that counts required segments. Required calls it, so it must be set before Required
	''' is assigned True, or the call fails on Nothing.
	''' </summary>
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			SegmentParent = mobjSegParent
		End Get
		Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property

	''' <summary>
	''' Each assignment of True calls IncrementSegmentCount again, even when the flag was already
	''' True. Assigning False only clears the flag and never lowers the parent's count.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Required = mbRequired

		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired = True Then
				mobjSegParent.IncrementSegmentCount()
			End If

		End Set
	End Property

	Public Property ServiceLineRevenueCode As String
		Get
			Return msServiceLineRevenueCode
		End Get
		Set(value As String)
			msServiceLineRevenueCode = value
		End Set
	End Property
	''' <summary>
	''' The field starts at 0, the HCPCS member, so an untouched line reads back with qualifier HC.
	''' </summary>
	Public Property ProductServiceIDQual As NGEPMCSV2Segments.SV2ServiceIDQual
		Get
			Return meProductServiceIDQual
		End Get
		Set(value As NGEPMCSV2Segments.SV2ServiceIDQual)
			meProductServiceIDQual = value
		End Set
	End Property
	Public Property HCPCSProcedureCode As String
		Get
			Return msHCPCSProcedureCode
		End Get
		Set(value As String)
			msHCPCSProcedureCode = value
		End Set
	End Property
	Public Property HCPCSModifier1 As String
		Get
			Return msHCPCSModifier1
		End Get
		Set(value As String)
			msHCPCSModifier1 = value
		End Set
	End Property
	Public Property HCPCSModifier2 As String
		Get
			Return msHCPCSModifier2
		End Get
		Set(value As String)
			msHCPCSModifier2 = value
		End Set
	End Property
	Public Property HCPCSModifier3 As String
		Get
			Return msHCPCSModifier3
		End Get
		Set(value As String)
			msHCPCSModifier3 = value
		End Set
	End Property
	Public Property HCPCSModifier4 As String
		Get
			Return msHCPCSModifier4
		End Get
		Set(value As String)
			msHCPCSModifier4 = value
		End Set
	End Property
	Public Property Description As String
		Get
			Return msDescription
		End Get
		Set(value As String)
			msDescription = value
		End Set
	End Property
	''' <summary>
	''' Amounts and units are kept as strings and printed exactly as given, with no numeric
	''' formatting or checking here.
	''' </summary>
	Public Property ServiceLineChargeAmt As String
		Get
			Return msServiceLineChargeAmt
		End Get
		Set(value As String)
			msServiceLineChargeAmt = value
		End Set
	End Property
	''' <summary>
	''' Starts at 0, the IntUnit member, which SV204 reads back as F2.
	''' </summary>
	Public Property UnitBasisForMeasurement As NGEPMCSV2Segments.SV2UnitForMeasurement
		Get
			Return meUnitBasisForMeasurement
		End Get
		Set(value As NGEPMCSV2Segments.SV2UnitForMeasurement)
			meUnitBasisForMeasurement = value
		End Set
	End Property
	Public Property ServiceLineUnits As String
		Get
			Return msServiceLineUnits
		End Get
		Set(value As String)
			msServiceLineUnits = value
		End Set
	End Property
	Public Property ServiceLineRateAmt As String
		Get
			Return msServiceLineRateAmt
		End Get
		Set(value As String)
			msServiceLineRateAmt = value
		End Set
	End Property
	Public Property ServiceLineNonCoveredChargeAmt As String
		Get
			Return msServiceLineNonCoveredChargeAmt
		End Get
		Set(value As String)
			msServiceLineNonCoveredChargeAmt = value
		End Set
	End Property

	''' <summary>
	''' Builds the SV2 element text from any object that implements the interface, reading only
	''' through interface members, so passing the empty implementation gives an empty string. The
	''' segment name and SV208 through SV210 are not part of the result. Trailing delimiters are
	''' found one character at a time, so a delimiter longer than one character is never stripped.
	''' </summary>
	Public Function SuppressPrintFields(objISV2Segment As _NGEPMISV2Segment,
										sFieldDelimiter As String,
										sSubFieldDelimiter As String) As String

		SuppressPrintFields = String.Empty

		With objISV2Segment
			' There are two strip passes: the inner one trims empty components from the end of the
			' composite, and the outer one trims empty elements from the end. Empty positions in
			' the middle keep their delimiters. With * and :, revenue 0300, HC, procedure 85025,
			' charge 100, unit UN, units 1 and the rest empty, the composite HC:85025::::: becomes
			' HC:85025, and 0300*HC:85025*100*UN*1** becomes 0300*HC:85025*100*UN*1. A fresh line
			' with nothing set prints *HC**F2.
			SuppressPrintFields =
				StripTrailingDelimiter(.SV201 & sFieldDelimiter & _
									   StripTrailingDelimiter(.SV20201 & sSubFieldDelimiter &
															  .SV20202 & sSubFieldDelimiter &
															  .SV20203 & sSubFieldDelimiter &
															  .SV20204 & sSubFieldDelimiter &
															  .SV20205 & sSubFieldDelimiter &
															  .SV20206 & sSubFieldDelimiter &
															  .SV20207, sSubFieldDelimiter) & sFieldDelimiter &
									   .SV203 & sFieldDelimiter &
									   .SV204 & sFieldDelimiter &
									   .SV205 & sFieldDelimiter &
									   .SV206 & sFieldDelimiter &
									   .SV207,
				sFieldDelimiter)
		End With

	End Function

	#Region "Segment Object Model"
	''' <summary>
	''' Private, so it is reached only through the interface; it prints this instance with the
	''' delimiters the caller supplies.
	''' </summary>
	Private ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String Implements _NGEPMISV2Segment.PrintString
		Get
			Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Given to callers on request; SuppressPrintFields never puts it in the printed text.
	''' </summary>
	Private ReadOnly Property SegName As String Implements _NGEPMISV2Segment.SegName
		Get
			Return "SV2"
		End Get
	End Property
	Private Property SV201 As String Implements _NGEPMISV2Segment.SV201
		Get
			Return ServiceLineRevenueCode
		End Get
		Set(value As String)
			ServiceLineRevenueCode = value
		End Set
	End Property
	''' <summary>
	''' Maps the qualifier enum to its two-letter code. A value outside the seven members falls
	''' through to Nothing, which concatenates as an empty element.
	''' </summary>
	Private Property SV20201 As String Implements _NGEPMISV2Segment.SV20201
		Get
			Select Case ProductServiceIDQual
				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualHCPCS
					Return "HC"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualHIEC
					Return "IV"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode442
					Return "N1"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode532
					Return "N2"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode541
					Return "N3"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode542
					Return "N4"

				Case NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualMutuallyDefined
					Return "ZZ"

			End Select
			Return Nothing
		End Get
		Set(value As String)
			' Reverse mapping. Any string other than the seven codes, including an empty one,
			' throws ArgumentException with a message naming NGEPMISV2Segment_SV20201.
			Select Case value
				Case "HC"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualHCPCS
				Case "IV"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualHIEC
				Case "N1"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode442
				Case "N2"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode532
				Case "N3"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode541
				Case "N4"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualNatDrugCode542
				Case "ZZ"
					ProductServiceIDQual = NGEPMCSV2Segments.SV2ServiceIDQual.mmSV2ServiceIDQualMutuallyDefined
				Case Else
					Throw New ArgumentException("Unexpected value of '" & value & "' for " &
												NameOf(NGEPMISV2Segment) & "_" & NameOf(SV20201))
			End Select
		End Set
	End Property
	Private Property SV20202 As String Implements _NGEPMISV2Segment.SV20202
		Get
			Return HCPCSProcedureCode
		End Get
		Set(value As String)
			HCPCSProcedureCode = value
		End Set
	End Property
	Private Property SV20203 As String Implements _NGEPMISV2Segment.SV20203
		Get
			Return HCPCSModifier1
		End Get
		Set(value As String)
			HCPCSModifier1 = value
		End Set
	End Property
	Private Property SV20204 As String Implements _NGEPMISV2Segment.SV20204
		Get
			Return HCPCSModifier2
		End Get
		Set(value As String)
			HCPCSModifier2 = value
		End Set
	End Property
	Private Property SV20205 As String Implements _NGEPMISV2Segment.SV20205
		Get
			Return HCPCSModifier3
		End Get
		Set(value As String)
			HCPCSModifier3 = value
		End Set
	End Property
	Private Property SV20206 As String Implements _NGEPMISV2Segment.SV20206
		Get
			Return HCPCSModifier4
		End Get
		Set(value As String)
			HCPCSModifier4 = value
		End Set
	End Property
	Private Property SV20207 As String Implements _NGEPMISV2Segment.SV20207
		Get
			Return Description
		End Get
		Set(value As String)
			Description = value
		End Set
	End Property
	Private Property SV203 As String Implements _NGEPMISV2Segment.SV203
		Get
			Return ServiceLineChargeAmt
		End Get
		Set(value As String)
			ServiceLineChargeAmt = value
		End Set
	End Property
	Private Property SV204 As String Implements _NGEPMISV2Segment.SV204
		Get
			' Same pattern for units: IntUnit gives F2, Days gives DA, Unit gives UN, and any
			' other value gives Nothing.
			Select Case UnitBasisForMeasurement
				Case NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementIntUnit
					Return "F2"

				Case NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementDays
					Return "DA"

				Case NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementUnit
					Return "UN"

			End Select
			Return Nothing
		End Get
		Set(value As String)
			' An unknown unit code throws ArgumentException instead of keeping the previous unit.
			Select Case value
				Case "F2"
					UnitBasisForMeasurement = NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementIntUnit
				Case "DA"
					UnitBasisForMeasurement = NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementDays
				Case "UN"
					UnitBasisForMeasurement = NGEPMCSV2Segments.SV2UnitForMeasurement.mmSV2UnitForMeasurementUnit
				Case Else
					Throw New ArgumentException("Unexpected value of '" & value & "' for " &
												NameOf(NGEPMISV2Segment) & "_" & NameOf(SV204))
			End Select
		End Set
	End Property
	Private Property SV205 As String Implements _NGEPMISV2Segment.SV205
		Get
			Return ServiceLineUnits
		End Get
		Set(value As String)
			ServiceLineUnits = value
		End Set
	End Property
	Private Property SV206 As String Implements _NGEPMISV2Segment.SV206
		Get
			Return ServiceLineRateAmt
		End Get
		Set(value As String)
			ServiceLineRateAmt = value
		End Set
	End Property
	Private Property SV207 As String Implements _NGEPMISV2Segment.SV207
		Get
			Return ServiceLineNonCoveredChargeAmt
		End Get
		Set(value As String)
			ServiceLineNonCoveredChargeAmt = value
		End Set
	End Property
	''' <summary>
	''' SV208 to SV210 store nothing: reads return empty, writes are dropped, and printing stops at
	''' SV207.
	''' </summary>
	Private Property SV208 As String Implements _NGEPMISV2Segment.SV208
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Private Property SV209 As String Implements _NGEPMISV2Segment.SV209
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Private Property SV210 As String Implements _NGEPMISV2Segment.SV210
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	''' <summary>
	''' The interface's Required goes through the public property, so writes made through the
	''' interface also notify the parent.
	''' </summary>
	Private Property RequiredX As Boolean Implements _NGEPMISV2Segment.Required
		Get
			Return Required
		End Get
		Set(value As Boolean)
			Required = value
		End Set
	End Property
#End Region
End Class
