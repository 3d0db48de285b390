''' <summary>
''' Implements every _NGEPMIHISegment member as an inert placeholder. Each HIxx getter, SegName and
''' PrintString return String.Empty, whatever delimiters are given, and every setter discards its
''' value. Required's getter has an empty body, so it returns the Boolean default False, and
''' assigning True does nothing, unlike NGEPMCHIValueInfo, which counts the segment with its parent.
''' Instances keep no state and all behave identically. Passed to a formatter that skips empty
''' elements, such as the SuppressPrintFields text in modHISegment.3.vb, it yields String.Empty
''' because no element is ever non-empty.
''' </summary>
Public Class NGEPMIHISegment
	Implements _NGEPMIHISegment

#Region "Variable Declaration"

#End Region

#Region "Properties"

	Public ReadOnly Property SegName() As String Implements _NGEPMIHISegment.SegName
		Get
			Return String.Empty
		End Get
	End Property

	Public ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
		Get
			Return String.Empty
		End Get
	End Property

	Public Property Required As Boolean Implements _NGEPMIHISegment.Required
		Get

		End Get
		Set(value As Boolean)

		End Set
	End Property

	Public Property HI0101() As String Implements _NGEPMIHISegment.HI0101
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0102() As String Implements _NGEPMIHISegment.HI0102
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0103() As String Implements _NGEPMIHISegment.HI0103
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0104() As String Implements _NGEPMIHISegment.HI0104
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0105() As String Implements _NGEPMIHISegment.HI0105
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0201() As String Implements _NGEPMIHISegment.HI0201
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0202() As String Implements _NGEPMIHISegment.HI0202
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0203() As String Implements _NGEPMIHISegment.HI0203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0204() As String Implements _NGEPMIHISegment.HI0204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0205() As String Implements _NGEPMIHISegment.HI0205
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0301() As String Implements _NGEPMIHISegment.HI0301
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0302() As String Implements _NGEPMIHISegment.HI0302
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0303() As String Implements _NGEPMIHISegment.HI0303
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0304() As String Implements _NGEPMIHISegment.HI0304
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0305() As String Implements _NGEPMIHISegment.HI0305
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0401() As String Implements _NGEPMIHISegment.HI0401
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0402() As String Implements _NGEPMIHISegment.HI0402
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0403() As String Implements _NGEPMIHISegment.HI0403
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0404() As String Implements _NGEPMIHISegment.HI0404
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0405() As String Implements _NGEPMIHISegment.HI0405
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0501() As String Implements _NGEPMIHISegment.HI0501
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0502() As String Implements _NGEPMIHISegment.HI0502
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0503() As String Implements _NGEPMIHISegment.HI0503
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0504() As String Implements _NGEPMIHISegment.HI0504
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0505() As String Implements _NGEPMIHISegment.HI0505
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0601() As String Implements _NGEPMIHISegment.HI0601
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0602() As String Implements _NGEPMIHISegment.HI0602
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0603() As String Implements _NGEPMIHISegment.HI0603
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0604() As String Implements _NGEPMIHISegment.HI0604
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0605() As String Implements _NGEPMIHISegment.HI0605
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0701() As String Implements _NGEPMIHISegment.HI0701
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0702() As String Implements _NGEPMIHISegment.HI0702
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0703() As String Implements _NGEPMIHISegment.HI0703
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0704() As String Implements _NGEPMIHISegment.HI0704
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0705() As String Implements _NGEPMIHISegment.HI0705
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0801() As String Implements _NGEPMIHISegment.HI0801
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0802() As String Implements _NGEPMIHISegment.HI0802
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0803() As String Implements _NGEPMIHISegment.HI0803
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0804() As String Implements _NGEPMIHISegment.HI0804
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0805() As String Implements _NGEPMIHISegment.HI0805
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0901() As String Implements _NGEPMIHISegment.HI0901
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0902() As String Implements _NGEPMIHISegment.HI0902
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0903() As String Implements _NGEPMIHISegment.HI0903
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0904() As String Implements _NGEPMIHISegment.HI0904
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI0905() As String Implements _NGEPMIHISegment.HI0905
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1001() As String Implements _NGEPMIHISegment.HI1001
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1002() As String Implements _NGEPMIHISegment.HI1002
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1003() As String Implements _NGEPMIHISegment.HI1003
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1004() As String Implements _NGEPMIHISegment.HI1004
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1005() As String Implements _NGEPMIHISegment.HI1005
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1101() As String Implements _NGEPMIHISegment.HI1101
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1102() As String Implements _NGEPMIHISegment.HI1102
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1103() As String Implements _NGEPMIHISegment.HI1103
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1104() As String Implements _NGEPMIHISegment.HI1104
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1105() As String Implements _NGEPMIHISegment.HI1105
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1201() As String Implements _NGEPMIHISegment.HI1201
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1202() As String Implements _NGEPMIHISegment.HI1202
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1203() As String Implements _NGEPMIHISegment.HI1203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1204() As String Implements _NGEPMIHISegment.HI1204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Public Property HI1205() As String Implements _NGEPMIHISegment.HI1205
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

#End Region

End Class
