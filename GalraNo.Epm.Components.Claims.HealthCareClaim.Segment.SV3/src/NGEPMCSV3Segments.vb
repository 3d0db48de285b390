' Enumerations that NGEPMCSV3Service stores its coded SV3 elements in. The unit, response and
' copay enums take the members of their SV1 counterparts (NGEPMCSV1Segments).
Public Class NGEPMCSV3Segments

    Public Enum SV3UnitForMeasurement
        mmSV3UnitForMeasurementIntUnit = 1
        mmSV3UnitForMeasurementMinute
        mmSV3UnitForMeasurementUnit
    End Enum

    Public Enum SV3DiagnosisCodePointer
        mmSV3DiagnosisCodePointerNone = 0
    End Enum

    Public Enum SV3ResponseCodes
        mmSV3ResponseCodesYes = 1
        mmSV3ResponseCodesNo
    End Enum

    Public Enum SV3CopayStatusCode
        mmSV3CopayStatusCodeNone = 0
        mmSV3CopayStatusCodeExempt
    End Enum

    Public Enum SV3OralCavityCodes
        mmSV3OralCavityCodesNone = 0
        mmSV3OralCavityCodesEntireOralCavity
        mmSV3OralCavityCodesMaxillaryArea
        mmSV3OralCavityCodesMandibularArea
        mmSV3OralCavityCodesOtherArea
        mmSV3OralCavityCodesUpperRightQuad
        mmSV3OralCavityCodesUpperLeftQuad
        mmSV3OralCavityCodesLowerLeftQuad
        mmSV3OralCavityCodesLowerRightQuad
        mmSV3OralCavityCodesLeft
        mmSV3OralCavityCodesRight
    End Enum

    Public Enum SV3ProsthesisCodes
        mmSV3ProsthesisCodesNone = 0
        mmSV3ProsthesisCodesInitialPlacement
        mmSV3ProsthesisCodesReplacement
    End Enum

End Class
