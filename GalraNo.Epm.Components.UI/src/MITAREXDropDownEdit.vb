Imports System.ComponentModel

Public Class MITAREXDropDownEdit
	Inherits System.Windows.Forms.ComboBox
	Implements System.ComponentModel.ISupportInitialize

	' Summary:
	'     Occurs when the text is changed in the editing area of the combo box.
	Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
	' Summary:
	'     If the KeyPressEvent property is set to True, the combo box raises this event
	'     when it receives a character from the keyboard or sends a character due to a
	'     SendKeys statement and an internal procedure for entering characters.
	Public Event KeyPressEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

	Public Event KeyDownEvent As System.Windows.Forms.KeyEventHandler


	Public Enum Constants_MaskMode
		ssMaskModeRaw = 0
	End Enum
	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

	End Sub
	Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

	End Sub

	Sub New()
		' Simple style has no drop-down arrow, so the control works as a plain edit field in place
		' of the masked edit.
		DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
		DropDownHeight = 1
	End Sub

	Public Property Mask() As String
		Get
			' Reads always give a single space and writes are ignored, so no mask is ever applied
			' to the text.
			Return " "
		End Get
		Set(ByVal Value As String)

		End Set
	End Property

	''' <summary>
	''' The mask mode does not change the result; the text is returned as typed.
	''' </summary>
	Public Function GetEditText(ByVal maskMode As Constants_MaskMode) As String
		Return Text
	End Function

	<Browsable(False)> _
	Public Property CtlText() As String
		Get
			Return Text
		End Get
		Set(ByVal Value As String)
			Text = Value
		End Set
	End Property

	Dim mbVisible As Boolean = True
	''' <summary>
	''' The getter returns the last value assigned here, so it stays True even while a hidden parent
	''' makes the base Visible read False.
	''' </summary>
	Public Shadows Property Visible() As Boolean
		Get
			Visible = mbVisible
		End Get
		Set(ByVal Value As Boolean)
			mbVisible = Value
			MyBase.Visible = Value
		End Set
	End Property

End Class
