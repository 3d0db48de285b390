' Holds a practice's identifier and name as two strings, set through the constructor or the
' read-write properties.
Option Compare Binary

Option Explicit On
Option Strict On


Friend Class ZENREROPractice
	''' <summary>
	''' Both fields start as empty strings, so a practice built with the parameterless constructor
	''' returns empty values rather than Nothing.
	''' </summary>
	Private msPracticeID As String = String.Empty
	Private msPracticeName As String = String.Empty


	Public Sub New()
		MyBase.New()
	End Sub


	Public Sub New(sPracticeID As String, sPracticeName As String)
		msPracticeID = sPracticeID
		msPracticeName = sPracticeName


	End Sub


	Public Property PracticeID() As String
		Get
			PracticeID = msPracticeID
		End Get
		Set(Value As String)
			msPracticeID = Value
		End Set
	End Property

	Public Property PracticeName() As String
		Get
			PracticeName = msPracticeName
		End Get
		Set(Value As String)
			msPracticeName = Value
		End Set
	End Property


End Class
