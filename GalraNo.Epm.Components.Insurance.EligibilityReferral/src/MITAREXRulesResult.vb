''' <summary>
''' Pairs a control's text value with an integer kind code. The nested PageControl enumeration
''' supplies codes 0 to 2, but the property is typed Integer and its setter accepts any value.
''' </summary>
Friend Class MITAREXRulesResult

    '6052 - Text Box, check box, option button
	Enum PageControl
		TB
		CB
		DB
	End Enum

    Public Property ControlValue() As String
        Get
            ControlValue = msControlValue
        End Get
        Set(ByVal Value As String)
            msControlValue = Value
        End Set
    End Property

    Public Property PageControl_Renamed() As Integer
        Get
            PageControl_Renamed = mlPageControl
        End Get
        Set(ByVal Value As Integer)
            mlPageControl = Value
        End Set
    End Property


    Private msControlValue As String
    Private mlPageControl As Integer

End Class
