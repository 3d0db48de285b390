''' <summary>
''' Holds one assembly-wide string field, sFinTmpTbl, shared through this module.
''' </summary>
Module modTranSum
    Friend sFinTmpTbl As String

#Region " Run Report "
#End Region
#Region " Build Report Data in TempDB "
#End Region
#Region " Column Heading - Single Member Column "
#End Region


End Module
