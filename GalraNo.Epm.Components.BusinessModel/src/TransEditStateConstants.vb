Option Strict On
Option Explicit On
''' <summary>
''' Each value is a single bit, so states can be combined with Or and tested with And. For example,
''' Full Or DedNeg gives 1 + 32768 = 32769.
''' </summary>
Public Enum TransEditStateConstants
    ' Flag value specifying that the related source and system info of the transaction can
    ' be edited or deleted.  Line item detail cannot be edited.
    mmTransEditStateFull = 1
    ' Flag value specifying that only line item detail of the transaction can be edited or
    ' deleted.  Source and system info is kept intact.
    mmTransEditStatePartial = 2
    ' Flag value specifying that no part of the transaction can be edited or deleted.
    mmTransEditStateNone = 4
    ' Flag value specifying that a Negative Transaction transaction type has been selected so the 
    ' source file should only show entries with a positive balance
    mmTransEditStateNETransCode = 8192
    ' Flag value specifying that only the delete button should be enabled on the Payment Edit screen.
    mmTransEditStateDeleteOnly = 16384
    ' Requested by a Payer.  It indicates that negative amounts should be
    ' subtracted from the Unearned Insurance Write-off account.
    mmTransEditStateDedNeg = 32768
End Enum
