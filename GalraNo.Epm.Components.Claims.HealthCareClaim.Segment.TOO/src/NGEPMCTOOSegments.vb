' Tooth-surface codes that NGEPMCTOOTooth stores TOO03-01 to TOO03-05 in.
Public Class NGEPMCTOOSegments

    Public Enum TOOToothSurfaceCodes
        mmTOOToothSurfaceCodeNone = 0
        mmTOOToothSurfaceCodeBuccal
        mmTOOToothSurfaceCodeDistal
        mmTOOToothSurfaceCodeFacial
        mmTOOToothSurfaceCodeIncisal
        mmTOOToothSurfaceCodeLingual
        mmTOOToothSurfaceCodeMesial
        mmTOOToothSurfaceCodeOcclusal
    End Enum

End Class
