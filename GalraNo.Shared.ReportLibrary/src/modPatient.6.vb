' Builds the demographic part of a report's column layout by filling entries of the shared
' gacColumns array, one slot per column. It starts at a slot the caller supplies and stops once
' the index passes an upper slot the caller also supplies. Each entry gets a header, a width, a
' filter expression built on the demographic temporary table name, and the field name used in the
' report result; some also get a filter type or a format code, and two of those codes are mirrored
' into gcTrans.FormatCol. Twenty-one fixed columns come first in a set order; optional columns
' follow only when the matching column of the report's PatientChart tab shows it is in use. The
' function returns the slot it reached so the caller can carry on from there, and a run-time error
' is logged and ends in the same return.
#Region " Imports "

Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.ErrorSupport
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.CommonDialogs
Imports ucase = GalraNo.Epm.Components.EventSettings.Misc
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Audit.Client
Imports GalraNo.Contract.Audit.Common

#End Region


Partial Module modPatient

#Region "Report Retrieval Module - Do Not Modify"

    ''' <summary>
    ''' Fills gacColumns from slot iTotalColumns upward, one demographic column per slot, and
    ''' returns the slot it ended on. Before writing a slot, the index is compared with
    ''' iStaticColumnNum; once it is larger, control jumps to Done and that slot is not touched.
    ''' With iTotalColumns = 5 and iStaticColumnNum = 7, slots 5, 6 and 7 become Lst Name, Mid Name
    ''' and Fst Name. The next step raises iCol to 8, the check fails, and 8 is returned.
    ''' iTotalColumns is only read here; the position reaches the caller through the return value.
    ''' </summary>
    Private Function DemographicsStaticColumns(ByVal iStaticColumnNum As Short, ByVal sDemographicTmpTbl As String, ByRef iTotalColumns As Short) As Short
        ' Any run-time error in the body, for example an index outside the bounds of gacColumns,
        ' jumps to ErrorHandler, which logs it and still returns the current iCol.
        On Error GoTo ErrorHandler
        ' Holds the description of the current user-defined demographic column. It starts empty,
        ' and each GetUDDescription call receives the previous value and replaces it with the next
        ' one.
        Dim sBuf As String = String.Empty
        Dim iCol As Short

        ' The first column goes into the caller's starting slot itself, not the one after it;
        ' every later block increments before it writes.
        iCol = iTotalColumns

        ' Read from the PatientChart tab's uds_veteran_status field value further down, because
        ' that optional column is selected by its value rather than by its SQL text.
        Dim sVeteranStatus As String

        ' This guard is repeated before every slot. If the starting slot is already past
        ' iStaticColumnNum, nothing is written and iTotalColumns itself is returned.
        If iCol > iStaticColumnNum Then GoTo Done
        ' Entries are changed in place, so any property a block does not set, such as FilterType
        ' or the sort flags on the fixed columns, keeps whatever value that entry already held.
        With gacColumns(iCol)
            ' OrigColumnName copies the header just assigned, so the entry carries a second copy
            ' of the same text next to ColumnName.
            .ColumnName = " Lst Name"
            .OrigColumnName = .ColumnName
            ' Every block uses this width rule. A width of zero or less marks the column as hidden
            ' and is set to exactly 0, while any positive width is replaced by this column's
            ' default. For example, -1 becomes 0 and 300 becomes 800, so a hidden column stays
            ' hidden when the layout is rebuilt.
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 800
            ' The filter expression qualifies the field with the table name passed in, so a table
            ' name of #demo gives #demo.last_name. ReportColumnName is the bare field name in the
            ' result.
            .FilterColumn = sDemographicTmpTbl & ".last_name"
            .ReportColumnName = "last_name"
            ' Filter type 6 is set on the three name columns, Deceased, Pat City and Pat State.
            ' DOB sets 2 and Age sets 3, and the other fixed columns leave the existing value.
            .FilterType = 6
        End With

        ' Each block advances to the next slot and checks the bound before writing. That is why a
        ' failed check leaves iCol one past iStaticColumnNum.
        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            ' Width is applied before the header here. The order makes no difference, because the
            ' width rule reads only this entry's own existing width.
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            .ColumnName = " Mid Name"
            .OrigColumnName = .ColumnName
            .ReportColumnName = "middle_name"
            .FilterColumn = sDemographicTmpTbl & ".middle_name"
            .FilterType = 6
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Fst Name"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 800
            .FilterColumn = sDemographicTmpTbl & ".first_name"
            .ReportColumnName = "first_name"
            .FilterType = 6
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " DOB"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 870
            .FilterColumn = sDemographicTmpTbl & ".date_of_birth"
            .ReportColumnName = "date_of_birth"
            .FilterType = 2
            ' Format code 13 is stored twice: in gcTrans.FormatCol at this slot index and on the
            ' column entry itself. Both assignments use iCol, so if this column moves to another
            ' slot, both follow it together.
            gcTrans.FormatCol(iCol) = 13
            .FormatCol = 13
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Age"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 870
            .FilterColumn = sDemographicTmpTbl & ".age"
            .ReportColumnName = "age"
            ' Age is the only fixed column with filter type 3; Poverty Prcnt further down uses the
            ' same type.
            .FilterType = 3
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Gen"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 360
            .FilterColumn = sDemographicTmpTbl & ".sex"
            .ReportColumnName = "sex"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Race"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 645
            .FilterColumn = sDemographicTmpTbl & ".race"
            .ReportColumnName = "race"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Ethnicity"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 645
            .FilterColumn = sDemographicTmpTbl & ".ethnicity"
            .ReportColumnName = "ethnicity"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Deceased"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            ' The Deceased header is backed by the expired_ind field for both filtering and the
            ' report column.
            .FilterColumn = sDemographicTmpTbl & ".expired_ind"
            .ReportColumnName = "expired_ind"
            .FilterType = 6
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            ' Both address lines share the 1600 default width and set no filter type.
            .ColumnName = " Addr 1"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1600
            .FilterColumn = sDemographicTmpTbl & ".address_line_1"
            .ReportColumnName = "address_line_1"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Addr 2"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1600
            .FilterColumn = sDemographicTmpTbl & ".address_line_2"
            .ReportColumnName = "address_line_2"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Pat City"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            .FilterColumn = sDemographicTmpTbl & ".city"
            .ReportColumnName = "city"
            .FilterType = 6
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Pat State"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            .FilterColumn = sDemographicTmpTbl & ".state"
            .ReportColumnName = "state"
            .FilterType = 6
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Pat Zip"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            .FilterColumn = sDemographicTmpTbl & ".zip"
            .ReportColumnName = "zip"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Pat Hm Phone"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1600
            .FilterColumn = sDemographicTmpTbl & ".home_phone"
            .ReportColumnName = "home_phone"
            ' Home phone gets format code 5 in both gcTrans.FormatCol and the entry, the same
            ' paired pattern as DOB.
            gcTrans.FormatCol(iCol) = 5
            .FormatCol = 5
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Person Nbr"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1600
            .FilterColumn = sDemographicTmpTbl & ".person_nbr"
            .ReportColumnName = "person_nbr"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Preferred Contact Method"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
            ' Unlike every other column here, filtering and reporting use different fields: the
            ' filter works on contact_pref_desc, while the report column is contact_pref_id.
            .FilterColumn = sDemographicTmpTbl & ".contact_pref_desc"
            .ReportColumnName = "contact_pref_id"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Patient Status"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1600
            ' Patient status is both filtered and reported on its description field.
            .FilterColumn = sDemographicTmpTbl & ".patient_status_description"
            .ReportColumnName = "patient_status_description"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Risk Level"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1100
            .FilterColumn = sDemographicTmpTbl & ".risk_level"
            .ReportColumnName = "risk_level"
        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " PP Enrollment Status"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 1400
            .FilterColumn = sDemographicTmpTbl & ".enrollment_status"
            .ReportColumnName = "enrollment_status"

        End With

        iCol = iCol + 1
        If iCol > iStaticColumnNum Then GoTo Done
        With gacColumns(iCol)
            .ColumnName = " Practice Name"
            .OrigColumnName = .ColumnName
            If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
            .FilterColumn = sDemographicTmpTbl & ".practice_name"
            ' Practice Name is the last column that does not depend on the PatientChart tab.
            .ReportColumnName = "practice_name"

        End With

        ' Every column from here on is optional and is included only when the PatientChart tab of
        ' gcReport shows it is in use. Each included column takes the next free slot, so skipped
        ' columns leave no gaps. If Practice Name sat in slot 20 and only Homeless Status and
        ' Sliding Fee are in use, those two land in slots 21 and 22.
        With gcReport.Tabs("PatientChart")
            ' Most optional columns use a non-empty SQL string on the tab column as the inclusion
            ' test. Family Size, Family Income and Poverty Prcnt test FieldFilter_Renamed instead,
            ' and Veteran Status tests its field value.
            If .Columns("uds_homeless_status_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Homeless Status"
                    ' The header is written into this slot before ColumnExist checks gacColumns
                    ' for that name. When ColumnExist returns False, the entry is set to ascending
                    ' with SortOrder -1; when it returns True, the entry keeps the sort settings
                    ' it already had.
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    ' Every optional column shares the 2200 default width under the same rule that
                    ' keeps hidden columns hidden.
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_homeless_status"
                    .ReportColumnName = "uds_homeless_status"

                End With
            End If

            ' Same pattern as Homeless Status: test the tab column's SQL, take the next slot, set
            ' the header, sort flags, width, filter expression and report field.
            If .Columns("uds_migrant_worker_status_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Migrant Worker Status"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_migrant_worker_status"
                    .ReportColumnName = "uds_migrant_worker_status"

                End With
            End If

            If .Columns("uds_language_barrier_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Language Barrier"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_language_barrier"
                    .ReportColumnName = "uds_language_barrier"

                End With
            End If

            If .Columns("uds_pub_hsng_pri_care_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Pub Hsng Pri Care"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_pub_hsng_pri_care"
                    .ReportColumnName = "uds_pub_hsng_pri_care"

                End With
            End If

            If .Columns("uds_school_hlth_ctr_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " School Hlth Ctr"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_school_hlth_ctr"
                    .ReportColumnName = "uds_school_hlth_ctr"

                End With
            End If

            If .Columns("uds_tribal_affiliation_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Tribal Affiliation"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_tribal_affiliation"
                    .ReportColumnName = "uds_tribal_affiliation"

                End With
            End If

            If .Columns("uds_blood_quantum_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Blood Quantum"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_blood_quantum"
                    .ReportColumnName = "uds_blood_quantum"

                End With
            End If

            If .Columns("uds_ihs_elig_status_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " IHS Elig Status"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_ihs_elig_status"
                    .ReportColumnName = "uds_ihs_elig_status"

                End With
            End If

            ' The header says Class/Beneficiary, while the tab column, filter field and report
            ' field all use the uds_tribal_class name.
            If .Columns("uds_tribal_class_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Class/Beneficiary"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_tribal_class"
                    .ReportColumnName = "uds_tribal_class"

                End With
            End If

            ' The tab column and field names are spelled uds_decendancy; a change to these strings
            ' has to match that spelling exactly, not the header text.
            If .Columns("uds_decendancy_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Descendancy"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_decendancy"
                    .ReportColumnName = "uds_decendancy"

                End With
            End If

            If .Columns("community_code_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Community Code"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".community_code"
                    .ReportColumnName = "community_code"

                End With
            End If

            If .Columns("uds_primary_med_coverage_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Primary Medical Cov"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_primary_med_coverage"
                    .ReportColumnName = "uds_primary_med_coverage"

                End With
            End If

            sVeteranStatus = String.Empty
            ' Unlike its neighbours, Veteran Status is chosen by the tab column's FieldValue: the
            ' column is added only when that value has at least one character.
            sVeteranStatus = .Columns("uds_veteran_status").FieldValue
            If sVeteranStatus.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Veteran Status"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".uds_veteran_status"
                    .ReportColumnName = "uds_veteran_status"

                End With
            End If

            If .Columns("sliding_fee_id").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Sliding Fee"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".sliding_fee"
                    .ReportColumnName = "sliding_fee"

                End With
            End If

            ' Family Size is added when its filter value is anything other than 0, so a negative
            ' value also includes it. The Family Income and Poverty Prcnt checks below require a
            ' value greater than 0.
            If .Columns("family_size_nbr").FieldFilter_Renamed <> 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Family Size"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".family_size_nbr"
                    .ReportColumnName = "family_size_nbr"

                End With
            End If

            If .Columns("family_annual_income").FieldFilter_Renamed > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Family Income"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".family_annual_income"
                    .ReportColumnName = "family_annual_income"
                    ' Format code 37 is set only on the entry. This block does not write
                    ' gcTrans.FormatCol, unlike the DOB and home phone blocks.
                    .FormatCol = 37
                End With
            End If

            If .Columns("PovertyPrcnt").FieldFilter_Renamed > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Poverty Prcnt"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".PovertyPrcnt"
                    .ReportColumnName = "PovertyPrcnt"
                    ' Poverty Prcnt uses filter type 3, the same as Age. The other optional
                    ' columns leave FilterType as the entry already had it.
                    .FilterType = 3
                End With
            End If
            ' Poverty Category goes back to the SQL-length test used by most optional columns.
            If .Columns("patient_pov_cat").SQL.Length > 0 Then
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " Poverty Category"
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".patient_pov_cat"
                    .ReportColumnName = "patient_pov_cat"

                End With
            End If

            ' The user-defined demographic columns ud_demo1 to ud_demo14 all follow one pattern.
            ' Each is included when ud_demoN_id has SQL text, gets its header from a description
            ' fetched at run time, and is filtered and reported on ud_demoN.
            If .Columns("ud_demo1_id").SQL.Length > 0 Then
                ' The description is fetched before the bound check, so the lookup still runs even
                ' when the slot then turns out to be past iStaticColumnNum and nothing is written.
                sBuf = mobjUtility.GetUDDescription("ud_demo1", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    ' The header is a space followed by the fetched description, keeping the
                    ' leading space that every header in this function has.
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo1"
                    .ReportColumnName = "ud_demo1"
                End With
            End If

            If .Columns("ud_demo2_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo2", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo2"
                    .ReportColumnName = "ud_demo2"
                End With
            End If

            If .Columns("ud_demo3_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo3", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo3"
                    .ReportColumnName = "ud_demo3"
                End With
            End If

            If .Columns("ud_demo4_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo4", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo4"
                    .ReportColumnName = "ud_demo4"
                End With
            End If

            If .Columns("ud_demo5_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo5", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo5"
                    .ReportColumnName = "ud_demo5"
                End With
            End If

            If .Columns("ud_demo6_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo6", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo6"
                    .ReportColumnName = "ud_demo6"
                End With
            End If

            If .Columns("ud_demo7_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo7", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo7"
                    .ReportColumnName = "ud_demo7"
                End With
            End If

            If .Columns("ud_demo8_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo8", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo8"
                    .ReportColumnName = "ud_demo8"
                End With
            End If

            If .Columns("ud_demo9_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo9", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo9"
                    .ReportColumnName = "ud_demo9"
                End With
            End If

            If .Columns("ud_demo10_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo10", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo10"
                    .ReportColumnName = "ud_demo10"
                End With
            End If

            ' Testing that the length is not zero matches the Length > 0 tests elsewhere, since a
            ' string length is never negative.
            If Not .Columns("ud_demo11_id").SQL.Length = 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo11", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo11"
                    .ReportColumnName = "ud_demo11"
                End With
            End If

            If .Columns("ud_demo12_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo12", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo12"
                    .ReportColumnName = "ud_demo12"
                End With
            End If

            If .Columns("ud_demo13_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo13", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo13"
                    .ReportColumnName = "ud_demo13"
                End With
            End If

            ' This is the last optional column. After it the tab With block ends and control falls
            ' through to Done, with iCol on the slot just written, or on the last slot written if
            ' ud_demo14 is not in use.
            If .Columns("ud_demo14_id").SQL.Length > 0 Then
                sBuf = mobjUtility.GetUDDescription("ud_demo14", sBuf)
                iCol = iCol + 1
                If iCol > iStaticColumnNum Then GoTo Done
                With gacColumns(iCol)
                    .ColumnName = " " & sBuf
                    If mobjUtility.ColumnExist(gacColumns, .ColumnName) = False Then
                        .SortAsc = True            'Sort by Property
                        .SortOrder = -1       'Sort by Property
                    End If
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 2200
                    .FilterColumn = sDemographicTmpTbl & ".ud_demo14"
                    .ReportColumnName = "ud_demo14"
                End With
            End If
        End With
' Reached by every bound check that fails, by falling out of the last block, and by Resume from
' the error handler.
Done:
        ' The return value is the last slot written when all wanted columns fit, or the first
        ' index beyond iStaticColumnNum when the bound stopped the fill. With a start of 1, a
        ' bound of 30 and 35 columns wanted, slots 1 to 30 are written and 31 is returned.
        DemographicsStaticColumns = iCol

        ' Leaves the function before the handler label, so a normal run does not fall into the
        ' logging code.
        Exit Function
ErrorHandler:
        ' Err.Source is overwritten with this function's name before logging, so the log entry
        ' names this function rather than whatever member raised the error.
        Err.Source = "modPatient.DemographicsStaticColumns"
        WriteErrorLog(Err, "")
        ' Resume Done clears the error and returns the current iCol as if the fill had stopped
        ' normally, so the caller receives a slot index rather than an error.
        Resume Done

    End Function

#End Region

End Module
