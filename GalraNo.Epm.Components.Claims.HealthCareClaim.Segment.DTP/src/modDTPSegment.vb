' Defines the shared text constants that the DTP segment classes return as qualifiers in DTP01 and
' formats in DTP02. The InstClmSvc class also compares against these constants when it parses
' DTP02. They are strings rather than numbers so that leading zeros are kept exactly. Changing one
' changes every class that reads it.
Option Strict On
Option Explicit On
Option Compare Binary

Module modDTPSegment
    Public Const mmDTPDateTimeQualOrder As String = "938"
    Public Const mmDTPDateTimeQualTreatment As String = "454"
    Public Const mmDTPDateTimeQualReferral As String = "330"
    Public Const mmDTPDateTimeQualDateLastSeen As String = "304"
    Public Const mmDTPDateTimeQualOnset As String = "431"
    Public Const mmDTPDateTimeQualAcute As String = "453"
    Public Const mmDTPDateTimeQualSimilar As String = "438"
    Public Const mmDTPDateTimeQualAccident As String = "439"
    Public Const mmDTPDateTimeQualLastMenstrual As String = "484"
    Public Const mmDTPDateTimeQualXRay As String = "455"
    Public Const mmDTPDateTimeQualDOB As String = "ABC"
    Public Const mmDTPDateTimeQualPrescription As String = "471"
    Public Const mmDTPDateTimeQualDisability As String = "360"
    Public Const mmDTPDateTimeQualDisabilityEnd As String = "361"
    Public Const mmDTPDateTimeQualWorked As String = "297"
    Public Const mmDTPDateTimeQualAuthorized As String = "296"
    Public Const mmDTPDateTimeQualAdmission As String = "435"
    Public Const mmDTPDateTimeQualExamination As String = "866"
    ''' <summary>
    ''' Stored as text so the leading zero survives. Both discharge classes read this one constant.
    ''' </summary>
    Public Const mmDTPDateTimeQualDischarge As String = "096"
    ''' <summary>
    ''' Has the same text as mmDTPDateTimeQualInstClmSvc, so the two qualifiers produce identical
    ''' output.
    ''' </summary>
    Public Const mmDTPDateTimeQualStatment As String = "434"
    Public Const mmDTPDateTimeQualAdjudicate As String = "573"
    Public Const mmDTPDateTimeQualService As String = "472"
    Public Const mmDTPDateTimeQualCertification As String = "607"
    Public Const mmDTPDateTimeQualTherapy As String = "463"
    ''' <summary>
    ''' NGEPMCDTPLastCertification returns this same text as a literal rather than reading the
    ''' constant.
    ''' </summary>
    Public Const mmDTPDateTimeQualLastCertification As String = "461"
    Public Const mmDTPDateTimeQualShipped As String = "011"
    ''' <summary>
    ''' Most classes report this as DTP02. NGEPMCDTPInstClmSvc also matches incoming DTP02 text
    ''' against it to choose its date format.
    ''' </summary>
    Public Const mmDTPDateTimePeriodFmt As String = "D8"
    Public Const mmDTPDateTimePeriodFmtTM As String = "TM"
    Public Const mmDTPDateTimePeriodFmtDT As String = "DT"
    Public Const mmDTPDateTimeQualInstClmSvc As String = "434"
    Public Const mmDTPDateTimeQualSubmittal As String = "368"

End Module
