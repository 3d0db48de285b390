' Fills a string array of code and description pairs for a code-list selector string, picking the
' source from the selector's first two characters. "CT" and "ML" selectors copy a contiguous slice
' of the in-memory masCodeTables or masMasterLists rows, found through DBGetMasterIndex, after an
' optional DBRefreshMasters call. "MF" and "PM" selectors either go to LoadFromCache by their
' six-character type or build a Select request that DBLoadArray runs. The CT, ML and
' unknown-prefix paths return -1, while the other paths return the loader's result.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.App


Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB

    Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String, ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional bBypassRefresh As Boolean = False) As Short Implements INGEPMCDB.DBLoadCodeListFileArray
        Dim uTrans As New MITAREXTransType
        Dim iRC As Short
        Dim iResult As Short
        Dim iRow As Short
        Dim iCount As Short
        Dim iIndex As Short
        Dim lRecCount As Integer
        Dim sMasterName As String = String.Empty
        Dim sMasterType As String = String.Empty
        Dim sNewSource As String = String.Empty
        Dim sWhereClause As String = String.Empty
        Dim sCodeNbr As String = String.Empty
        Dim sQueryname As String = String.Empty
        Dim iCount_Renamed As Short

        ' The two-letter prefix picks the source, and the third character is skipped by the Mid
        ' calls below. For example, "CT_ABC" gives a trimmed length of 6, so Mid(s, 4, 3) yields
        ' "ABC".
        sMasterName = UCase(Left(sCodeListFile, 2))
        iRC = -1
        Select Case sMasterName
            Case "CT"
                ' bBypassRefresh lets a caller that has just refreshed the masters skip another
                ' reload before the index lookup.
                If Not bBypassRefresh Then
                    iResult = DBRefreshMasters("CT")
                End If
                sNewSource = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                iIndex = DBGetMasterIndex(sNewSource, "CT")
                If iIndex > 0 Then
                    ' Row 1 of the array holds codes and row 2 holds descriptions, and index 0 of
                    ' both dimensions is left unused. For example, iStart 5 and iEnd 8 give ReDim
                    ' (2, 4), filled at columns 1 to 4.
                    ReDim asCodeDesc(2, matCTIndex(iIndex).iEnd - matCTIndex(iIndex).iStart + 1)
                    If bShowHiddenItems Then
                        For iRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                            asCodeDesc(1, iRow - matCTIndex(iIndex).iStart + 1) = QPTrim(masCodeTables(2, iRow))
                            asCodeDesc(2, iRow - matCTIndex(iIndex).iStart + 1) = QPTrim(masCodeTables(3, iRow))
                        Next iRow
                    Else
                        ' Rows whose fourth field is "Y" (case-insensitive) are skipped, and the
                        ' kept rows are packed from column 1 with no gaps.
                        iCount_Renamed = 0
                        For iRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                            If UCase(QPTrim(masCodeTables(4, iRow))) <> "Y" Then
                                iCount_Renamed = iCount_Renamed + 1
                                asCodeDesc(1, iCount_Renamed) = QPTrim(masCodeTables(2, iRow))
                                asCodeDesc(2, iCount_Renamed) = QPTrim(masCodeTables(3, iRow))
                            End If
                        Next iRow
                        ' Only the last dimension may change under ReDim Preserve, which is why
                        ' the pairs run along it. If every row is hidden, the array ends as (2,
                        ' 0).
                        ReDim Preserve asCodeDesc(2, iCount_Renamed)
                    End If
                Else
                    ' An unknown source name yields a single empty element rather than leaving the
                    ' caller's previous contents in place.
                    ReDim asCodeDesc(0, 0)
                End If
            ' Mirrors the CT branch, but uses matMLIndex and masMasterLists.
            Case "ML"
                If Not bBypassRefresh Then
                    iResult = DBRefreshMasters("ML")
                End If
                sNewSource = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                iIndex = DBGetMasterIndex(sNewSource, "ML")
                If iIndex > 0 Then
                    ReDim asCodeDesc(2, matMLIndex(iIndex).iEnd - matMLIndex(iIndex).iStart + 1)
                    If bShowHiddenItems Then
                        For iRow = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd
                            asCodeDesc(1, iRow - matMLIndex(iIndex).iStart + 1) = QPTrim(masMasterLists(2, iRow))
                            asCodeDesc(2, iRow - matMLIndex(iIndex).iStart + 1) = QPTrim(masMasterLists(3, iRow))
                        Next iRow
                    Else
                        iCount_Renamed = 0
                        For iRow = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd
                            If UCase(QPTrim(masMasterLists(4, iRow))) <> "Y" Then
                                iCount_Renamed = iCount_Renamed + 1
                                asCodeDesc(1, iCount_Renamed) = QPTrim(masMasterLists(2, iRow))
                                asCodeDesc(2, iCount_Renamed) = QPTrim(masMasterLists(3, iRow))
                            End If
                        Next iRow
                        ReDim Preserve asCodeDesc(2, iCount_Renamed)
                    End If
                Else
                    ReDim asCodeDesc(0, 0)
                End If
            Case "MF", "PM"
                ' The first six characters choose a cache mode, and anything that is not listed
                ' falls through to a direct table query.
                sMasterType = UCase(Left(sCodeListFile, 6))
                Select Case sMasterType
                    Case "MFATT0"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.Tenant, Nothing, Nothing, Nothing)
                    Case "MFATT1"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.Practice, Nothing, Nothing, Nothing)
                    Case "MFTCM0"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.EntityAll, Nothing, Nothing, Nothing)
                    Case "MFTCM1"
                        ' For the entity and master modes, the second and third comma-separated
                        ' fields carry the master name and code number passed to the cache.
                        sMasterName = String_parse(sCodeListFile, ",", 2, 2)
                        sCodeNbr = String_parse(sCodeListFile, ",", 3, 3)
                        iRC = LoadFromCache(asCodeDesc, CacheMode.EntityMaster, sMasterName, sCodeNbr, Nothing)
                    Case "MFTCM2"
                        sMasterName = String_parse(sCodeListFile, ",", 2, 2)
                        sCodeNbr = String_parse(sCodeListFile, ",", 3, 3)
                        iRC = LoadFromCache(asCodeDesc, CacheMode.EntityEntity, sMasterName, sCodeNbr, Nothing)
                    Case "MFTCM3"
                        sMasterName = String_parse(sCodeListFile, ",", 2, 2)
                        sCodeNbr = String_parse(sCodeListFile, ",", 3, 3)
                        iRC = LoadFromCache(asCodeDesc, CacheMode.EntityTransaction, sMasterName, sCodeNbr, Nothing)
                    Case "MFTCM4"
                        sMasterName = String_parse(sCodeListFile, ",", 2, 2)
                        sCodeNbr = String_parse(sCodeListFile, ",", 3, 3)
                        iRC = LoadFromCache(asCodeDesc, CacheMode.MasterEntity, sMasterName, sCodeNbr, Nothing)
                    Case "MFTCM5"
                        sMasterName = String_parse(sCodeListFile, ",", 2, 2)
                        sCodeNbr = String_parse(sCodeListFile, ",", 3, 3)
                        ' Only MFTCM5 reads a fourth field, the query name used by the by-query
                        ' cache mode.
                        sQueryname = String_parse(sCodeListFile, ",", 4, 4)
                        iRC = LoadFromCache(asCodeDesc, CacheMode.MasterEntityByQuery, sMasterName, sCodeNbr, sQueryname)

                    Case "PMLOC0"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.LocationBySegment1, Nothing, Nothing, Nothing)
                    Case "PMLOC1"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.LocationBySegment2, Nothing, Nothing, Nothing)
                    ' PMLOCA loads the same segment-2 location list as PMLOC1.
                    Case "PMLOCA"
                        iRC = LoadFromCache(asCodeDesc, CacheMode.LocationBySegment2, Nothing, Nothing, Nothing)
                    Case Else
                        ' iCount is the field count minus one, the number of column fields after
                        ' the leading table field, and it also tells DBLoadArray how many columns
                        ' to fill.
                        iCount = ParseCount(sCodeListFile, ",") - 1
                        ' The table name runs from the fourth character up to the first comma. For
                        ' example, "MF_TBL,code,desc" has its comma at 7, so Mid(s, 4, 3) gives
                        ' "TBL".
                        sNewSource = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)
                        With uTrans
                            .Trans = "Select"
                            .Table = sNewSource
                            ' Fields 2 through iCount + 1 are the selected columns, and the first
                            ' of them also drives the ORDER BY below.
                            .Columns = Trim(String_parse(sCodeListFile, ",", 2, iCount + 1))
                            If sMasterName = "MF" Then
                                .Where = String.Empty
                            ElseIf sMasterName = "PM" Then
                                ' PM tables are limited to the current practice, and any single
                                ' quotes in the ID are doubled so it stays one SQL string literal.
                                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                            End If
                            ' The caller's iFormat applies only to the first column.
                            .FormatCol(1) = iFormat
                            .OrderBy = "order by " & Trim(String_parse(sCodeListFile, ",", 2, 2))
                        End With
                        ' DBLoadArray resizes and fills asCodeDesc and sets lRecCount, and its
                        ' status becomes this method's return value.
                        iResult = DBLoadArray(uTrans, asCodeDesc, iCount, lRecCount, Nothing)
                        iRC = iResult
                End Select
        End Select
        ' The request object is released before returning, whichever branch ran.
        uTrans = Nothing
        Return iRC
    End Function

End Class
