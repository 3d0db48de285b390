' Holds the qualifier and provider-code constants, plus SuppressPrintFields, which joins a
' segment's PRV fields into one delimited string.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

Module modPRVSegment

    'Useful constants
    Public Const mmPRVRefIDQualMutuallyDef As String = "ZZ"
    Public Const mmPRVRefIDQualTaxonomy As String = "PXC"

    Public Const mmPRVProviderCdReferring As String = "RF"
    Public Const mmPRVProviderCdPerforming As String = "PE"
    Public Const mmPRVProviderCdReportingProv As String = "RP"

    Public Function SuppressPrintFields(ByVal objIPRVSegment As _NGEPMIPRVSegment, ByVal sFieldDelimiter As String) As String

        Dim sSegment As String = String.Empty
        With objIPRVSegment

            ' For example, with PRV01 "PE", PRV02 "PXC", PRV03 "123" and delimiter "*", this
            ' builds "PE*PXC*123".
            sSegment = .PRV01 & sFieldDelimiter & .PRV02 & sFieldDelimiter & .PRV03
            'unsupported fields
            If .PRV05 = Nothing Then
            Else
                ' Nothing concatenates as an empty string, leaving PRV04 blank. Continuing the
                ' example with PRV05 "X" gives "PE*PXC*123**X". VB string comparison treats
                ' Nothing and "" as equal, so both skip this tail.
                sSegment = sSegment & sFieldDelimiter & Nothing & sFieldDelimiter & .PRV05
            End If
            SuppressPrintFields = sSegment

        End With


    End Function


End Module
