' Builds the text of one CLM segment from its fields CLM01 through CLM20, joining the composite
' fields CLM05 and CLM11 with the sub-field delimiter and the rest with the field delimiter.
Option Strict Off
Option Explicit On

''' <summary>
''' Helper functions for the CLM (Claim Information) segment.
''' </summary>
Friend Module modCLMSegment
    Public Function SuppressPrintFields(objICLMSegment As _NGEPMICLMSegment, sFieldDelimiter As String, sSubFieldDelimiter As String) As String

        Dim LocalTemp As String

        With objICLMSegment
            ' CLM05 and CLM11 are each joined and passed to StripTrailingDelimiter with the
            ' sub-field delimiter first, so that call sees only sub-field separators. Empty fields
            ' still keep their position.
            LocalTemp = .CLM01 & sFieldDelimiter & .CLM02 & sFieldDelimiter & .CLM03 & sFieldDelimiter & .CLM04 & sFieldDelimiter & StripTrailingDelimiter(.CLM0501 & sSubFieldDelimiter & .CLM0502 & sSubFieldDelimiter & .CLM0503, sSubFieldDelimiter) & sFieldDelimiter & .CLM06 & sFieldDelimiter & .CLM07 & sFieldDelimiter & .CLM08 & sFieldDelimiter & .CLM09 & sFieldDelimiter & .CLM10 & sFieldDelimiter & StripTrailingDelimiter(.CLM1101 & sSubFieldDelimiter & .CLM1102 & sSubFieldDelimiter & .CLM1103 & sSubFieldDelimiter & .CLM1104 & sSubFieldDelimiter & .CLM1105, sSubFieldDelimiter) & sFieldDelimiter & .CLM12 & sFieldDelimiter & .CLM13 & sFieldDelimiter & .CLM14 & sFieldDelimiter & .CLM15 & sFieldDelimiter & .CLM16 & sFieldDelimiter & .CLM17 & sFieldDelimiter & .CLM18 & sFieldDelimiter & .CLM19 & sFieldDelimiter & .CLM20
            ' The whole joined string then goes through the same helper with the field delimiter.
            LocalTemp = StripTrailingDelimiter(LocalTemp, sFieldDelimiter)
        End With

        SuppressPrintFields = LocalTemp

    End Function

End Module
