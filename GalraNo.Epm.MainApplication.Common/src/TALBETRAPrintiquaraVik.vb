''' <summary>
''' Declares integer enumerations for print and label settings, with no state or methods, so each
''' enum only fixes the numbers callers store and compare.
''' </summary>
Public Module TALBETRAPrintiquaraVik
    Public Enum FilterByType As Integer
        ''' <summary>
        ''' With no explicit values, members count from zero, so enterprise is 0 and provider is 3.
        ''' </summary>
        ngFilterByEnterprise
        ngFilterByPractice
        ngFilterByLocation
        ngFilterByProvider
    End Enum


    Public Enum LabelDialogSource As Integer
        mmLDApptSource = 1
        mmLDClaimSource = 2
        mmLDEncounterSource = 3
        mmLDRecallSource = 4
        mmLDDesignSource = 5
        mmLDAcctSource = 6
        mmLDWorklogSource = 7
    End Enum

    Public Enum StatementBreakType As Integer
        ngStatementBreakByGuarantor
        ngStatementBreakByPatient
    End Enum

    Public Enum AcctBalanceType As Integer
        ngAcctBalancePatientOnly
        ngAcctBalancePatientPlusInsurance
    End Enum

    Public Enum PrintIfConstants As Integer
        ngPrintIfBlank = 1
        ''' <summary>
        ''' Implicit values follow the explicit 1, giving Equal 2, NotEqual 3 and ElseBlank 4.
        ''' </summary>
        ngPrintIfEqual
        ngPrintIfNotEqual
        ngPrintIfElseBlank
    End Enum

End Module
