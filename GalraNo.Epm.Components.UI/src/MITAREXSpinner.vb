''' <summary>
''' The EPM spin box: a NumericUpDown that also answers to the names the older spin control used,
''' MinValue/MaxValue for the range and CtlText for the value as text.
''' </summary>
Public Class MITAREXSpinner
    Inherits NumericUpDown

    <System.ComponentModel.Browsable(False)> _
    Public Property MinValue() As Decimal
        Get
            Return Minimum
        End Get
        Set(ByVal Value As Decimal)
            Minimum = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property MaxValue() As Decimal
        Get
            Return Maximum
        End Get
        Set(ByVal Value As Decimal)
            Maximum = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CtlText() As String
        Get
            Return CStr(Value)
        End Get
        Set(ByVal Value As String)
            Me.Value = Math.Min(Maximum, Math.Max(Minimum, CDec(Val(Value))))
        End Set
    End Property

    ' The older spin control's name: True stops typing in the box, the arrows still step the value.
    <System.ComponentModel.Browsable(False)> _
    Public Property LockEdit() As Boolean
        Get
            Return Me.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.ReadOnly = Value
        End Set
    End Property
End Class
