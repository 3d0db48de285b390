''' <summary>
''' A RadioButton using the system flat style, set in the constructor and again at EndInit so that a
''' FlatStyle assigned during designer initialization is overridden.
''' </summary>
Public Class MITAREXRadioButton
    Inherits RadioButton
    Implements System.ComponentModel.ISupportInitialize

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Do Nothing
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        Me.FlatStyle = Windows.Forms.FlatStyle.System
    End Sub
#End Region

    Public Sub New()
        MyBase.New()
        Me.FlatStyle = Windows.Forms.FlatStyle.System
    End Sub


End Class
