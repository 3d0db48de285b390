''' <summary>
''' Base class of the EPM user controls (date combo, masked boxes, tab control, month views,
''' print control, help panel, list box). It is a plain UserControl: each control releases
''' what it holds in its own Dispose override and then calls this base.
''' </summary>
Public Class MITAREXReleaserControl
    Inherits UserControl
End Class
