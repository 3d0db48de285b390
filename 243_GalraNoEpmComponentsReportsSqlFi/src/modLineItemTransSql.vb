''' <summary>
''' The statement forms that the line-item transaction reports (payments, adjustments, refunds) repeat
''' for their steps: an update of the report's work table from one look-up, and a provider's name as
''' "LAST, FIRST MIDDLE", both in the forms that modActDtl writes out step by step.
''' </summary>
Friend Module modLineItemTransSql

    ''' <summary>UPDATE sTbl SET sSet FROM sFrom WHERE sWhere; the assignments of sSet are separated by "~".</summary>
    Friend Function LineItemUpdate(ByVal sTbl As String, ByVal sSet As String, ByVal sFrom As String, ByVal sWhere As String) As String
        Return gcODBC.OracleUpdateStatementConversion("UPDATE " & sTbl & " SET " & sSet & " FROM " & sFrom & " WHERE " & sWhere, "~")
    End Function

    ''' <summary>The name of the person or provider of alias sAlias (its sPrefix names) as LAST, FIRST MIDDLE.</summary>
    Friend Function LineItemName(ByVal sAlias As String, Optional ByVal sPrefix As String = "") As String
        Return "isnull(" & sAlias & "." & sPrefix & "last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(" & sAlias & "." & sPrefix & "first_name,'') " &
               gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(" & sAlias & "." & sPrefix & "middle_name,'')"
    End Function

    ''' <summary>A description from mstr_lists of list type sType for the id column sIdCol of sTbl into sDescCol.</summary>
    Friend Function LineItemListDesc(ByVal sTbl As String, ByVal sDescCol As String, ByVal sIdCol As String, ByVal sType As String) As String
        Return LineItemUpdate(sTbl, sDescCol & " = ml.mstr_list_item_desc", "mstr_lists ml",
                              sTbl & "." & sIdCol & " = ml.mstr_list_item_id and ml.mstr_list_type = '" & sType & "'")
    End Function

End Module
