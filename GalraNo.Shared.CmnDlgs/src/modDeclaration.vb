' Gathers shared declarations for the search dialogs: a database-kind enum, Win32 imports for
' freezing window redraw and for list-view hit-testing, prompt and title text, row limits, image
' indexes and the column-name tokens used to read result rows. The module holds no state, and
' callers combine these values themselves.
Option Strict Off
Option Explicit On
Module modDeclaration
	
	Public Enum DBType
		ngError = 0
		ngMSSQL = 1
		ngORACLE = 2
		ngASE = 3
		ngSYBASE = 4
		ngINFORMIX = 5
	End Enum
	
	''' <summary>
	''' Passing a window handle suspends its redraw, and passing 0 releases the lock, so each lock
	''' call should be paired with a release.
	''' </summary>
	Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer
	
	Public Structure POINTAPI
		Dim X As Integer
		Dim Y As Integer
	End Structure
	
	Public Structure LVHITTESTINFO
		Dim pt As POINTAPI
		Dim flags As Integer
		Dim iItem As Integer
		Dim iSubItem As Integer 'only works on comctl32.dll version 4.70 or greater
	End Structure
	
	''' <summary>
	''' lParam is ByRef, so the structure is passed by address: the caller sets pt, and the call
	''' fills flags, iItem and iSubItem.
	''' </summary>
	Public Declare Function SendMessage Lib "user32"  Alias "SendMessageA"(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As LVHITTESTINFO) As Integer
	
	Public Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Equals LVM_FIRST plus &amp;H12.
    ''' </summary>
    Public Const LVM_HITTEST As Decimal = &H1012
	Public Const IDS_PROJNAME As String = "MedSearchDLL"
	
	''' <summary>
	''' In a VB string, %1 and \n stay as literal characters, so the count and the line breaks only
	''' appear after the text is substituted.
	''' </summary>
	Public Const IDS_SRCH_PROMPT As String = "There are %1 results for specified search criteria.\nLoading may take a long time.\nWould you like to continue?"
	Public Const IDS_SCRH_PROMPT_TITLE As String = "Search criteria"
	Public Const IDS_ERROR As String = "Error occured in "
	
	Public Enum OnOKResult
		''' <summary>
		''' ngTRUE is -1, the value VB gives True as an integer, so a Boolean converts directly to
		''' ngTRUE or ngFALSE.
		''' </summary>
		ngTRUE = -1
		ngFALSE = 0
		ngCANCEL = -2
	End Enum
	
	Public Const IDS_ERROR_NO_EXPL As String = "Error occured in "
	Public Const IDS_TITLE As String = "QuaraVik Search Dialogs "
	Public Const IDS_UNEXPECT_ERROR As String = "Unexpected error occured in "
	Public Const ALL_VALUES As String = "<All>"
	Public Const ROWS_COUNT_COL As String = "rowsCount"
	
	Public Const MAX_ROWS_RESULT As Short = 10000
	Public Const MAX_SELECTION_RESULT As Short = 1000
	
	'Wait node
	
	Public Const INIT_CHILD_STR As String = "Loading..."
	Public Const WAIT_ICON As Short = 3
	
	'Restore defaults token
	
	Public Const RESTORE_TOKEN As String = "RestoreSQL"
	
	Public Const DEL_KEY As Short = 46
	Public Const DELAY As Short = 10000
	
	'constants for the provider dialog
	
	Public Const PROV_ICON As Short = 0
	Public Const PROV_TOKEN As String = "provider_id"
	
	'constants for the user dialog
	
	Public Const USER_TOKEN As String = "user_id"
	Public Const USER_ICON As Short = 0
	Public Const DFLT_ICON As Short = 0
	
	'Constants for Treeview Icons
	Public Const TREE_ICON As Short = 0
	Public Const TREE_SELECTED_ICON As Short = 1
	
	'constants for the allergy dialog
	
	Public Const ALG_ICON As Short = 3
	Public Const ALG_ID_TOKEN As String = "allergy_id"
	Public Const ALG_TYPE_TOKEN As String = "allergy_type_id"
	
	Public Const NOT_FOUND As Short = - 1
	
	'Constans for medications
	
	Public Const MED_NDC_ID_TOKEN As String = "ndc_id"
	Public Const MED_GCN_TOKEN As String = "gcn"
	Public Const DOSE_TOKEN As String = "dose"
	Public Const ROUTE_TOKEN As String = "route_desc"
	Public Const BR_NAME_TOKEN As String = "brand_name"
End Module
