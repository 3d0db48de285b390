''' <summary>
''' Holds the message and title strings of the inclusion/exclusion list dialogs as module-level
''' constants, so code in the project uses them unqualified, as InclExcL does with
''' IDS_INCL_LIST_SHARING_PROBLEM. Line breaks and tabs come from joining vbCrLf and vbTab, and a
''' join of constants is itself a constant. Several strings hold {0} or {1} placeholders, so they
''' need String.Format before display.
''' </summary>
Module InclExclListsRc
    Public Const IDS_PROJNAME As String = "InclExclLists"

    'TFS1030 - Hard coded popup message
    Public Const IDS_NO_EXISTING_LIST As String = "There is no existing list set for" + vbCrLf + "{0}" + vbCrLf + vbCrLf _
        + "Please use the GalraNo System Administrator" + vbCrLf _
        + "to set an Inclusion or an Exclusion list for this user."


    ' Permissions messages
    Public Const IDS_SHAR_REST As String = "Not all of the selected users have an Inclusion List set up. A user must have an Inclusion List to participate in Sharing. "
    Public Const IDS_SHAR_REST_TITLE As String = "Not all of the users were added."

    ''' <summary>
    ''' {0} is filled inside the phrase "from the {0} of the selected user", and the question
    ''' follows after a blank line.
    ''' </summary>
    Public Const IDS_LIST_DEL_CONFIRM As String = "You are about to delete all existing patients" + vbCrLf _
        + "from the {0} of the selected user." + vbCrLf + vbCrLf _
        + "Are you sure you want to continue?"

    'TFS1034 - Hard coded popup message
    Public Const IDS_NO_PERMISSION As String = "You don't have proper Permissions to modify Inclusion/Exclusion Lists."
    Public Const IDS_NO_PERMISSION_TITLE As String = "Not enough Permissions."

    'TFS1536 - Hard coded popup message
    Public Const IDS_LIST_NOT_EXISTS As String = "You do not have an Inclusion/Exclusion List set up for you."
    Public Const IDS_LIST_NOT_EXISTS_TITLE As String = "Unable to open the dialog."

    'TFS1538 - Hard coded Popup message
    Public Const IDS_ERROR_PATSEL As String = "Error occurred while updating {0} list. Please check if all of the patients were added."
    Public Const IDS_ERROR_PATSEL_TITLE As String = "Error Updating List."

    ''' <summary>
    ''' Needs two arguments: {0} begins the first line and {1} takes a line of its own, and the
    ''' question is indented by three tabs and ends with a line break.
    ''' </summary>
    Public Const IDS_DEL_SHARED_CONFIRM As String = "{0} is shared with other user(s):" + vbCrLf + "{1}" + vbCrLf _
        + vbTab + vbTab + vbTab + "Are you sure you want to delete this patient from the list?" + vbCrLf

    ''' <summary>
    ''' {0} is the record limit, shown alone on the last line after a blank line.
    ''' </summary>
    Public Const IDS_SEARCH_PROMPT As String = "Warning: You did not specify any search criteria." + vbCrLf _
        + "Loading all patients may take a long time." + vbCrLf + vbCrLf _
        + "Number of returned records will be limited by {0}."
    Public Const IDS_SEARCH_PROMPT_TITLE As String = "Search criteria warning"

    ''' <summary>
    ''' The trailing "+ _" continues the expression onto the next source line, giving one constant
    ''' with a line break between the two sentences.
    ''' </summary>
    Public Const IDS_SEARCH_WRONG_ACCID As String = "Illegal character in Account ID field." + vbCrLf + _
                                                     "Account ID can contain only digits or spaces."
    Public Const IDS_SEARCH_WRONG_OTHERID As String = "Illegal character in Other Account ID field. " + vbCrLf + _
                                                     "Other Account ID can contain only text or spaces."
    Public Const IDS_SEARCH_WRONG_SSN As String = "Illegal character in SSN field."

    'TFS1031 - Hard coded popup message
    Public Const IDS_NO_EXISTING_LIST_TITLE As String = "No existing List."

    'TFS1032 - Hard coded popup message
    Public Const IDS_INCL_LIST_SHARING_PROBLEM As String = "Problem occurred while sharing Inclusion List."

    'TFS1033 - Hard coded popup message
    Public Const IDS_ERROR_POPULATING_PAT_LIST As String = "Error occurred while populating Patients List."

    'TFS1542 - Hard coded popup message
    Public Const IDS_DELETE_INCL_EXCL As String = "Patient '{0}'" + vbCrLf + "exists in Inclusion and Exclusion Lists"

    Public Const IDS_SEARCH_WRONG_MEDRECNUM As String = "Illegal character in MedRec Number field. " + vbCrLf + _
                                                     "MedRec Number can contain only text or spaces."

End Module
