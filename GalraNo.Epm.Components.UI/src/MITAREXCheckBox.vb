''' <summary>
''' A CheckBox drawn in the system flat style that suppresses CheckStateChanged until EndInit runs,
''' so check states the designer assigns during initialization raise no event.
''' </summary>
Public Class MITAREXCheckBox
    Inherits CheckBox
    Implements System.ComponentModel.ISupportInitialize

    Private mbLoading As Boolean = True

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Do Nothing
    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        Me.FlatStyle = Windows.Forms.FlatStyle.System
        mbLoading = False
    End Sub
#End Region

    Public Sub New()
        MyBase.New()

        Me.FlatStyle = Windows.Forms.FlatStyle.System

    End Sub

    Protected Overrides Sub OnCheckStateChanged(ByVal e As System.EventArgs)
        ' mbLoading starts True and only EndInit clears it, so without an EndInit call this
        ' control never raises CheckStateChanged.
        If mbLoading Then Exit Sub
        MyBase.OnCheckStateChanged(e)
    End Sub
End Class
