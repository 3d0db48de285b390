''' <summary>
''' Printer dialog option bits combined with Or, each a distinct single bit except MM_PD_ALLPAGES,
''' which is zero, so Or-ing it changes nothing and testing it with And always yields zero.
''' </summary>
Public Enum MMCommonDialogPrinterFlags
    MM_PD_ALLPAGES = &H0
    MM_PD_COLLATE = &H10
    MM_PD_DISABLEPRINTTOFILE = &H80000
    MM_PD_HELPBUTTON = &H800
    MM_PD_HIDEPRINTTOFILE = &H100000
    MM_PD_NOPAGENUMS = &H8
    MM_PD_NOSELECTION = &H4
    MM_PD_NOWARNING = &H80
    MM_PD_PAGENUMS = &H2
    MM_PD_PRINTSETUP = &H40
    MM_PD_PRINTTOFILE = &H20
    MM_PD_RETURNDC = &H100
    MM_PD_RETURNDEFAULT = &H400
    MM_PD_RETURNIC = &H200
    MM_PD_SELECTION = &H1
    MM_PD_USEDEVMODECOPIES = &H40000
End Enum
