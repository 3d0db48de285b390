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
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    Numeric = 9801
    extension = 9802
    KeyPress = 9803
    ' Another version's action (184 ReportLibrary), no counterpart here.
    eaComboEx = 18401
    ' Another version's names (229 ReportsFilter).
    Click = ngEAClickCombo
    ComboDropdown = ngEADownArrowCombo
    SortList = 9901
    ' Person lookup (094): names its screens use.
    ChangeDataStatus = 9401
    CleanupSSn = 9402
    Combo = 9403
    CopyToFind = 9404
    eaChange = 9405
    gceaOnEnter = 9406
    gceaOnLeave = 9407
    ListIndexChanged = 9408
    ListOpen = 9409
    MaskSSN = 9410
    mmCaretHome = 9411
    ngActionComboDroppedList = 9412
    ngAddItemData = 9413
    ngDropDown = 9414
    ngeOTextChangedEvent = 9415
    ngeSelectAllText = 9416
    ngKeyDown = 9417
    ngNumbers = 9418
    ngValidate = 9419
    OCXClick = 9420
    OCXCloseUp = 9421
    OnMask = 9422
    OnMask2 = 9423
    OnMask4 = 9424
    Phone_CleanUp = 9425
    pOpenComboList = 9426
    SrchAddRemove_Click = 9427
    TestForVbNull = 9428
    TextBoxNumeric = 9429
    TextBoxPhone = 9430
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    ClickEvent = ngEAClickCombo
    DropDown = ngEADownArrowCombo
    ECLICK = ngEAClickCombo
    FromClickEvent = ngEAClickCombo
    Process_Down_Arrow_Event = ngEADownArrowCombo
    SSNMask = ngEALoadSSN
    UseClick = ngEAClickCombo
    eaClick = ngEAClickCombo
    eaDropDown = ngEADownArrowCombo
    AreaCodeMask = 200001
    CloseList = 200002
    DropDownHasChanged = 20001 ' in Short's range: the screens pass it as Short
    EA_GotFocus = 200004
    EA_PopupList = 200005
    EKEYDOWN = 200006
    Execute_Click_Selected_Event = 200007
    FromKeyDownEvent = 200008
    ItemData = 200009
    KEYDOWN = 200010
    MoveNext = 200011
    TextHasChanged = 20002 ' in Short's range: the screens pass it as Short
    [USING] = 200013
    UseKeyDown = 200014
    eSElected = 200015
    eSOpen = 200016
    eaSetFocus = 200017
    eaSetObject = 200018
    eeaKeyDown = 200019
    mmSelectedIndexChanged = 200020
    ngCloseUp = 200021
    ngGotFocus = 200022
End Enum
