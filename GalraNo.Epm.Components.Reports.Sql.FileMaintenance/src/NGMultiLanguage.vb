' Stand-in for the multi-language caption dictionary that the task reports (modTaskWorkgroups,
' modTaskApprovalProfile) read their column names from. No part holds the dictionary or its
' strings, so every key is its own caption.
Module NGMultiLanguage
    ' The item type the reports pass with each key; nothing sets it.
    Friend gacMultiLangItmType As Object

    Friend Function GetMacroStringDictionaryValue(ByVal sKey As String, ByVal oItemType As Object) As String
        Return sKey
    End Function
End Module
