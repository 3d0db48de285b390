''' <summary>
''' Holds the REF01 qualifier codes as shared string constants, so segment classes with a fixed
''' qualifier can return one from their IDQual property instead of storing it. The secondary payer
''' codes are not kept here; that class maps its own enum to codes.
''' </summary>
Module modREFSegment
	''' <summary>
	''' Reference Identification Qualifiers
	''' </summary>
	Public Const mmREFIDQualTransType As String = "87"
	Public Const mmREFPropClaimAgencyNbr As String = "Y4"
	Public Const mmREFSvcAuthExcCodeRefID As String = "4N"
    Public Const mmREFCareCrossOverIndVersionCode As String = "F5"
    Public Const mmREFMammoCertNbr As String = "EW"
    Public Const mmREFOriginalReferenceNbr As String = "F8"
    Public Const mmREFCLIANbr As String = "X4"
    Public Const mmREFRepricedClaimReferenceNbr As String = "9A"
    Public Const mmREFAdjRepricedClaimReferenceNbr As String = "9C"
    Public Const mmREFPROApprovalNbr As String = "G4"
    Public Const mmREFDocumentIDCode As String = "DD"
    Public Const mmREFInvestigateDvcExemptNbr As String = "LX"
    Public Const mmREFClaimIDNbr As String = "D9"
    Public Const mmREFApg As String = "1S"
    Public Const mmREFMedRecNbr As String = "EA"
    Public Const mmREFProjectCode As String = "P4"
    Public Const mmREFSignalCode As String = "T4"
    ''' <summary>
    ''' Returned by NGEPMCREFRepLnItemRefNbr.IDQual and, through it, by that class's REF01.
    ''' </summary>
    Public Const mmREFRepricedLineItemRefNbr As String = "9B"
    Public Const mmREFAdjRepricedLineItemRefNbr As String = "9D"
    Public Const mmREFProviderControlNbr As String = "6R"
    Public Const mmREFFacilityCertNbr As String = "F4"
    Public Const mmREFBatchNbr As String = "BT"
    Public Const mmREFTestSpecNbrOxygenFlowRate As String = "TP"
    Public Const mmREFPatientAcctNbr As String = "EJ"
    ''' <summary>
    ''' Unlike every other code here, this one is three characters long.
    ''' </summary>
    Public Const mmREFInstTypeBill As String = "BLT"
    Public Const mmREFPrescriptionNbr As String = "XZ"
End Module
