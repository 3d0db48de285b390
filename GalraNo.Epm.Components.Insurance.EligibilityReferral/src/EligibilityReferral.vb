''' <summary>
''' Pass this parameter to the
''' DoSearch method to tell Eligibility referral to go to particular function.
''' </summary>
Public Enum EligRefSearchType
    ngEligRefNewReferral = 0
    ngEligRefEligibility = 1
    ngEligRefViewReferral = 2
    ngEligRefClaimStatus = 3
    ' Person lookup (094): names its screens use.
    ER_SearchEligibility = ngEligRefEligibility
    ER_SearchGalraNo = 9401
    ER_SearchPayerList = 9402
End Enum
''' <summary>
''' Pass this parameter to the
''' DoSearch method to tell Eligibility referral to go to particular function.
''' </summary>
Public Enum EligRefSubmitFrom
    ''' <summary>
    ''' An unset EligRefSubmitFrom defaults to 0, ngFromAppointment.
    ''' </summary>
    ngFromAppointment = 0
    ngFromEncounter = 1
    ngFromBBP = 2
    ngFromClaimRequest = 3
    ngFromEligRefLookup = 4
End Enum
''' <summary>
''' Report Type for Rocket Report Subsystem
''' </summary>
Public Enum ReconReportType
    ''' <summary>
    ''' Numbering starts at 1, so an unset ReconReportType value of 0 matches no member.
    ''' </summary>
    ngRequestReport = 1
    ngExcecuteReport = 2
End Enum
