' Stores one report filter's data type, tab type, SQL settings, include flag, format string,
' default data and caption into the entry of gacFilterFields chosen by iFilterCount.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings

Partial Module modCollectionRcv
#Region " Collection Rcv Stuffs "

	''' <summary>
	''' Every argument is declared ByRef but only read, so callers' variables are never changed;
	''' iFilterCount selects which gacFilterFields entry is filled.
	''' </summary>
	Private Sub SetFilterFields(ByRef iFilterCount As Short, ByRef iDataType As Short, ByRef iTabType As Short, _
	  ByRef iSQLStmt As Short, ByRef sTempTblSQL As String, ByRef bIncFltr As Boolean, ByRef sSQLInfo As String, _
	  ByRef sFormatString As String, ByRef sDefaultData As String, ByRef sCaptionInfo As String)

		Dim oFilterFields As MITAREXRptFilterFields = gacFilterFields(iFilterCount)

		With oFilterFields
			.DataType = iDataType
			' TabType holds text, so the numeric tab type is converted with CStr, for example 3
			' becomes "3".
			.TabType = CStr(iTabType)
			.SQLStatement = iSQLStmt
			.TempTableSQL = sTempTblSQL
			.IncludeFilter = bIncFltr
			.SQLInfo = sSQLInfo
			.FormatString = sFormatString
			.DefaultData = sDefaultData
			.CaptionInfo = sCaptionInfo
		End With 'oFilterFields

	End Sub 'SetFilterFields

#End Region 'Collection Rcv Stuffs

End Module 'modCollectionRcv
