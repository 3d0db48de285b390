Option Strict On
Option Explicit On 

''' <summary>
''' Holds only the display name of one database system; ZENRERODefinitions creates one per DBMS entry.
''' </summary>
Public Class NGCDBMS

	Private msDBMSName As String

	Public Property DBMSName As String
		Get
			DBMSName = msDBMSName
		End Get
		Set(ByVal Value As String)
			msDBMSName = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
	End Sub
End Class
