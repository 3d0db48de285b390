' Holds one application-wide speedometer size and routes value updates to a large or a small
' speedometer, creating each on first use.
Imports Infragistics.UltraGauge.Resources
Imports Infragistics.UltraGauge.Shared
Imports Infragistics.UltraChart.Shared

Module NGSpeedometer

	Private mdSpeedometerValue1 As Double

	Private moSpeedometerLarge As SpeedometerLarge
	Private moSpeedometerSmall As SpeedometerSmall
	Private miSpeedometerSize As Integer

	Public Const ngLarge As Integer = 1
	Public Const ngMedium As Integer = 2
	Public Const ngSmall As Integer = 3

	Public Property SpeedometerSize() As Integer
		Get
			SpeedometerSize = miSpeedometerSize
		End Get
		Set(ByVal value As Integer)
			miSpeedometerSize = value
		End Set
	End Property

	''' <summary>
	''' Case 1 is ngLarge and case 3 is ngSmall; any other size, ngMedium included, matches no case,
	''' so the value is dropped.
	''' </summary>
	Sub SetSpeedometerValue1(ByVal dValue As Double)
		Select Case miSpeedometerSize
			Case 1
				' Created lazily, so repeated calls reuse the same instance.
				If moSpeedometerLarge Is Nothing Then
					moSpeedometerLarge = New SpeedometerLarge
				End If
				moSpeedometerLarge.SpeedometerValue1 = dValue
			Case 3
				If moSpeedometerSmall Is Nothing Then
					moSpeedometerSmall = New SpeedometerSmall
				End If
				moSpeedometerSmall.SpeedometerValue1 = dValue

		End Select
	End Sub

End Module
