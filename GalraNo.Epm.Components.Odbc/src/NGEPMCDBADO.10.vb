' Fills a two-dimensional string array with code and description pairs for a code list chosen by
' the first two letters of its spec string. "CT" and "ML" specs copy a contiguous slice of the
' in-memory CodeTables or MasterLists tables, first refreshing them through DBRefreshMasters
' unless told not to, and find the slice through DBGetMasterIndex. "MF" and "PM" specs either map
' a known six-character code to a LoadFromCache mode or build a Select transaction from the
' comma-separated spec and run it through DBLoadArray.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Collections

Partial Public Class NGEPMCDBADO
	Implements INGEPMCDB
	
	''' <summary>
	''' On the CT and ML paths row 1 of asCodeDesc holds codes and row 2 holds descriptions, with
	''' data starting at column 1. A prefix other than CT, ML, MF or PM matches no case, so the
	''' array is left untouched.
	''' </summary>
	Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False) As Short Implements INGEPMCDB.DBLoadCodeListFileArray
    Dim lIndex As Long
    Dim lErrorNum As Long
    Dim lIndexNext As Short
    Dim lRowCount As Integer
    Dim sTable As String
    Dim iRC As Short
    Dim iCol As Short
    Dim goTrans As New MITAREXTransType
    Dim sComboField As String
    Dim sValueField As String
    Dim sSortOn As String
    Dim sCodeListType As String = String.Empty
    Dim sListCode As String = String.Empty
    sTable = String.Empty
    sSortOn = String.Empty
    sComboField = String.Empty
    sValueField = String.Empty
        ' The CT and ML branches never assign the result, so they return this -1 even after
        ' filling the array; only the MF and PM branches replace it.
        DBLoadCodeListFileArray = -1

        ' The prefix is uppercased, so "ct" and "CT" select the same branch.
        sCodeListType = UCase(Left(sCodeListFile,2))
    Select Case sCodeListType

        Case "CT"

                ' The return code of the refresh is stored but not checked, so a failed refresh
                ' still reads the current in-memory table.
                If Not bBypassRefresh Then
                    iRC = DBRefreshMasters("CT")
                End If

            ' The name starts at character 4, after the two-letter prefix and one separator, so
            ' "CT STATES" (length 9) gives Mid(…,4,6) = "STATES".
            sTable = Mid(sCodeListFile,4,Len(Trim(sCodeListFile))-3)

            ' An index of zero or less means the name was not found, which leads to the empty
            ' (0,0) array below.
            lIndex = DBGetMasterIndex(sTable,"CT")
            If lIndex > 0 Then
                ' Sizing to iEnd - iStart + 1 leaves one column per entry; with iStart 10 and iEnd
                ' 14 the data fills columns 1 to 5.
                ReDim asCodeDesc(2,matCTIndex(lIndex).iEnd - matCTIndex(lIndex).iStart + 1)
                If bShowHiddenItems Then
                    For lErrorNum = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
                        ' Subtracting iStart and adding 1 shifts table row 10 to column 1, row 11
                        ' to column 2, and so on.
                        asCodeDesc(1,lErrorNum - matCTIndex(lIndex).iStart + 1) = QPTrim(CodeTables(2,lErrorNum))
                        asCodeDesc(2,lErrorNum - matCTIndex(lIndex).iStart + 1) = QPTrim(CodeTables(3,lErrorNum))
                    Next lErrorNum
                Else
                    ' lIndexNext counts only the kept entries, so visible items are packed into
                    ' consecutive columns with no gaps.
                    lIndexNext = 0
                    For lErrorNum = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
                        ' A "Y" in column 4, after trimming and in either case, marks an item as
                        ' hidden and skips it.
                        If UCase(QPTrim(CodeTables(4,lErrorNum))) <> "Y" Then
                            lIndexNext = lIndexNext + 1
                            asCodeDesc(1,lIndexNext) = QPTrim(CodeTables(2,lErrorNum))
                            asCodeDesc(2,lIndexNext) = QPTrim(CodeTables(3,lErrorNum))
                        End If
                    Next lErrorNum
                    ' ReDim Preserve can change only the last dimension, which is why entries run
                    ' along the second one; if every item was hidden the array becomes (2,0) with
                    ' no data columns.
                    ReDim Preserve asCodeDesc(2,lIndexNext)
                End If
            Else
                ReDim asCodeDesc(0,0)
            End If

            ' Same steps as the CT branch, using matMLIndex and MasterLists.
            Case "ML"

                If Not bBypassRefresh Then
                    iRC = DBRefreshMasters("ML")
                End If

            sTable = Mid(sCodeListFile,4,Len(Trim(sCodeListFile))-3)

            lIndex = DBGetMasterIndex(sTable,"ML")
            If lIndex > 0 Then
                ReDim asCodeDesc(2,matMLIndex(lIndex).iEnd - matMLIndex(lIndex).iStart + 1)
                If bShowHiddenItems Then
                    For lErrorNum = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
                        asCodeDesc(1,lErrorNum - matMLIndex(lIndex).iStart + 1) = QPTrim(MasterLists(2,lErrorNum))
                        asCodeDesc(2,lErrorNum - matMLIndex(lIndex).iStart + 1) = QPTrim(MasterLists(3,lErrorNum))
                    Next lErrorNum
                Else
                    lIndexNext = 0
                    For lErrorNum = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
                        If UCase(QPTrim(MasterLists(4,lErrorNum))) <> "Y" Then
                            lIndexNext = lIndexNext + 1
                            asCodeDesc(1,lIndexNext) = QPTrim(MasterLists(2,lErrorNum))
                            asCodeDesc(2,lIndexNext) = QPTrim(MasterLists(3,lErrorNum))
                        End If
                    Next lErrorNum
                    ReDim Preserve asCodeDesc(2,lIndexNext)
                End If
            Else
                ReDim asCodeDesc(0,0)
            End If

        Case "MF", "PM"

            ' The first six characters pick a cached list; any other code falls to Case Else and
            ' queries the table directly.
            sListCode = UCase(Left(sCodeListFile,6))

            Select Case sListCode
                Case "MFATT0"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.CachedAttendingPhysicians)
                Case "MFATT1"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.CachedReferringPhysicians)
                Case "MFTCM0"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.AllTeamCodes)
                Case "MFTCM1"
                    ' Comma fields 2, 3 and 4 are the sort field, display field and value field,
                    ' as in "MFTCM1,name,name,code".
                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    sComboField = String_parse(sCodeListFile,",",3,3)
                    sValueField = String_parse(sCodeListFile,",",4,4)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.CommonTeamCodes,sSortOn,sComboField,sValueField)
                Case "MFTCM2"
                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    sComboField = String_parse(sCodeListFile,",",3,3)
                    sValueField = String_parse(sCodeListFile,",",4,4)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PatientTeamCodes,sSortOn,sComboField,sValueField)
                Case "MFTCM3"
                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    sComboField = String_parse(sCodeListFile,",",3,3)
                    sValueField = String_parse(sCodeListFile,",",4,4)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.CommonTransmitTeamCodes,sSortOn,sComboField,sValueField)

                Case "MFTCM4"
                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    ' This mode takes only a sort and display field; no value field is parsed.
                    sComboField = String_parse(sCodeListFile,",",3,3)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PatientTransmitTeamCodesbyPriority,sSortOn,sComboField)
                Case "MFTCM5"

                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    sComboField = String_parse(sCodeListFile,",",3,3)
                    sValueField = String_parse(sCodeListFile,",",4,4)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.AllContracts,sSortOn,sComboField,sValueField)
                Case "MFTCM6"
                    sSortOn = String_parse(sCodeListFile,",",2,2)
                    sComboField = String_parse(sCodeListFile,",",3,3)
                    sValueField = String_parse(sCodeListFile,",",4,4)

                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.AllActiveTeamCodes,sSortOn,sComboField,sValueField)

                Case "PMLOC0"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PMLocation_All)
                Case "PMLOC1"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PMLocation_Visit)
                Case "PMLOCA"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PMLocation_Visit)
                Case "PMLOC2"
                    DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PMLocation_Account)

                Case "PMLOC3"
                        DBLoadCodeListFileArray = LoadFromCache(asCodeDesc,CacheMode.PMLocation_OrderLocations)
                Case Else
            ' iCol is the number of column names after the table part; "MF PHYS,code,desc" has 3
            ' fields, so iCol is 2.
            iCol = ParseCount((sCodeListFile),",")-1
            ' The table name runs from character 4 up to the first comma; "MF PHYS,code,desc" has
            ' its comma at 8, giving Mid(…,4,4) = "PHYS". The spec must contain a comma, because
            ' without one the length is negative and Mid throws.
            sTable = Mid(sCodeListFile,4,InStr(1,Trim(sCodeListFile),",")-4)
            goTrans.Trans = "Select"
            goTrans.Table = sTable
            goTrans.Columns = Trim(String_parse(sCodeListFile,",",2,iCol+1))
            If sCodeListType = "MF" Then
                goTrans.Where = String.Empty
            ElseIf sCodeListType = "PM" Then
                ' PM tables are limited to the current practice, and single quotes are doubled so
                ' the ID stays inside the SQL literal.
                goTrans.Where = "where practice_id = '" + Replace(mcMisc.PracticeID, "'", "''") + "'"
            End If

            ' Only the first selected column gets the caller's format.
            goTrans.FormatCol(1) = iFormat
            ' Rows are sorted by the first listed column.
            goTrans.OrderBy = "order by " + Trim(String_parse(sCodeListFile,",",2,2))

            ' DBLoadArray fills asCodeDesc with iCol columns and reports the row count in
            ' lRowCount; its return code becomes the function result.
            iRC = DBLoadArray(goTrans,asCodeDesc,iCol,lRowCount,Nothing)

                    DBLoadCodeListFileArray = iRC
                    End Select
    End Select
            goTrans = Nothing
    End Function

End Class
