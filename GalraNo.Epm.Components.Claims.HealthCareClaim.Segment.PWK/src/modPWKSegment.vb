Option Explicit On
Option Strict On

''' <summary>
''' Builds the PWK field string for both segment classes, reading only the interface properties.
''' </summary>
Module modPWKSegment
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''                         PROCEDURE PURPOSES                          '''
    '''=========================================================================='''
    ''' 1) Contains all the suppressions of fields required for each build   '''
    '''    of the PWK segment                                                '''
    '''                                                                      '''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''' ============================================================================================================================== '''
    ''' Procedure Parameter Information Table:
    ''' |------------------------------------------------------||
    ''' | objIPWKSegment  |   PWK_SEGMENT_INTERFACE            ||
    ''' |   [ByVal]       |   DEFINES THE PWK SEGMENT OBJECT   ||
    ''' |                 |   WITH PROPERTY AND METHODS OF THE ||
    ''' |                 |   PWK SEGMENT WITHIN THE 837 CLASS ||
    ''' | sFieldDelimiter |   STRING                           ||
    ''' |   [ByVal]       |   DEFINES THE CURRENT ELEMENT      ||
    ''' |                 |   SEPARATOR CURRENTLY ACTIVE IN    ||
    ''' |                 |   THE 837X INBOUND OR OUTBOUND     ||
    ''' |                 |   TRANSMISSION                     ||
    ''' |------------------------------------------------------||
    ''' MODULE PROCEDURE PROGRAM DETAIL INFORMATION:
    ''' |------------------------------------------------------||
    ''' | SegPWKFieldsPrint   |  STRING                        ||
    ''' | [LOCAL]             |  DEFINES THE PWK STRING SEG.   ||
    ''' |                     |  WITH INCLUDED ABBREVIATIONS   ||
    ''' |                     |  FOR EACH FIELD CONTENT VALUE  ||
    ''' |                     |  AND APPENDED TO OTHER TRANS-  ||
    ''' |                     |  LATION TYPES                  ||
    ''' |------------------------------------------------------||
    ''' MODULE PROCEDURE PROGRAM NARRATIVE:
    ''' 1) ANY TRAILING DELIMITERS GENERATED BECAUSE OF FIELD
    '''    SUPPRESSION IS THEN REMOVED BY USE OF A TRAILING STRIP
    '''    FUNCTION FOUND IN THE GENERAL FUNCTION PROCEDURES OF
    '''    THIS PROJECT
    ''' |------------------------------------------------------||
    ''' | END MODULE PROCEDURE DOCUMENTATION                   ||
    ''' |------------------------------------------------------||
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' ============================================================================================================================== '''
    Function SuppressPrintFields(ByVal objIPWKSegment As _NGEPMIPWKSegment, ByVal sFieldDelimiter As String) As String

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''' OBJECT AND VARIABLE DECLARATION SECTION... '''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' LOCAL VARIABLES...
        Dim SegPWKFieldsPrint As String = String.Empty
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' D10 - PWK SEGMENT PRINT STRING OUTPUT RULES........
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' SMART OUTPUT RULE TYPE: Example--- <PWK*CT*AB*NU::12345678901>
        With objIPWKSegment
            ' Only PWK01 to PWK06 are joined, so PWK07 to PWK09 never print, and the segment name
            ' is not included. Empty fields keep their delimiters so each value stays in its
            ' position. A paperwork segment with CT, BM, AC and X1 gives "CT*BM***AC*X1".
            SegPWKFieldsPrint = .PWK01 & sFieldDelimiter _
                                 & .PWK02 & sFieldDelimiter _
                                 & .PWK03 & sFieldDelimiter _
                                 & .PWK04 & sFieldDelimiter _
                                 & .PWK05 & sFieldDelimiter _
                                 & .PWK06
            ' Which fields are empty is known only after the values are read, so trailing
            ' delimiters are removed after joining. A DMERC segment joins to "CT*AD****", which
            ' becomes "CT*AD". The delimiter must be one character for this to strip anything.
            SegPWKFieldsPrint = StripTrailingDelimiter(SegPWKFieldsPrint, sFieldDelimiter)
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''' OUTPUT SUPPRESSED PWK SEGMENT PRINT STRING................
        SuppressPrintFields = SegPWKFieldsPrint
        '''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''' PWK PRINT STRING OUTPUT RULES - END SEGMENT '''''''''''''''''''''''''''''''''''''''''''''' 

    End Function
End Module
