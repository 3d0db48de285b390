' Declares the fields of one batch group record as string properties. It has the same date,
' amount, status, deletion and posting members as a batch, plus item and batch counts and a
' BbpPost field. PracticeID is the only read-only member.
Option Strict On
Option Explicit On
Public Interface NGEPMIDBBatchGroup
    Property EntPracticeID As String
    ReadOnly Property PracticeID As String
    Property BatchGroupDate As String
    Property BatchGroupNumber As String
    Property Description As String
    Property DefaultTracking As String
    Property DefaultDate As String
    Property AdjudicationDate As String
    Property BilledAmount As String
    Property ApprovedAmount As String
    Property PaidAmount As String
    Property AdjustmentAmount As String
    ''' <summary>
    ''' The counts are strings like every other member, so they must be converted before arithmetic.
    ''' </summary>
    Property BatchItemsCount As String
    Property BatchCount As String
    Property Status As String
    Property DeleteDate As String
    Property DeletedBy As String
    Property Deleted As String
    Property Posted As String
    Property Owner As String
    Property PostDate As String
    Property PostedBy As String
    Property CreateDate As String
    Property BbpPost As String
End Interface
