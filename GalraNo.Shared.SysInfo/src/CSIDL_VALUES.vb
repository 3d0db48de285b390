''' <summary>Shell special-folder ids (CSIDL) that GetFolderPath hands to SHGetFolderPath.</summary>
Public Enum CSIDL_VALUES
	CSIDL_WINDOWS = &H24
End Enum
