''' <summary>
''' Values follow declaration order, so inserting or reordering members renumbers all later
''' ones.
''' </summary>
Public Enum EventAction
    ''' <summary>
    ''' Value 0, so an unassigned EventAction reads as this.
    ''' </summary>
    ngEAUndefined
    ngEALoadSSN
    ngEALoadNEIC
    ngEALoadZip
    ngEALoadPhone
    ngEALoadPhoneWithExt
    ngEAGotFocusPhone
    ngEALostFocusPhone
    ngEAGotFocusCurrency
    ngEALostFocusCurrency
    ngEAKeyPressCurrency
    ngEALoadCurrency
    ngEALostFocusStateCombo
    ngEAClickCombo
    ngEADownArrowCombo
    ngEANewItemCombo
    ngEALoadElastic
    ngEAOutOfRangeCrescent
    ngEALoadCrescentTime
    ngEAInvalidCrescentTime
    ngEALoadAlphaSSN
    ngEALoadIPAddress
    ngEAClickComboMultiAll
    ' Another version's action (100 EligibilityReferral), no counterpart here.
    GetFromTo = 9601
End Enum
