' Enumerations that NGEPMCSV1Service stores its coded SV1 elements in.
Public Class NGEPMCSV1Segments

    Public Enum SV1ServiceIDQual
        mmSV1ServiceIDQualHCPCS = 1
        mmSV1ServiceIDQualHIEC
        mmSV1ServiceIDQualNatDrugCode442
        mmSV1ServiceIDQualNatDrugCode532
        mmSV1ServiceIDQualNatDrugCode541
        mmSV1ServiceIDQualNatDrugCode542
        mmSV1ServiceIDQualMutuallyDefined
    End Enum

    Public Enum SV1UnitForMeasurement
        mmSV1UnitForMeasurementIntUnit = 1
        mmSV1UnitForMeasurementMinute
        mmSV1UnitForMeasurementUnit
    End Enum

    Public Enum SV1SituationalResponseCodes
        mmSV1SituationalResponseCodesNone = 0
        mmSV1SituationalResponseCodesYes
        mmSV1SituationalResponseCodesNo
    End Enum

    Public Enum SV1DiagnosisCodePointer
        mmSV1DiagnosisCodePointerNone = 0
    End Enum

    Public Enum SV1ResponseCodes
        mmSV1ResponseCodesYes = 1
        mmSV1ResponseCodesNo
    End Enum

    Public Enum SV1CopayStatusCode
        mmSV1CopayStatusCodeNone = 0
        mmSV1CopayStatusCodeExempt
    End Enum

End Class
