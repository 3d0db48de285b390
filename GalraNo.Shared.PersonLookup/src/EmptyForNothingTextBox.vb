Option Strict Off
Option Explicit On

''' <summary>
''' A text box that takes Nothing as an empty text, as Windows' text box does: Nothing set over an empty text changes
''' nothing and raises no TextChanged. Mono's raises it each time, and the lookup's site ID box, which ValidateSearch
''' empties, would call ValidateSearch again from its TextChanged handler without end.
''' </summary>
Friend Class EmptyForNothingTextBox
    Inherits System.Windows.Forms.TextBox

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = If(Value, String.Empty)
        End Set
    End Property

End Class
