''' <summary>
''' The values an enterprise check-box preference holds when it is off and on (a contract line item's
''' co-pay flag defaults to it).
''' </summary>
Public Enum EnterprisePreferenceValues As Byte
    Unchecked = 0
    Checked = 1
End Enum
