''' <summary>
''' A plain Label that accepts the designer's BeginInit and EndInit calls through ISupportInitialize
''' but does nothing in either.
''' </summary>
Public Class MITAREXBaseLabel
    Inherits Label
    Implements System.ComponentModel.ISupportInitialize

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Do Nothing
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        'Do Nothing
    End Sub
#End Region

End Class
