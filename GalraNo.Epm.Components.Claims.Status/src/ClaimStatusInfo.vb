' Carries a claim's X12 text with transaction, encounter and practice identifiers plus any
' submission error text, all as unvalidated strings.
Imports GalraNo.Epm.Components.Claims.X12Converter.StatusInfo
Imports GalraNo.Epm.Components.Claims.X12Converter

Public Class ClaimStatusInfo
#Region "Properties"
    Public Property X12() As String

    Public Property TransactionGuid() As String
    Public Property EncNbr() As String

    Public Property PracticeId() As String

#Region "SubmitError"

    ''' <summary>
    ''' Like every property here, this stays Nothing until a caller assigns it.
    ''' </summary>
    Public Property SubmitError() As String

#End Region


#End Region

End Class
