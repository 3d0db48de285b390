' Declares the fields of one batch record, each as a string property, so dates, amounts, flags and
' identifiers are all passed as text and must be converted before they are compared or summed.
' PracticeID is the only read-only member.
Option Strict On
Option Explicit On
Public Interface NGEPMIDBBatch
    Property EntPracticeID As String
    ReadOnly Property PracticeID As String
    Property BatchDate As String
    Property BatchNumber As String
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
    Property Status As String
    ''' <summary>
    ''' The brackets let the keyword Type serve as a property name.
    ''' </summary>
    Property [Type] As String
    Property DeleteDate As String
    Property DeletedBy As String
    Property Deleted As String
    Property Posted As String
    Property Owner As String
    Property PostDate As String
    Property PostedBy As String
    Property CreateDate As String
    Property EobBatchId As String
End Interface
