' Rebuilds a caller-named report work table so that it holds the set of key values selected by
' iType, such as provider ids, practice ids, list aliases, code-table codes or library ids. Each
' branch builds a statement array where slot 1 empties the table and slot 2 refills it, and the
' array is run as one batch through mcODBC.DBExecManyTS, with the result passed to mcMisc.Process.
' Some branches then run a second batch that appends one marker row, or extra rows, and return at
' once. The other branches leave their fill statement in SQL and fall through to a shared tail
' that stores it and runs the batch. Errors are routed through one handler that reports them and
' then leaves by the same exit block as the normal tail.
#Region " Imports "

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc


#End Region

Partial Public Class MITAREXReportMisc
    Inherits NGEPMBase

#Region " Public "
#Region " MITAREXReportMisc "

    '  Procedure:    InsertRptTempTable
    '  Description:  Insert master table's primary key into the work table
    '                to simulate a left outer join (if any records exist).
    '                This is necessary due to multi-database issues.

    Public Sub InsertRptTempTable(ByVal iType As Integer, ByVal sTblName As String, ByVal iRptType As Integer, ByVal sPracticeTblName As String, Optional ByVal sFilterValue As String = "")

        Dim intRetVal As Short
        ' Holds the fill statement for branches that fall through. The shared tail copies it into
        ' slot 2 of the batch, so each of those branches must set it before leaving the Select.
        Dim SQL As String = String.Empty
        Dim sSelPractices As String = String.Empty
        ' Operation id picked from iRptType, read only by the practices branch when it asks
        ' security which practices the user may report on.
        Dim lngSaleID As Integer

        ' A runtime error in any branch, including in building a statement, jumps to ErrorHandler.
        ' The handler reports the error and then goes to ExitRoutine, which erases the array and
        ' calls mcMisc.ReRaiseError.
        On Error GoTo ErrorHandler


        ' Batch of statements given to DBExecManyTS. Each ReDim transSql(2) creates indices 0 to
        ' 2, and the code fills from index 1 upward. Index 0 is never assigned, and index 2 stays
        ' unassigned in the single-statement marker batches.
        Dim transSql() As Components.Odbc.MITAREXTransTSType

        ' iType picks which key set goes into the table. The trailing comment on each case names
        ' the set, and several ids share one branch where they need the same keys.
        Select Case iType
            Case 2    ' Attending Providers 
                ' The delete in slot 1 and the fill in slot 2 run in one batch, in that order, so
                ' the table ends up holding only this call's keys and never keeps rows from an
                ' earlier report.
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Restricts to attending providers of the current practice, linked to
                ' provider_mstr. A row passes only when neither the practice link nor the provider
                ' master has delete_ind set to 'Y'. A NULL flag counts as not deleted. The second
                ' column is the literal 'N' for every row.
                SQL = "insert into " & sTblName & " select PM.provider_id, 'N' from provider_practice_mstr ppm,provider_mstr pm  where practice_id = '" & mcMisc.PracticeID & "' and attending_ind = 'Y' " & " and ppm.provider_id = pm.provider_id " & " and (ppm.delete_ind IS NULL OR ppm.delete_ind <> 'Y') " & " And (pm.delete_ind IS NULL OR pm.delete_ind <> 'Y')"
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                ' Second batch, run after the fill has finished. It appends one marker row whose
                ' key is NULL, and its two values match the two-column shape filled above.
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values (null, 'N')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                ' Returns directly, so neither the shared tail nor ExitRoutine runs for this case.
                Exit Sub

            Case 18, 65, 98, 114, 115    ' Providers 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Unlike case 2, this takes every provider in provider_mstr, with no practice
                ' filter and no delete_ind check, into a one-column table.
                SQL = "insert into " & sTblName & " select PM.provider_id from provider_mstr PM"
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                'add blank marker into master table
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values (null)"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 99    ' Specialties 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every specialty code, then appends a one-column NULL marker in a separate
                ' batch, following the same pattern as the providers case.
                SQL = "insert into " & sTblName & " select specialty_code from specialty_mstr"
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                'add blank marker into master table
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values (null)"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 67    ' Marketing Plans 
                ' Has no execute of its own. The delete and the fill built here are run by the
                ' shared tail after End Select. The list-based cases that follow in the same form
                ' select mstr_list_alias from mstr_lists and differ only in the list type they
                ' filter on.
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "mrkt_plan" & "'"

            Case 43, 44 ' provider subgroupings
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "provider_subgrouping" & "'"

            Case 62, 63 ' payer subgroupings
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "payer_subgrouping" & "'"

            ' Practices are limited to those the current user may access, not to the single
            ' current practice used by most other branches.
            Case 6  ' Practices
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Maps the report type to the operation id that security checks. For example,
                ' iRptType 17 falls under Case 8, 17, 25, 32 and sets lngSaleID to 136, and
                ' iRptType 11 shares 130 with type 3.
                Select Case iRptType
                    Case 2
                        lngSaleID = 128
                    Case 3, 11
                        lngSaleID = 130
                    Case 4
                        lngSaleID = 131
                    Case 5
                        lngSaleID = 133
                    Case 6
                        lngSaleID = 134
                    Case 7
                        lngSaleID = 135
                    Case 8, 17, 25, 32
                        lngSaleID = 136
                    Case 10
                        lngSaleID = 140
                    Case 28
                        lngSaleID = 646
                    Case 15
                        lngSaleID = 214
                    Case 35
                        lngSaleID = 807
                    Case Else
                        ' For an unlisted report type the user is warned and the routine returns.
                        ' The delete in slot 1 was only built and never run, so the table keeps
                        ' whatever it held before.
                        mcMisc.ShowMessageBox("Internal reporting error. Invalid report type passed to insert routine.", vbExclamation + vbOKOnly, "")
                        transSql = Nothing
                        Exit Sub
                End Select
                ' Returns the permitted practice ids as one string. The Replace below expects the
                ' ids to be separated by a comma and a space.
                sSelPractices = mcSecurity.GetPracticesByOperation(lngSaleID, mcMisc.User)
                'quote each practice id in the list
                sSelPractices = Replace(sSelPractices, ", ", "', '")
                SQL = "insert into " & sTblName & " SELECT practice_id FROM practice "
                ' Only ids that also exist in the practice table are inserted, so an id returned
                ' by security without a practice row is dropped.
                SQL = SQL & "WHERE practice_id in ('" & sSelPractices & "') "

            Case 7, 96    ' Financial Class 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Financial classes come from mstr_lists by alias, like the subgrouping cases, and
                ' then fall through to the shared tail.
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "fin_class" & "'"
            Case 8    ' Patient Types 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Patient types are run here rather than at the tail, because a marker row has to
                ' follow the fill.
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "pat_type" & "'"
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                ' add blank marker into master table 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                ' This marker is an empty string, not NULL as in the provider and specialty cases.
                ' Code that reads the table sees a blank key rather than a NULL one.
                transSql(1).Sql = "Insert INTO " & sTblName & " Values ('')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 11   ' Transaction Types(all) 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Takes every transaction code. The three cases after this one take the same
                ' column but filter tran_code_mstr on its type column ('A', 'C' or 'R').
                SQL = "insert into " & sTblName & " select tran_code_id from tran_code_mstr"

            Case 15  ' Transaction Types(Adj) 
                ReDim transSql(2)
                ' This branch fills only slot 1 and sets SQL, and the shared tail then assigns
                ' slot 2 from SQL.
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select tran_code_id from tran_code_mstr where type = 'A'"

            Case 16   ' Transaction Types(Chgs) 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select tran_code_id from tran_code_mstr where type = 'C'"

            Case 17   ' Transaction Types(Receipts) 
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select tran_code_id from tran_code_mstr where type = 'R'"


            ' Locations fill two columns: the location id and a literal 'N'.
            Case 12   ' Locations 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' In VB, comparing a String to Nothing with = is also true for an empty string, so
                ' both Nothing and "" take this branch. Here the current practice's locations are
                ' found through practice_location_xref.
                If sPracticeTblName = Nothing Then
                    SQL = "insert into " & sTblName & _
                    " select lm.location_id, 'N' from location_mstr lm" &
                    " inner join practice_location_xref lx on lx.location_id=lm.location_id" &
                    " where lx.practice_id = '" & mcMisc.PracticeID & "'"
                Else
                    ' Otherwise sPracticeTblName is joined by name, so that table must have a
                    ' practice_id column. For example, with "rpt_prac" the text becomes "from
                    ' location_mstr lm, rpt_prac where lm.practice_id = rpt_prac.practice_id".
                    ' This branch links on location_mstr.practice_id, not on the xref table.
                    SQL = "insert into " & sTblName &
                    " select lm.location_id, 'N' from location_mstr lm, " & _
                    sPracticeTblName & " where lm.practice_id = " & sPracticeTblName & ".practice_id"
                End If
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                'add blank marker into master table
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                ' The marker again matches the two-column shape: a NULL location plus 'N'.
                transSql(1).Sql = "Insert INTO " & sTblName & " Values (NULL, 'N')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 41, 42 ' location subgroupings
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Location and reason-code subgroupings use the same mstr_lists alias lookup as
                ' the other list cases and run through the shared tail.
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "location_subgrouping" & "'"

            Case 74, 75 ' reason code subgroupings
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_alias from mstr_lists where mstr_list_type = '" & "reason_code_subgrouping" & "'"
            Case 13, 30, 28, 89, 92, 93, 97    ' Payers 
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every payer id with no practice filter. The statement is executed by the
                ' shared tail.
                SQL = "insert into " & sTblName & " select payer_id from payer_mstr"


            Case 64, 94 ' department
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Department keys are mstr_list_item_id, not mstr_list_alias, so this table
                ' receives item ids rather than aliases from the same mstr_lists table.
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "department" & "'"

            Case 14   ' Statement Inserts 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Library-based sets join library_mstr to practice_libraries for the current
                ' practice. The two-letter library type must appear both on the master row and on
                ' the practice link. The later library cases repeat this pattern with other type
                ' codes.
                SQL = "insert into " & sTblName & " select lm.library_id " & "from library_mstr lm, practice_libraries pl " & "where pl.practice_id = '" & mcMisc.PracticeID & _
                "' and lm.library_type = '" & "SI" & "'" & _
                "and lm.library_id = pl.library_id and pl.library_type = '" & "SI" & "'"


            Case 19   ' Diagnostic Groups 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Diagnostic groups use the same practice-library join with type "DG", so only
                ' libraries attached to the current practice are included.
                SQL = "insert into " & sTblName & " select lm.library_id " & "from library_mstr lm, practice_libraries pl " & "where pl.practice_id = '" & mcMisc.PracticeID & _
                "' and lm.library_type = '" & "DG" & "'" & _
                " and lm.library_id = pl.library_id and pl.library_type = '" & "DG" & "'"

            Case 33, 20   ' Custom Contracts 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Contracts are matched to practice_libraries by id: contract_mstr.contract_id
                ' must equal a practice library id of type "CO" for the current practice.
                SQL = "insert into " & sTblName & " select contract_id " &
                "from contract_mstr c, practice_libraries pl " & _
                "where pl.practice_id = '" & mcMisc.PracticeID & _
                "' and pl.library_type = '" & "CO" & "'" & _
                " and c.contract_id = pl.library_id"


            Case 3    ' Service Providers 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Uses the same Nothing-or-empty test as locations. An empty name limits to the
                ' current practice, and a name joins on that table's practice_id column.
                If sPracticeTblName = Nothing Then
                    SQL = "insert into " & sTblName & _
                    " select r.resource_id" & _
                    " from resources r where r.practice_id = '" & mcMisc.PracticeID & _
                    "'"
                Else
                    SQL = "insert into " & sTblName & _
                    " select r.resource_id" & _
                    " from resources r, " & _
                    sPracticeTblName & " where r.practice_id = " & sPracticeTblName & ".practice_id"
                End If
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                'add blank marker into master table
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                ' Service providers get an empty-string marker after the resources fill, using the
                ' same two-batch sequence as the other marker cases.
                transSql(1).Sql = "Insert INTO " & sTblName & " Values ('')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 4    ' Events 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Events are chosen per practice in the same way as resources, either by the
                ' current practice id or by a join to the named practice table.
                If sPracticeTblName = Nothing Then
                    SQL = "insert into " & sTblName & _
                    " select e.event_id" & _
                    " from events e where e.practice_id = '" & mcMisc.PracticeID & _
                    "'"
                Else
                    SQL = "insert into " & sTblName & _
                    " select e.event_id" & _
                    " from events e, " & _
                    sPracticeTblName & " where e.practice_id = " & sPracticeTblName & ".practice_id"
                End If
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing

                'add blank marker into master table
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values ('')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 5    ' Specialized Categories of Transactions 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Categories use the same practice choice as resources and events, but this case
                ' has no marker row and leaves execution to the shared tail.
                If sPracticeTblName = Nothing Then
                    SQL = "insert into " & sTblName & _
                    " select c.category_id" & _
                    " from categories c where c.practice_id = '" & mcMisc.PracticeID & _
                    "'"
                Else
                    SQL = "insert into " & sTblName & _
                    " select c.category_id" & _
                    " from categories c, " & _
                    sPracticeTblName & " where c.practice_id = " & sPracticeTblName & ".practice_id"
                End If

            Case 21   ' Primary Care Physician 
                ' Three statements run in one batch, so the array is sized to 3.
                ReDim transSql(3)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(3) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select PM.description " & " from provider_mstr PM"
                transSql(2).Sql = SQL
                ' The NOT IN subquery reads the same work table. It therefore sees the provider
                ' descriptions inserted by slot 2 earlier in this batch, and any name already
                ' there is not added again. The blank-or-null condition text comes from
                ' mcODBC.GetDBIsNotBlankOrNull.
                SQL = "insert into " & sTblName & " select distinct primarycare_phys_name " & _
                "  from person where " & mcODBC.GetDBIsNotBlankOrNull("primarycare_phys_name") & _
                "  and primarycare_phys_name not in (select primary_phys_name from " & sTblName & " )"
                transSql(3).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                ' Erase on this dynamic array sets it to Nothing, the same as the assignment used
                ' in other branches. The ReDim on the next line then creates a fresh array for the
                ' marker batch.
                Erase transSql
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values ('')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                Erase transSql
                Exit Sub
            Case 66   ' Primary Physician 
                ReDim transSql(3)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(3) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Same three-step shape as case 21. Provider descriptions go in first, then the
                ' third statement adds distinct descriptions from the patient_provider join that
                ' are not already present.
                SQL = "insert into " & sTblName & " select PM.description " & " from provider_mstr PM"
                transSql(2).Sql = SQL
                SQL = "insert into " & sTblName & " select distinct description  " & _
                " from patient_provider, person, provider_mstr where person.person_id = patient_provider.person_id and provider_mstr.provider_id = patient_provider.person_id and description not in (select description from " & sTblName & " )"
                transSql(3).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                Erase transSql
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "Insert INTO " & sTblName & " Values ('')"
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                Erase transSql
                Exit Sub
            Case 22   ' Recall Plans 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Recall plans, service items and patients below each copy one id column for the
                ' whole table, with no practice filter, and run through the shared tail.
                SQL = "insert into " & sTblName & " select recall_plan_id" & " from recall_plan_mstr"

            Case 23, 95    ' Service Items 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' DISTINCT means each service item id is inserted once, even if service_item_mstr
                ' lists it more than once.
                SQL = "insert into " & sTblName & " select distinct service_item_id " & " from service_item_mstr"

            Case 24   ' Patients 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select person_id" & " from person"

            Case 48   ' Patient Status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select patient_status_id from patient_status_mstr psm"
                ' Same Nothing-or-empty rule as locations. In the else branch sPracticeTblName
                ' is added to the from clause and named in the where clause.
                If sPracticeTblName = Nothing Then
                    ' With no practice table named, the current practice id is added as a quoted
                    ' literal. For example, "... from patient_status_mstr psm where
                    ' psm.practice_id = 'X'".
                    SQL &= " where psm.practice_id = '" & mcMisc.PracticeID & "'"
                Else
                    SQL = SQL & ", " & sPracticeTblName & " where psm.practice_id = " & sPracticeTblName & ".practice_id"
                End If

            Case 25   ' Guarantors 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select person_id" & " from person"
                ' Guarantors are filled in two batches. The first clears the table and copies
                ' person ids.
                transSql(2).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                'add employer rows
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                ' The second batch appends employer ids to the same column, after the person ids.
                ' No delete runs here, so the person rows stay. No marker row is added in this
                ' case.
                SQL = "insert into " & sTblName & " select emp_id" & " from employer_mstr"
                transSql(1).Sql = SQL
                intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))
                transSql = Nothing
                Exit Sub

            Case 26, 68, 69, 70, 71, 100, 37, 39   ' Users 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Several report ids share this branch, and all of them receive every user_id from
                ' user_mstr.
                SQL = "insert into " & sTblName & " select user_id " & " from user_mstr"
            Case 31   ' SIM Exceptions 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' The caller's filter value becomes a quoted literal. Each single quote is doubled
                ' first, so "A'B" is written as 'A''B' and the value stays inside one literal.
                SQL = "insert into " & sTblName & " select sim_exception_id " & " from sim_exception where service_item_lib_id = '" & _
                Replace(sFilterValue, "'", "''") & "'"
            Case 32   ' Contract Exceptions 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Contract exceptions are filtered by contract_id from sFilterValue, using the
                ' same quote doubling as case 31.
                SQL = "insert into " & sTblName & " select contract_exception_id " & _
                " from contract_exception where contract_id = '" & Replace(sFilterValue, "'", "''") & "'"
            Case 27   ' Significant Events 
                ' This case leaves the fill to SetupSigEventsMsgTempTbl, which receives only the
                ' table name, and then returns without using the batch array.
                SetupSigEventsMsgTempTbl(sTblName)
                Exit Sub
            Case 34   ' Task Types 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select task_type_id " & " from task_type_mstr"

            Case 35   ' Task Status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Code-table cases select the code column for one code_type. Task status, approval
                ' status, priority, sources, financial results and veteran status differ only in
                ' that type string.
                SQL = "insert into " & sTblName & " select code " & " from code_tables " & " where code_type = '" & "sys_task_status" & "'"
            Case 109 'Approval status
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select code " & " from code_tables " & " where code_type = '" & "sys_task_approval_status" & "'"

            Case 36   ' Task Priority 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select code " & " from code_tables " & " where code_type = '" & "sys_task_priority" & "'"

            Case 38   ' Task Sources 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select code " & " from code_tables " & " where code_type = '" & "sys_task_source" & "'"

            Case 40    ' ICD9 diagnosis codes 
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every ICD9 code id. Slot 1 is set here, and slot 2 is set by the shared
                ' tail.
                SQL = "insert into " & sTblName & " select icd9cm_code_id" & " from icd9cm_code_mstr"

            Case 110    ' DG Map diagnosis 1
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                ' The three diagnosis-map cases read columns 1, 2 and 3 of diag_mapping_xref.
                ' There is no DISTINCT, so a code that appears in several rows is inserted once
                ' per row.
                SQL = "insert into " & sTblName & " select diag_code_map_1 from diag_mapping_xref"

            Case 111    ' DG Map diagnosis 2
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select diag_code_map_2 from diag_mapping_xref"

            Case 112    ' DG Map diagnosis 3
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select diag_code_map_3 from diag_mapping_xref"

            Case 104    ' diagnosis code subgroup1 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Subgroup ids are read from each diagnosis_code_mstr row without DISTINCT, so
                ' repeated subgroup ids appear once per diagnosis row.
                SQL = "insert into " & sTblName & " select diagnosis_subgroup1_id " & "from diagnosis_code_mstr"
            Case 105   ' diagnosis code subgroup2 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select diagnosis_subgroup2_id " & "from diagnosis_code_mstr"

            Case 106   ' diagnosis category
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select icd_category_id from icd_category_mstr"
            Case 46   ' Reason Codes 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Reason codes use the practice-library join with type "RC", limited to the
                ' current practice.
                SQL = "insert into " & sTblName & " select lm.library_id " & "from library_mstr lm, practice_libraries pl " & "where pl.practice_id = '" & mcMisc.PracticeID & _
                "' and lm.library_type = '" & "RC" & "'" & _
                " and lm.library_id = pl.library_id and pl.library_type = '" & "RC" & "'"

            Case 47   ' Pricing Schedules 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select lm.library_id " & "from library_mstr lm, practice_libraries pl " &
                "where pl.practice_id = '" & mcMisc.PracticeID &
                "' and lm.library_type = '" & "PS" & "'" & " and lm.library_id = pl.library_id and pl.library_type = '" & "PS" & "'"

            Case 51   ' Target Percentages 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Target percentages, admin messages, statement options, collection policies and
                ' responsibility plans all use the same uppercase form of the practice-library
                ' join, each with its own type code.
                SQL = "INSERT INTO " & sTblName & " " & _
                "SELECT lm.library_id " & _
                 "FROM library_mstr lm, practice_libraries pl " & _
                "WHERE pl.practice_id = '" & mcMisc.PracticeID & _
                "' AND lm.library_type = '" & "TS" & "' " & _
                "AND lm.library_id = pl.library_id AND pl.library_type = '" & "TS" & "'"

            Case 76   ' Admin messages
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "INSERT INTO " & sTblName & " " & _
                "SELECT lm.library_id " & _
                 "FROM library_mstr lm, practice_libraries pl " & _
                "WHERE pl.practice_id = '" & mcMisc.PracticeID & _
                "' AND lm.library_type = '" & "AM" & "' " & _
                "AND lm.library_id = pl.library_id AND pl.library_type = '" & "AM" & "'"

            Case 45   ' Adj Reason Codes 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Fills three columns: the reason code id, a literal 'N' and the owning library
                ' id. DISTINCT collapses identical triples. Only reason codes of type 'D' are
                ' taken here, and case 49 takes type 'T'.
                SQL = "insert into " & sTblName & " select distinct reason_code_id, 'N'," & _
                " library_id from reason_code_mstr" & _
                " where reason_code_type = '" & "D" & "'"

            Case 49   ' Transfer Reason Codes 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select distinct reason_code_id, 'N'," & _
                " library_id from reason_code_mstr" & _
                " where reason_code_type = '" & "T" & "'"

            Case 50    ' sliding fee schedule 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every sliding fee schedule id, with no practice filter.
                SQL = "insert into " & sTblName & " select sliding_fee_id" & " from sliding_fee_sched_mstr"

            Case 72    ' Plan
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                ' Plan fills two columns, the schedule id and the detail id, taken from
                ' sliding_fee_sch_dtl_descs.
                SQL = "insert into " & sTblName & " select sliding_fee_id, sliding_fee_detail_id " & _
                " from sliding_fee_sch_dtl_descs "

            Case 52    ' claim edits 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Claim edits are keyed by library_id, read directly from claim_edit_mstr without
                ' the practice-library join used by the other library cases.
                SQL = "insert into " & sTblName & " select library_id from claim_edit_mstr"

            Case 53    ' Statement Options 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "INSERT INTO " & sTblName & " " & _
                "SELECT lm.library_id " & _
                "FROM library_mstr lm, practice_libraries pl " & _
                "WHERE pl.practice_id = '" & mcMisc.PracticeID & _
                "' AND lm.library_type = '" & "SU" & "' " & _
                "AND lm.library_id = pl.library_id AND pl.library_type = '" & "SU" & "'"

            Case 54    ' Collection Policies 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "INSERT INTO " & sTblName & " " & _
                "SELECT lm.library_id " & _
                "FROM library_mstr lm, practice_libraries pl " & _
                "WHERE pl.practice_id = '" & mcMisc.PracticeID & _
                "' AND lm.library_type = '" & "CP" & "' " & _
                "AND lm.library_id = pl.library_id AND pl.library_type = '" & "CP" & "'"

            Case 55    ' Allergy Types
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every allergy type id and runs through the shared tail.
                SQL = "INSERT INTO " & sTblName & " SELECT allergy_type_id FROM allergy_type_mstr "

            Case 73    ' responsibility plan
                ReDim transSql(2)
                transSql(1).Sql = "delete from " & sTblName
                SQL = "INSERT INTO " & sTblName & " " & _
                "SELECT lm.library_id " & _
                 "FROM library_mstr lm, practice_libraries pl " &
                "WHERE pl.practice_id = '" & mcMisc.PracticeID &
                "' AND lm.library_type = '" & "RP" & "' " & _
                "AND lm.library_id = pl.library_id AND pl.library_type = '" & "RP" & "'"

            Case 77    ' uds school health center 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' The UDS and demographic list cases below select mstr_list_item_id for their own
                ' list type. The veteran status case is the exception and reads code_tables
                ' instead.
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_school_hlth_ctr" & "'"

            Case 78    ' uds tribal affiliation 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_tribal_affiliation" & "'"

            Case 79    ' uds migrant worker status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_migrant_worker_status" & "'"

            Case 80    ' race 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "race" & "'"

            Case 81    ' uds homeless status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_homeless_status" & "'"

            Case 82    ' uds blood quantum 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_blood_quantum" & "'"

            Case 83    ' uds language barrier 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_language_barrier" & "'"

            Case 84    ' ethnicity 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "ethnicity" & "'"

            Case 85    ' uds IHS eligibility status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_IHS_elig_status" & "'"

            Case 86    ' uds public housing 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_pub_hsng_pri_care" & "'"

            Case 87    ' uds veteran status 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select code" & " from code_tables " & " where code_type = '" & "uds_veteran_status" & "'"

            Case 88    ' uds tribal classification 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_tribal_classification" & "'"

            Case 90    ' Decendancy
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select mstr_list_item_id " & " from mstr_lists " & " where mstr_list_type = '" & "uds_decendancy" & "'"

            Case 91    ' Zip code 
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Copies every zip code from zip_mstr into the work table.
                SQL = "insert into " & sTblName & " select zip " & " from zip_mstr "

            Case 101 'User Preference Location List
                'The table will hold all the Practice ID : Location ID entries in the user_location_preferences table. The combination
                'of both the fields that will be used to join in the Stored Procedure is: PracticeID~LocationID
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Only rows with delete_ind 'N' for the current user are copied. The user value is
                ' appended without quotes, so it is compared as a bare value.
                SQL = "insert into " & sTblName & " select practice_id, location_id from user_location_preferences where delete_ind = 'N' and user_id = " & mcMisc.User

            Case 103   ' Financial transaction results
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select code " & " from code_tables " & " where code_type = '" & "fin_tran_result" & "'"

            Case 107   ' task subgroup1
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                ' Task subgroup ids are read from each task_mstr row without DISTINCT, so a
                ' subgroup id repeats once per task that uses it.
                SQL = "insert into " & sTblName & " select task_subgrouping1_id " & " from task_mstr"

            Case 108   ' task subgroup2
                ReDim transSql(2)
                transSql(1) = New Components.Odbc.MITAREXTransTSType
                transSql(2) = New Components.Odbc.MITAREXTransTSType
                transSql(1).Sql = "delete from " & sTblName
                SQL = "insert into " & sTblName & " select task_subgrouping2_id " & " from task_mstr"

            ' An iType with no case leaves the table untouched. Nothing is built or executed, and
            ' the routine returns without reaching ExitRoutine.
            Case Else
                Erase transSql
                Exit Sub
        End Select
        ' Shared tail for every case that did not return early. Each of those cases put the delete
        ' in slot 1 and left its fill text in SQL, so both statements run in one batch, delete
        ' first.
        transSql(2).Sql = SQL
        intRetVal = mcMisc.Process(mcODBC.DBExecManyTS(transSql, False, False))

' Reached only by falling through the Select or from ErrorHandler. Cases that return with Exit Sub
' skip this block, so the Erase and ReRaiseError here run only on these two paths.
ExitRoutine:
        Erase transSql
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Passes the error, the class name and the routine name to mcMisc.MMErrorMsg, then goes to
        ' ExitRoutine.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertRptTempTable")
        GoTo ExitRoutine

    End Sub

#End Region
#End Region

End Class
