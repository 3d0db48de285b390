''' <summary>
''' Declares integer enumerations for appointment sources and detail modes, holding no state or
''' methods.
''' </summary>
Public Module TALBETRAScheduliquaraVik

    Public Enum ApptSources As Integer
        ''' <summary>
        ''' Values start at 1, which is the null source.
        ''' </summary>
        mmNullSource = 1
        mmBook = 2
        mmSearchAhead = 3
        mmSuccessor = 4
        mmList = 5
        mmWaitListProcess = 6
    End Enum


    Public Enum ApptDetailModes As Integer
        ''' <summary>
        ''' Zero means no mode; the other modes take 1 through 7.
        ''' </summary>
        mmNoMode = 0
        mmNew = 1
        mmOpen = 2
        mmCopy = 3
        mmCut = 4
        mmCopyApptReq = 5
        mmFromNextMD = 6
        mmRescEventChain = 7
    End Enum

End Module
