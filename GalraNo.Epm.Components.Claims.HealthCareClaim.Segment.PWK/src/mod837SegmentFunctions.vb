Option Strict Off
Option Explicit On
''' <summary>
''' Shared by the 837 segment classes. The routines here work only on the strings and delimiters
''' passed to them and keep no state of their own.
''' </summary>
Module mod837SegmentFunctions
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''                         FUNCTION PURPOSES                           '''
    '''=========================================================================='''
    ''' 1) Contains the common functions use by all the 837 segment classes   '''
    ''' 2) Contains functions that take only primitive variable types...      '''
    '''    function datatypes, string, integer, numbers                      '''
    ''' 3) These functions are called by either passing individual values    '''
    '''    ...or: Passing the values of specific fields within the segment   '''
    ''' 4) Most of these functions have nothing to do with accessing         '''
    '''    specific segment fields or properties and methods related to the  '''
    '''    segments or the interchange...                                    '''
    ''' 5) MOSTLY USED AS INTERNAL FUNCTIONS WITHIN 837 CLASS MODULES        '''
    '''    WITHIN THIS TARGET......                                          '''
    '''                                                                      '''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''        STRIP OUT ANY TRAILING DELIMITERS FROM THE PRINT STRING       ''' 
    ''' ============================================================================================================================== '''
    '''                         FUNCTION HEADER DOCUMENTATION                                                                          ''' 
    ''' ============================================================================================================================== '''
    ''' FUNCTION PURPOSE:
    ''' THIS FUNCTION IS UTILIZED TO ELIMINATE UNWANTED TRAILING
    ''' FIELD DELIMITERS FROM GENERATED SEGMENT PRINT STRINGS.
    ''' THE NEED FOR THIS FUNCTION IS DUE TO THE FACT THAT ANY
    ''' FIELD MARKED FOR SUPPRESSION THROUGH THE CONTAINING SEGMENT
    ''' CLASS MUST NOT ONLY BE CLEARED OF CONTENTS BUT ALSO
    ''' ELIMINATE THE ADJACENT FIELD DELIMITERS THAT WOULD
    ''' OTHERWISE BE PRESENT IN A FULLY POPULATED SEGMENT.  SINCE
    ''' IT IS NOT POSSIBLE TO DETERMIN EHE PRECISE FIELD POSITION
    ''' FROM THE FIELD IDENTITY STANDPOINT (DUE TO THE FIELD
    ''' SUPPRESSION AND POTENTIAL MULTIPLE OCCURANCE OF FIELDS),
    ''' THE ONLY WAY TO ADJUST FOR THIS PROBLEM IS TO STRIP OFF
    ''' TRAILING DELIMITERS AT THE END OF A GENERATED SEGMENT.
    ''' PRIOR TO USING THIS FUNCTION IN THE SEGMENT CLASSES, A
    ''' SEGMENT WOULD PRINT OUT AS FOLLOWS:
    '''    ****WITHOUT SUPPRESSING TRAILING DELIMITERS****
    ''' IF WE SUPPRESSED THE STC03 FIELD FROM PRINTING....
    ''' STC*INFO>*UTE*50*
    ''' WE HAVE A PROBLEM BECAUSE WE NOW HAVE A TRAILING
    ''' DELIMITER THAT WE DO NOT WANT IN OUR SEGMENT.  WHAT
    ''' THIS FUNCTION WILL DO FOR US IS TO STRIP OUT THAT TRAILING
    ''' DELIMITER WE JUST MENTIONED.....
    ''' ****AFTER SUPPRESSING TRAILING DELIMITERS****
    ''' AS A RESULT, THE NEWLY FORMED (BUT SUPPRESSED) SEGMENT
    ''' WITH ANY FIELD INDEX VALUES AFTER A SUPPRESSED FIELD
    ''' LISTED BELOW AS "xXx"....WILL NOW PRINT AS SHOWN BELOW,
    ''' WHERE ALL TRAILING DELIMITERS HAVE BEEN STRIPPED OUT WITH
    ''' THE USE OF THIS FUNCTION......SINCE IT'S NOT A SMART OUTPUT--
    ''' STC*INFO>*UTE*50
    ''' OTHER WISE, THE NEWLY PRINTED SEGMENT WOULD REMAIN
    ''' IN THIS TYPE OF FORMATTING:
    ''' STC*INFO>*UTE*50*xXx*xXx*xXx
    ''' ============================================================================================================================== '''
    ''' PASSED/ACCEPTED PARAMETERS:
    ''' |------------------------------------------------------||
    ''' |   sPrint    |   STRING                               ||
    ''' |   [BYVAL]   |   BUILT OUTPUT PRINT STRING            ||
    ''' |             |   FROM THE SEGMENT CURRENTLY BEING     ||
    ''' |             |   FORMATTED AND TRANSLATED FROM        ||
    ''' |             |   INTERNAL VALUES                      ||
    ''' |------------------------------------------------------||
    ''' |   sDelimiter|   STRING                               ||
    ''' |   [BYVAL]   |   DELIMITER STRING CONTAINED WITHIN    ||
    ''' |             |   THE BUILT OUTPUT PRINT STRING        ||
    ''' |             |   FROM THE SEGMENT CURRENTLY BEING     ||
    ''' |             |   FORMATTED AND TRANSLATED FROM        ||
    ''' |             |   INTERNAL VALUES                      ||
    ''' |------------------------------------------------------||
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' ============================================================================================================================== '''
    ''' RETURN VALUE INFORMATION:
    ''' |------------------------------------------------------||
    ''' |   TYPE      |   STRING                               ||
    ''' |             |   RETURNED FROM THIS FUNCTION IS       ||
    ''' |             |   THE BUILT OUTPUT PRINT STRING        ||
    ''' |             |   FROM THE SEGMENT CURRENTLY BEING     ||
    ''' |             |   FORMATTED AND TRANSLATED FROM        ||
    ''' |             |   INTERNAL VALUES AND, THAT HAS BEEN   ||
    ''' |             |   STRIPPED OF ANY TRAILING DELIMITERS  ||
    ''' |             |   BECAUSE OF FIELDS GENERATED AS       ||
    ''' |             |   SUPPRESSED FIELDS                    ||
    ''' |------------------------------------------------------||
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' ============================================================================================================================== '''
    ''' MODULE PROCEDURE PROGRAM DETAIL INFORMATION:
    ''' |------------------------------------------------------||
    ''' | iEndPos  |  INTEGER                                 ||
    ''' | [LOCAL]  |  HOLDS THE REVERSE POSITION IN THE       ||
    ''' |          |  TRAILING STRIPPING PROCESS TO DETERMINE ||
    ''' |          |  THE BEGINNING POINT TO REMOVE THE       ||
    ''' |          |  STRING                                  ||
    ''' |------------------------------------------------------||
    ''' MODULE PROCEDURE PROGRAM NARRATIVE:
    ''' 1) IF THE FIRST CHARACTER ENCOUNTERED IS THE FIELD DELIMITER,
    '''    STRIP OUT FROM THAT POSITION THROUGH STRING END
    ''' 2) AFTER THE POSITION TO REMOVE THE STRING FROM IS DETERMINED,
    '''    RETURN THE CLEANED STRING THROUGH THIS FUNCTION
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' ============================================================================================================================== '''

    Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String
        ' This walks back from the last character while it equals sDelimiter, then keeps
        ' everything before that point. Only the run at the end is removed: "CT**AB***" with "*"
        ' becomes "CT**AB". Empty fields in the middle keep their delimiters, so later fields stay
        ' in their positions. A string made only of delimiters comes back empty.
        Dim iEndPos As Integer

        ' Mid is one-based, so the scan starts at Len and stops at 1. An empty input skips the
        ' loop, and Left with a length of 0 returns an empty string.
        iEndPos = Len(sPrint)
        While iEndPos >= 1
            ' The delimiter must be a single character. Mid returns one character, which never
            ' equals a longer string, and then nothing is stripped.
            If Mid(sPrint, iEndPos, 1) <> sDelimiter Then Exit While
            iEndPos = iEndPos - 1
        End While
        ' iEndPos is the length to keep. It is the position of the last non-delimiter character,
        ' or 0 when none is left.
        StripTrailingDelimiter = Left(sPrint, iEndPos)
    End Function
End Module
