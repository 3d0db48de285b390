''' <summary>
''' Font dialog option bits meant to be combined with Or; every member is one distinct bit except
''' MM_FD_BOTH (screen 1 Or printer 2 = 3) and MM_FD_WYSIWYG, whose literal sets every bit from
''' &amp;H8000 upward.
''' </summary>
Public Enum MMCommonDialogFontFlags
    MM_FD_ANSIONLY = &H400
    MM_FD_APPLY = &H200
    MM_FD_BOTH = CInt(MM_FD_SCREENFONTS Or MM_FD_PRINTERFONTS)
    MM_FD_EFFECTS = &H100
    MM_FD_FIXEDPITCHONLY = &H4000
    MM_FD_FORCEFONTEXIST = &H10000
    MM_FD_HELPBUTTON = &H4
    MM_FD_LIMITSIZE = &H2000
    MM_FD_NOFACESEL = &H80000
    MM_FD_NOSIMULATIONS = &H1000
    MM_FD_NOSIZESEL = &H200000
    MM_FD_NOSTYLESEL = &H100000
    MM_FD_PRINTERFONTS = &H2
    MM_FD_SCALEABLEONLY = &H20000
    MM_FD_SCREENFONTS = &H1
    MM_FD_TTONLY = &H40000
    MM_FD_WYSIWYG = &HFFFF8000
End Enum
