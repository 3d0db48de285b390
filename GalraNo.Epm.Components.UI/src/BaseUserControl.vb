''' <summary>
''' Base class of MITAREXComboEx. It is a plain UserControl: the combo releases its drop-down
''' form and components in its own Dispose override and then calls this base.
''' </summary>
Public Class BaseUserControl
    Inherits UserControl
End Class
