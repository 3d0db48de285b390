' Sets up the shared report state for patient reports: it names the temp table for each report tab
' and sizes and fills the global arrays of temp tables and SQL slots. It also builds the column
' SQL and numbers the report columns. SetupPatientAll does the work, reading and writing gcReport,
' gcReportMisc, gacTempTbls, gacTransTS, gayFilterSQLType and gacColumns. When temp tables are
' requested, it registers them with CreateTempTableArray and then fills gacTransTS with two SQL
' strings per table in the same tab order, demographics last. A dirty StorProc tab switches column
' building to the stored-procedure or view path and fills gacTransTS only for a stored procedure.
' Errors are logged and not rethrown, so the globals can be left partly updated.
Partial Module modPatient

    ''' <summary>
    ''' Each name is single-quoted and comma-separated, which is the form of a SQL IN list.
    ''' </summary>
    Public Const TEMPLATE_TYPES As String = "'demographics', 'medical_records', 'mrpopup_ex', 'mrpopup', 'dmpopup_ex', 'dmpopup'"

    ''' <summary>
    ''' Income divided by the patient's poverty value, as a percentage: 30000 / 15000 * 100 = 200. A
    ''' null income counts as 0 and a null poverty value as 1. The result must fit int, up to
    ''' 2147483647.
    ''' </summary>
    Private Const POVERTY_PERSENTAGE_FORMULA As String = "CONVERT(int,(isnull(afi.family_annual_income, 0)  / isnull(ppd.patient_pov_data, 1) * 100  ))"

    ''' <summary>
    ''' In this part of the module it is used only to get the upper bound of gacColumns.
    ''' </summary>
    Private mobjUtility As New Utility


    ''' <summary>
    ''' When bCreateTempTable is False, none of the temp table names are fetched, so every name
    ''' passed on below is an empty string and gacTransTS is not filled.
    ''' </summary>
    Public Sub SetupPatientAll(Optional ByRef bCreateTempTable As Boolean = False)

        ' Any runtime error jumps to PROC_ERR, which logs it and leaves the sub without raising.
        On Error GoTo PROC_ERR

        Dim iCounter As Short, lIndex As Short, iNumTransTypes As Short

        Dim sDemoTempTable As String = String.Empty

        Dim sObjQualifier As String

        Dim sColumnSql As String

        Dim sTransSql1 As String, sTransSql2 As String, iMaxPatients As Short

        Dim sAuxSql As String

        Dim sDiagTempTable As String
        Dim sPayerTempTable As String
        Dim sDiagIDTempTable As String
        Dim sProviderTempTable As String
        Dim sAllergyNameTempTable As String
        Dim sAllergyIDTempTable As String
        Dim sMedIDTempTable As String
        Dim sMedIDTempTableExclude As String
        Dim sLabIDTempTable As String
        Dim iPatientWidth As Short
        Dim sLabTempTable As String
        Dim sMedTempTable As String
        Dim sMedDurationTempTable As String
        Dim sProvTempTable As String
        Dim sSPTempTable As String
        Dim sProbTempTable As String

        Dim cTempTable As ZALRONIXTab
        Dim transTS As ZALRONIXSelectedSQL

        sLabIDTempTable = String.Empty
        sProviderTempTable = String.Empty
        sPayerTempTable = String.Empty
        sSPTempTable = String.Empty
        sProbTempTable = String.Empty
        sDiagTempTable = String.Empty
        sDiagIDTempTable = String.Empty
        sProvTempTable = String.Empty
        sAllergyNameTempTable = String.Empty
        sAllergyIDTempTable = String.Empty
        sLabTempTable = String.Empty
        sMedTempTable = String.Empty
        sMedIDTempTable = String.Empty
        sMedIDTempTableExclude = String.Empty
        sMedDurationTempTable = String.Empty
        sColumnSql = String.Empty
        iPatientWidth = 0
        sTransSql2 = String.Empty
        sTransSql1 = String.Empty
        sAuxSql = String.Empty
        sObjQualifier = String.Empty

        ' gcReportMisc is created only once and reused by later calls, because it supplies the
        ' temp table names below.
        If gcReportMisc Is Nothing Then gcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(gobjMisc, _
                                                                                                     gobjODBC, _
                                                                                                     gobjODBCRS, _
                                                                                                     gobjPlayBook, _
                                                                                                     gobjEventsSettings, _
                                                                                                     gobjSecurity)
        modPass.MMInitPass(gcReportMisc)

        If bCreateTempTable Then
            ' The count starts at 1 so that the demographics table, which is always registered,
            ' has a place.
            iNumTransTypes = 1

            Erase gacTempTbls

            ReDim gacTempTbls(iNumTransTypes)

            ' The loop estimates how many temp tables may be needed by adding one for each
            ' matching flag. The Medication tab adds one even when it is not dirty, and each
            ' SelectedSQL of a logical-group tab that has a temp table name also adds one.
            For Each cTempTable In gcReport.Tabs

                If cTempTable.Dirty Then

                    iNumTransTypes = iNumTransTypes + 1
                End If

                If cTempTable.TabName = "Medication" Then

                    iNumTransTypes = iNumTransTypes + 1

                End If

                If Len(cTempTable.TabSQL) > 1 Then

                    iNumTransTypes = iNumTransTypes + 1

                End If
                If Len(cTempTable.TabSQL_Exclude) > 1 Then

                    iNumTransTypes = iNumTransTypes + 1

                End If

                If Len(cTempTable.TabRestoreSQL_XREF) > 1 Then

                    iNumTransTypes = iNumTransTypes + 1

                End If

                If Len(cTempTable.TabSQL) <= 1 AndAlso Len(cTempTable.TabSQL_XREF) > 1 Then

                    iNumTransTypes = iNumTransTypes + 1

                End If

                If cTempTable.LogicalGroupMember Then

                    For Each transTS In cTempTable.SelectedSQLs
                        If transTS.TempTableName.Length > 0 Then
                            iNumTransTypes += 1
                        End If
                    Next

                End If

            Next

            ' Each temp table later gets two SQL strings, so the slot count is doubled. For
            ' example, if Diagnosis is dirty with no SQL text and Medication is clean with no
            ' other flags set, the count is 1 + 1 + 1 = 3, giving 6 slots.
            iMaxPatients = CShort(iNumTransTypes * 2)

            With gcReportMisc

                ' All names are fetched whether or not their tab is dirty, because the builders
                ' below take every name as an argument.
                sDemoTempTable = .GetRptTempTableName("DM")

                sDiagTempTable = .GetRptTempTableName("DG")

                sProviderTempTable = .GetRptTempTableName("PR")

                sAllergyNameTempTable = .GetRptTempTableName("AL")

                sAllergyIDTempTable = .GetRptTempTableName("AI")

                sMedTempTable = .GetRptTempTableName("MD")

                sMedIDTempTable = .GetRptTempTableName("MI")

                sMedIDTempTableExclude = .GetRptTempTableName("MIE")

                sMedDurationTempTable = .GetRptTempTableName("MDUR")

                sLabTempTable = .GetRptTempTableName("LB")

                sLabIDTempTable = .GetRptTempTableName("LI")

                sProvTempTable = .GetRptTempTableName("PV")

                sPayerTempTable = .GetRptTempTableName("PAY")

                sSPTempTable = .GetRptTempTableName("SP")

                sProbTempTable = .GetRptTempTableName("PROB")

            End With

            ' StorProc and Patients get their names unconditionally. The other tabs are named only
            ' when dirty.
            gcReport.Tabs("StorProc").TempTableName = sSPTempTable

            gcReport.Tabs("Patients").TempTableName = sDemoTempTable

            ' The counter is reused here as the running index of registered temp tables, so each
            ' table gets the next number in the order of the blocks below.
            iNumTransTypes = 0

            If gcReport.Tabs("Diagnosis").Dirty Then

                gcReport.Tabs("Diagnosis").TempTableName = sDiagTempTable
                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sDiagTempTable)

            End If

            If gcReport.Tabs("Problems").Dirty Then

                gcReport.Tabs("Problems").TempTableName = sProbTempTable
                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sProbTempTable)

            End If

            If gcReport.Tabs("Procedure").Dirty Then

                gcReport.Tabs("Procedure").TempTableName = sProviderTempTable
                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sProviderTempTable)

            End If

            If gcReport.Tabs("Allergy").Dirty Then

                gcReport.Tabs("Allergy").TempTableName = sAllergyNameTempTable

                If Len(gcReport.Tabs("Allergy").TabSQL) > 1 Then

                    iNumTransTypes += 1

                    ' The allergy ID table is registered before the name table, because
                    ' AllergyTable later takes the ID table's name.
                    CreateTempTableArray(iNumTransTypes, sAllergyIDTempTable)

                End If

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sAllergyNameTempTable)

            End If

            If gcReport.Tabs("Medication").Dirty Then

                gcReport.Tabs("Medication").TempTableName = sMedTempTable

                If Len(gcReport.Tabs("Medication").TabSQL) > 1 Then

                    iNumTransTypes += 1

                    ' The ID, exclude and duration tables are registered ahead of the main
                    ' medication table, because MedicationTable takes all three of their names.
                    CreateTempTableArray(iNumTransTypes, sMedIDTempTable)

                End If
                If Len(gcReport.Tabs("Medication").TabSQL_Exclude) > 1 Then

                    iNumTransTypes += 1

                    CreateTempTableArray(iNumTransTypes, sMedIDTempTableExclude)
                End If

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sMedDurationTempTable)

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sMedTempTable)

            End If

            If gcReport.Tabs("Laboratory").Dirty Then

                gcReport.Tabs("Laboratory").TempTableName = sLabTempTable

                ' Only TabSQL decides here whether the lab ID table is registered. The
                ' SQL-building step below also checks TabSQL_XREF.
                If Len(gcReport.Tabs("Laboratory").TabSQL) > 1 Then

                    iNumTransTypes += 1

                    CreateTempTableArray(iNumTransTypes, sLabIDTempTable)

                End If

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sLabTempTable)

            End If

            If gcReport.Tabs("Providers").Dirty Then

                gcReport.Tabs("Providers").TempTableName = sProvTempTable

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sProvTempTable)

            End If

            If gcReport.Tabs("Payers").Dirty Then

                gcReport.Tabs("Payers").TempTableName = sPayerTempTable

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sPayerTempTable)

            End If

            If gcReport.Tabs("StorProc").Dirty Then

                gcReport.Tabs("StorProc").TempTableName = sSPTempTable

                iNumTransTypes += 1

                CreateTempTableArray(iNumTransTypes, sSPTempTable)

            End If

            iNumTransTypes += 1

            ' Demographics gets the last index, after every table whose name DemographicTable
            ' receives.
            CreateTempTableArray(iNumTransTypes, sDemoTempTable)

            Erase gacTransTS

            ' Both arrays get iMaxPatients + 1 entries, from 0 through iMaxPatients. The loop
            ' below fills from index 1 only, so index 0 is left unset.
            ReDim gacTransTS(iMaxPatients)

            Erase gayFilterSQLType

            ReDim gayFilterSQLType(iMaxPatients)

            For iNumTransTypes = 1 To UBound(gacTransTS)

                gacTransTS(iNumTransTypes) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

                ' Every slot starts with filter SQL type 1.
                gayFilterSQLType(iNumTransTypes) = 1

            Next

        End If

        ' A dirty StorProc tab replaces the per-tab column and transaction building with the
        ' stored-procedure or view path.
        If gcReport.Tabs("StorProc").TabDirty Then

            CreateReportSPColumn(sColumnSql, sObjQualifier, iPatientWidth)

            If gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.StoredProcedure Then

                ' Without temp tables sSPTempTable is still empty, so the object qualifier
                ' returned by CreateReportSPColumn is used as the table name instead.
                If String.IsNullOrEmpty(sSPTempTable) Then sSPTempTable = sObjQualifier

                BuildTransTypeSP(sColumnSql, sSPTempTable)

            ElseIf gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.View Then

                BuildTransTypeView(sColumnSql, sObjQualifier)


            End If

        Else

            ' The column SQL, qualifier and width from CreateReportTableColumn go to
            ' BuildTransType together with all the temp table names. lIndex and iPatientWidth are
            ' then passed to CreateReportColumns.
            CreateReportTableColumn(sColumnSql, sObjQualifier, iPatientWidth)

            BuildTransType(sColumnSql, bCreateTempTable, sProvTempTable, sLabTempTable, sMedTempTable, sAllergyNameTempTable, sProviderTempTable, sDemoTempTable, sDiagTempTable, sProbTempTable, sPayerTempTable, lIndex, iPatientWidth)

            CreateReportColumns(lIndex, iPatientWidth, True)

        End If

        If bCreateTempTable Then

            ' The index restarts so that each table's pair of SQL strings fills slots 2k-1 and 2k,
            ' in the same tab order used to register the tables above.
            iNumTransTypes = 0

            If gcReport.Tabs("StorProc").TabDirty Then

                If gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.StoredProcedure Then

                    ' SPTable returns two SQL strings through its ByRef arguments, and they go in
                    ' the first two slots.
                    SPTable(sSPTempTable, sTransSql1, sTransSql2)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                ElseIf gcReport.DbObjects.ReportDbObject = ZALRONIXDbObject.DbObjectType.View Then

                End If

            Else

                If gcReport.Tabs("Diagnosis").Dirty Then

                    DiagnosisTable(sDiagTempTable, sTransSql1, sTransSql2)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Problems").Dirty Then

                    ProblemsTable(sProbTempTable, sTransSql1, sTransSql2)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Procedure").Dirty Then

                    ProcedureTable(sProviderTempTable, sTransSql1, sTransSql2)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Allergy").Dirty Then

                    If Len(gcReport.Tabs("Allergy").TabSQL) > 1 Then

                        ' When the allergy tab has its own SQL, the ID table's pair is stored
                        ' before the allergy table's pair. AllergyTable receives the ID table name
                        ' in both cases.
                        AllergyIDTable(sAllergyIDTempTable, sTransSql1, sTransSql2)

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql1

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql2

                    End If

                    AllergyTable(sAllergyNameTempTable, sTransSql1, sTransSql2, sAllergyIDTempTable)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Medication").Dirty Then

                    If Len(gcReport.Tabs("Medication").TabSQL) > 1 Then

                        MedicationIDTable(sMedIDTempTable, sTransSql1, sTransSql2)

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql1

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql2

                    End If
                    If Len(gcReport.Tabs("Medication").TabSQL_Exclude) > 1 Then

                        MedicationIDTable_Exclude(sMedIDTempTableExclude, sTransSql1, sTransSql2)

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql1

                        iNumTransTypes += 1

                        gacTransTS(iNumTransTypes).Sql = sTransSql2

                    End If

                    ' The duration pair always comes before the main medication pair, and the ID
                    ' and exclude pairs come before it when their SQL text exists.
                    MedicationDurationTable(sMedDurationTempTable, sTransSql1, sTransSql2)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                    MedicationTable(sMedTempTable, sTransSql1, sTransSql2, sMedIDTempTable, sMedIDTempTableExclude, sMedDurationTempTable)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Laboratory").Dirty Then

                    ' The provider flag is refreshed just before the lab or immunization SQL is
                    ' built.
                    gbUserIsProvider = UserIsProvider()

                    ' Immunization orders use the Imm builders and every other order type uses the
                    ' Lab builders. Either way, the ID pair is stored first when TabSQL or
                    ' TabSQL_XREF has text.
                    If gcReport.Tabs("Laboratory").OrderTypeSelect = GalraNo.Shared.ReportLibrary.ZALRONIXTab.OrderType.Immunization Then

                        If (Len(gcReport.Tabs("Laboratory").TabSQL) > 1) _
                           Or (Len(gcReport.Tabs("Laboratory").TabSQL_XREF) > 1) Then

                            ImmIDTable(sLabIDTempTable, sTransSql1, sTransSql2)

                            iNumTransTypes += 1

                            gacTransTS(iNumTransTypes).Sql = sTransSql1

                            iNumTransTypes += 1

                            gacTransTS(iNumTransTypes).Sql = sTransSql2

                        End If

                        ' ImmTable and LabTable only set sTransSql1 and sTransSql2. The shared
                        ' code after the branch stores the pair.
                        ImmTable(sLabTempTable, sTransSql1, sTransSql2, sLabIDTempTable)

                    Else

                        If (Len(gcReport.Tabs("Laboratory").TabSQL) > 1) _
                           Or (Len(gcReport.Tabs("Laboratory").TabSQL_XREF) > 1) Then

                            LabIDTable(sLabIDTempTable, sTransSql1, sTransSql2)

                            iNumTransTypes += 1

                            gacTransTS(iNumTransTypes).Sql = sTransSql1

                            iNumTransTypes += 1

                            gacTransTS(iNumTransTypes).Sql = sTransSql2

                        End If

                        LabTable(sLabTempTable, sTransSql1, sTransSql2, sLabIDTempTable)

                    End If

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Providers").Dirty Then

                    ProviderTable(sProvTempTable, sTransSql1, sTransSql2, sAuxSql)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                If gcReport.Tabs("Payers").Dirty Then

                    PayerTable(sPayerTempTable, sTransSql1, sTransSql2, sAuxSql)

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql1

                    iNumTransTypes += 1

                    gacTransTS(iNumTransTypes).Sql = sTransSql2

                End If

                ' The demographics pair is stored last. DemographicTable is given every other temp
                ' table name along with its own.
                DemographicTable(sDemoTempTable, sTransSql1, sTransSql2, sAllergyNameTempTable, sDiagTempTable, sProbTempTable, sMedTempTable, sProviderTempTable, sLabTempTable, sProvTempTable, sMedIDTempTable, sAllergyIDTempTable, sPayerTempTable)

                iNumTransTypes += 1

                gacTransTS(iNumTransTypes).Sql = sTransSql1

                iNumTransTypes += 1

                gacTransTS(iNumTransTypes).Sql = sTransSql2

            End If

        End If

        ' iCounter is the running column count.
        iCounter = 1

        If gcReport.Tabs("StorProc").TabDirty Then

            ' On the StorProc path, the count is simply the number of columns on the first
            ' database object.
            iCounter = gcReport.DbObjects(0).Columns.Count

        Else

            ' Each StaticColumns call takes the running count and returns the new count, so the
            ' order of these calls sets where each tab's columns fall.
            iCounter = DemographicsStaticColumns(lIndex, sDemoTempTable, iCounter)

            If (Not gcReport Is Nothing) And (gcReport.Tabs.Count > 0) Then
                iCounter = DiagnosisStaticColumns(lIndex, sDiagTempTable, iCounter)

                iCounter = ProblemsStaticColumns(lIndex, sProbTempTable, iCounter)

                iCounter = ProcedureStaticColumns(lIndex, sProviderTempTable, iCounter)

                iCounter = AllergyStaticColumns(lIndex, sAllergyNameTempTable, iCounter)

                iCounter = MedicalStaticColumns(lIndex, sMedTempTable, iCounter)
                ' This branch matches the earlier choice of immunization or lab builders, so the
                ' static columns agree with the SQL that was built.
                If gcReport.Tabs("Laboratory").OrderTypeSelect = GalraNo.Shared.ReportLibrary.ZALRONIXTab.OrderType.Immunization Then
                    iCounter = ImmOrderStaticColumns(lIndex, sLabTempTable, iCounter)
                Else
                    iCounter = LabStaticColumns(lIndex, sLabTempTable, iCounter)
                End If

                iCounter = ProviderStaticColumns(lIndex, sProvTempTable, iCounter)

                iCounter = PayerStaticColumns(lIndex, sPayerTempTable, iCounter)
            End If

        End If

        ' Each column is renumbered in array order from 1 up to the upper bound of gacColumns, so
        ' column i gets DataColumn i.
        For iNumTransTypes = 1 To mobjUtility.GetUpper(gacColumns)

            gacColumns(iNumTransTypes).DataColumn = iNumTransTypes

        Next


PROC_EXIT:

        Exit Sub


PROC_ERR:
        ' Setting Source before logging records which routine failed. Resume PROC_EXIT then ends
        ' the sub normally, so the caller gets no error back.
        Err.Source = "modPatient.SetupPatientAll"
        WriteErrorLog(Err, "")
        Resume PROC_EXIT

    End Sub

End Module
