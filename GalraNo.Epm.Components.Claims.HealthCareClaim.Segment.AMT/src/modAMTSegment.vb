''' <summary>
''' Collects the AMT qualifier codes as public string constants. Each AMT segment class returns one
''' of them from AmountQualCode, and that value is what its AMT01 reports. Because the classes read
''' these constants rather than keeping their own copies, changing a value here changes the AMT01 of
''' every class that uses it.
''' </summary>
Module modAMTSegment

	'********************************************************************************
	'**  Module:		modAMTSegment
	'**  Desc:		Constants file for the AMT segment
	'**  Module:		HealthCareClaim
	'********************************************************************************

	'Qualifier constants
	Public Const mmAMTQualCodeMaxAmount As String = "MA"
	''' <summary>
	''' Read by NGEPMCAMTPatient; NGEPMCAMTCreditCard reads the "MA" constant declared just above.
	''' </summary>
	Public Const mmAMTQualCodePatientAmountPaid As String = "F5"
	''' <summary>
	''' C5 is read by NGEPMCAMTPayerAmountDue and C4 by NGEPMCAMTPriorPayment; F3 and NE below go to
	''' NGEPMCAMTPatientAmountDue and NGEPMCAMTPurchasedSvc.
	''' </summary>
	Public Const mmAMTQualCodeClaimAmountDue As String = "C5"
	Public Const mmAMTQualCodePriorPayment As String = "C4"
	Public Const mmAMTQualCodePatientResp As String = "F3"
	Public Const mmAMTQualCodePurchasedServiceNetBilled As String = "NE"

	Public Const mmAMTQualCodeCOBPayer As String = "D"
	Public Const mmAMTQualCodeCOBApproved As String = "AAE"
	Public Const mmAMTQualCodeCOBAllowed As String = "B6"

	''' <summary>
	''' Read by NGEPMCAMTFacilityTax.
	''' </summary>
	Public Const mmAMTQualCodeMiscTax As String = "N8"

	''' <summary>
	''' Read by NGEPMCAMTCOBTotalDenied.
	''' </summary>
	Public Const mmAMTQualCodeCOBDenied As String = "YT"
	Public Const mmAMTQualCodeGTTax As String = "GT"
	Public Const mmAMTQualCodeCOBPatientResp As String = "F2"
	Public Const mmAMTQualCodeCOBCoverage As String = "AU"
	Public Const mmAMTQualCodeCOBDiscount As String = "D8"
	Public Const mmAMTQualCodeCOBDayLimit As String = "DY"
	Public Const mmAMTQualCodeCOBTax As String = "T"
	''' <summary>
	''' T2 is read by NGEPMCAMTCOBTotalClaim and N1 by NGEPMCAMTCOBTotalCare.
	''' </summary>
	Public Const mmAMTQualCodeCOBTotalClaim As String = "T2"
	Public Const mmAMTQualCodeCOBTotalCare As String = "N1"
	Public Const mmAMTQualCodeNetPaid As String = "KF"
	Public Const mmAMTQualCodePayoff As String = "PG"
	Public Const mmAMTQualCodeCOBAllocated As String = "AA"
	Public Const mmAMTQualCodeCOBBenefitAmount As String = "B1"
	''' <summary>
	''' Read by NGEPMCAMTCOBTotalNonCovered.
	''' </summary>
	Public Const mmAMTQualCodeCOBTotalNonCovered As String = "A8"

	Public Const mmAMTQualCodeCOBSubmittedCharges As String = "T3"

	Public Const mmAMTQualCodeCOBPostage As String = "F4"

	''' <summary>
	''' Read by NGEPMCAMTDRG.
	''' </summary>
	Public Const mmAMTQualCodeDRGOutlier As String = "ZZ"

	Public Const mmAMTQualCodePatLiabilityAmount As String = "EAF"

End Module
