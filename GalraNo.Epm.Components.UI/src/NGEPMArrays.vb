Imports System.Windows.Forms

''' <summary>
''' Each class closes MITAREXControlArray over one control type, so a screen can keep a typed
''' group of that control under a plain, non-generic class name.
''' </summary>
Public Class ComboBoxArray
    Inherits MITAREXControlArray(Of ComboBox)
End Class

Public Class MITAREXLabelArray
    Inherits MITAREXControlArray(Of Label)
End Class

Public Class MITAREXFpBtnArray
    Inherits MITAREXControlArray(Of MITAREXFpBtn)
End Class

Public Class PictureBoxArray
    Inherits MITAREXControlArray(Of System.Windows.Forms.PictureBox)
End Class

Public Class LinkLabelArray
    Inherits MITAREXControlArray(Of System.Windows.Forms.LinkLabel)
End Class

Public Class MITAREXDropDownEditArray
    Inherits MITAREXControlArray(Of MITAREXDropDownEdit)
End Class

Public Class PanelArray
    Inherits MITAREXControlArray(Of Panel)
End Class

Public Class MITAREXPanelArray
    Inherits MITAREXControlArray(Of MITAREXPanel)
End Class

Public Class MITAREXImagePanelArray
    Inherits MITAREXControlArray(Of MITAREXImagePanel)
End Class

Public Class MITAREXTabControlArray
    Inherits MITAREXControlArray(Of MITAREXTabControl)
End Class

Public Class MITAREXTabPageArray
    Inherits MITAREXControlArray(Of MITAREXTabPage)
End Class

Public Class MITAREXSpreadArray
    Inherits MITAREXControlArray(Of MITAREXSpread)
End Class

Public Class MITAREXComboExArray
    Inherits MITAREXControlArray(Of MITAREXComboEx)
End Class

''' <summary>
''' Groups the date entry control defined in MITAREXDateCombo.vb. Anything added to such a group
''' must be an MITAREXDateCombo, because the generic argument fixes the element type.
''' </summary>
Public Class MITAREXDateComboArray
    Inherits MITAREXControlArray(Of MITAREXDateCombo)
End Class

Public Class MITAREXSpinnerArray
    Inherits MITAREXControlArray(Of MITAREXSpinner)
End Class

Public Class MITAREXMaskedTextBoxExArray
    Inherits MITAREXControlArray(Of MITAREXMaskedTextBoxEx)
End Class

Public Class MITAREXMaskedDoubleBoxExArray
    Inherits MITAREXControlArray(Of MITAREXMaskedDoubleBoxEx)
End Class

Public Class MITAREXMaskedCurrencyBoxExArray
    Inherits MITAREXControlArray(Of MITAREXMaskedCurrencyBoxEx)
End Class

Public Class MITAREXMaskedNumericBoxExArray
    Inherits MITAREXControlArray(Of MITAREXMaskedNumericBoxEx)
End Class

Public Class MITAREXToolButtonArray
    Inherits MITAREXControlArray(Of MITAREXToolButton)
End Class

Public Class MITAREXChartArray
    Inherits MITAREXControlArray(Of MITAREXChart)
End Class
