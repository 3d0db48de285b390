''' <summary>
''' Joins a PER segment's elements, read through _NGEPMIPERSegment, into one delimited string. PER01
''' to PER04 are always written, empty or not. PER05 to PER08 are cut after the last non-empty one,
''' so no trailing delimiters appear, while an empty element between filled ones keeps its place.
''' The tests rely on VB treating Nothing and "" as equal and on &amp; binding tighter than =.
''' Example with "*": PER01 to PER04 "IC","N","TE","1", PER05 "EX", PER06 "9", the rest empty gives
''' "IC*N*TE*1*EX*9".
''' </summary>
Module modPERSegment
    Public Const MMPERInformationContact = "IC"


    Public Function SuppressPrintFields(
                                     objIPerSegment As _NGEPMIPERSegment,
                                     sFieldDelimiter As String
                                     ) As String

        Dim sSuppressedString As String = String.Empty


        With objIPerSegment

            sSuppressedString =
                    .PER01 & sFieldDelimiter &
                    .PER02 & sFieldDelimiter &
                    .PER03 & sFieldDelimiter &
                    .PER04

            If .PER05 & .PER06 & .PER07 & .PER08 = Nothing Then
                'do nothing 'suppress fields 5-8
            ElseIf .PER06 & .PER07 & .PER08 = "" Then
                sSuppressedString = sSuppressedString & sFieldDelimiter & .PER05
            ElseIf .PER07 & .PER08 = "" Then
                sSuppressedString = sSuppressedString & sFieldDelimiter &
                                    .PER05 & sFieldDelimiter &
                                    .PER06
            ElseIf .PER08 = "" Then
                sSuppressedString = sSuppressedString & sFieldDelimiter &
                                    .PER05 & sFieldDelimiter &
                                    .PER06 & sFieldDelimiter &
                                    .PER07
            Else
                sSuppressedString = sSuppressedString & sFieldDelimiter &
                                    .PER05 & sFieldDelimiter &
                                    .PER06 & sFieldDelimiter &
                                    .PER07 & sFieldDelimiter &
                                    .PER08
            End If

        End With

        Return sSuppressedString

    End Function

End Module
