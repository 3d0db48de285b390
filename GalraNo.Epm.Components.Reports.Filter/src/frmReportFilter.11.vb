Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.SystemForms

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	'UPGRADE_NOTE: DefInt A-Z statement was removed. Variables were explicitly declared as type Short. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFEA44-471D-4FAF-B698-E1A11523DE23"'
	
	
	
	'UPGRADE_WARNING: Arrays in parameter 'sType' of UpdateSubGroupingFilterTables may need to be passed ByRef. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE4-B16A-40E7-B4FD-E8C1D613BB9E"'
	'UPGRADE_NOTE: Arrays in parameter 'sGrp1Name' and 'sGrp2Name' of UpdateSubGroupingFilterTables may need to be declared with a lower bound of 1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="C9B5C3CF-3603-479F-850E-F6F16B49AFD5"'
	Private Sub UpdateSubGroupingFilterTables(ByRef sType As String, ByRef sGrp1Name As String, ByRef sGrp2Name As String, ByRef bUseNotExist As Boolean)
		' Outputs are the ByRef names and bUseNotExist. A name is set only when a filter table of
		' the matching type exists, so otherwise the caller's value stays as it was. Any other
		' sType value maps to neither level.
		Dim lError As Short
		Dim lRowCount As Short
		Dim sSql As String
		Dim sSqlSelect As String
        Dim lGrp1Type As ReportTempTbls
        Dim lGrp2Type As ReportTempTbls
		'UPGRADE_NOTE: tsSQL was upgraded to tsSQL_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim tsSQL_Renamed() As MITAREXTransTSType
        Dim lTempTbl As Short
        Dim lIndex As Short
        Dim lLoop As Short


        If sType = "LOCATION" Then
            lGrp1Type = ReportTempTbls.eTLLocationGroupings1
            lGrp2Type = ReportTempTbls.eTLLocationGroupings2
        ElseIf sType = "PROVIDER" Then
            lGrp1Type = ReportTempTbls.eTLProviderGroupings1
            lGrp2Type = ReportTempTbls.eTLProviderGroupings2
        ElseIf sType = "PAYER" Then
            lGrp1Type = ReportTempTbls.eTLPayerGroupings1
            lGrp2Type = ReportTempTbls.eTLPayerGroupings2
        ElseIf sType = "REASONCODE" Then
            lGrp1Type = ReportTempTbls.eTLReasonGroupings1
            lGrp2Type = ReportTempTbls.eTLReasonGroupings2
        ElseIf sType = "TASK SUBGROUPING" Then
            lGrp1Type = ReportTempTbls.eTLTaskGroupings1
            lGrp2Type = ReportTempTbls.eTLTaskGroupings2
        End If

        ' Cleared first, then set by each level that has rows. When both levels have rows, the
        ' level 2 setting is the one returned.
        bUseNotExist = False

        ' Slot 0 of macTempTbls is never read; tables run from index 1 to the upper bound.
        For lTempTbl = 1 To UBound(macTempTbls)
            If macTempTbls(lTempTbl).TempTblFilter Then
                If macTempTbls(lTempTbl).TempTblType = lGrp1Type Then
                    sGrp1Name = macTempTbls(lTempTbl).TempTblName
                    ' TempTblAll is set back to True whenever an empty selection drops the table,
                    ' so it is recreated here before the delete and inserts run against it.
                    If macTempTbls(lTempTbl).TempTblAll Then
                        mcReportMisc.CreateRptTempTable(macTempTbls(lTempTbl).TempTblType, sGrp1Name)
                    End If

                    lRowCount = MMGetListCount(macTempTbls(lTempTbl).TempTblFilterIndex - 1)
                    If lRowCount > 0 Then
                        ' Text is appended to msReportFilters, which is not cleared here, so
                        ' repeated calls keep adding to it. Each level adds "[<filter type>]:
                        ' <text1>, <text2>, ", with a trailing separator after the last entry.
                        msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(lTempTbl).TempTblType) & "]: "
                        'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        ReDim tsSQL_Renamed(lRowCount + 2)
                        InitArray(tsSQL_Renamed)
                        ' The old contents are cleared first, so the table holds only the current
                        ' selection after the inserts.
                        tsSQL_Renamed(1).Sql = "Delete from " & sGrp1Name
                        lIndex = 1
                        For lLoop = 0 To lRowCount - 1
                            sSqlSelect = "Insert into " & sGrp1Name & " values "
                            sSql = MMGetListValue(macTempTbls(lTempTbl).TempTblFilterIndex - 1, lLoop, lIndex)
                            sSql = mcReportFunctions.MMGetTempTableValues(sSql, lIndex)
                            sSqlSelect = sSqlSelect & "(" & sSql & ")"
                            'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            tsSQL_Renamed(lLoop + 2).Sql = sSqlSelect
                            ' Column 3 of the list entry supplies the readable text shown in the
                            ' filter description.
                            msReportFilters = msReportFilters & MMGetListValueText(macTempTbls(lTempTbl).TempTblFilterIndex - 1, lLoop, 3) & ", "
                        Next
                        ' A table with rows is marked as not covering all values, so the next pass
                        ' will not recreate it.
                        macTempTbls(lTempTbl).TempTblAll = False
                        bUseNotExist = macTempTbls(lTempTbl).TempTblFilterNotExist
                        'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lError = (mcMisc.Process(mcODBC.DBExecManyTS(tsSQL_Renamed)))
                        ' The same statements are repeated on the reporting connection only when
                        ' it exists, is on a different server and has a database name. When both
                        ' share a server, they are sent once. Each call overwrites lError, so only
                        ' the last result is kept.
                        If Not mcODBCRS Is Nothing Then
                            If Not mcODBC.DBServer = mcODBCRS.DBServer Then
                                If Not mcODBCRS.DBName = vbNullString Then
                                    'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lError = mcMisc.Process(mcODBCRS.DBExecManyTS(tsSQL_Renamed))
                                End If
                            End If
                        End If
                    Else
                        ' No entries chosen: the table is dropped and marked as all, and an empty
                        ' name is returned for this level.
                        DropTempTable(sGrp1Name)
                        macTempTbls(lTempTbl).TempTblAll = True
                        sGrp1Name = vbNullString
                    End If
                End If

                ' This is not an ElseIf, so one pass over the tables can fill both levels.
                If macTempTbls(lTempTbl).TempTblType = lGrp2Type Then
                    sGrp2Name = macTempTbls(lTempTbl).TempTblName
                    If macTempTbls(lTempTbl).TempTblAll Then
                        mcReportMisc.CreateRptTempTable(macTempTbls(lTempTbl).TempTblType, sGrp2Name)
                    End If

                    lRowCount = MMGetListCount(macTempTbls(lTempTbl).TempTblFilterIndex - 1)
                    If lRowCount > 0 Then
                        msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(lTempTbl).TempTblType) & "]: "

                        'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        ReDim tsSQL_Renamed(lRowCount + 2)
                        InitArray(tsSQL_Renamed)
                        ' First delete table
                        'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        tsSQL_Renamed(1).Sql = "Delete from " & sGrp2Name
                        lIndex = 1
                        For lLoop = 0 To lRowCount - 1
                            sSqlSelect = "Insert into " & sGrp2Name & " values "
                            sSql = MMGetListValue(macTempTbls(lTempTbl).TempTblFilterIndex - 1, lLoop, lIndex)
                            sSql = mcReportFunctions.MMGetTempTableValues(sSql, lIndex)
                            sSqlSelect = sSqlSelect & "(" & sSql & ")"
                            'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            ReDim Preserve tsSQL_Renamed(lLoop + 2)
                            InitArray(tsSQL_Renamed)
                            'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(lLoop + 2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            tsSQL_Renamed(lLoop + 2).Sql = sSqlSelect
                            msReportFilters = msReportFilters & MMGetListValueText(macTempTbls(lTempTbl).TempTblFilterIndex - 1, lLoop, 3) & ", "
                        Next
                        macTempTbls(lTempTbl).TempTblAll = False
                        bUseNotExist = macTempTbls(lTempTbl).TempTblFilterNotExist
                        'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lError = (mcMisc.Process(mcODBC.DBExecManyTS(tsSQL_Renamed)))
                        If Not mcODBCRS Is Nothing Then
                            If Not mcODBC.DBServer = mcODBCRS.DBServer Then
                                If Not mcODBCRS.DBName = vbNullString Then
                                    'UPGRADE_WARNING: Couldn't resolve default property of object tsSQL_Renamed(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lError = (mcMisc.Process(mcODBCRS.DBExecManyTS(tsSQL_Renamed)))
                                End If
                            End If
                        End If
                    Else
                        DropTempTable(sGrp2Name)
                        macTempTbls(lTempTbl).TempTblAll = True
                        sGrp2Name = vbNullString
                    End If
                End If
            End If
        Next lTempTbl
    End Sub
End Class
