' Exposes the file-maintenance report definitions to callers through one object. Either
' constructor form stores the misc and database components, builds the report helper gcReportMisc,
' and resets the column, filter, transaction and temp-table arrays to empty one-slot arrays. Each
' MMRpt method then forwards to an NGSetup routine that fills the report state; NGSetupFormat, for
' example, replaces gcTrans and resizes gacColumns. The caller reads the result back through
' TransType and the ReportColumns, ReportFilterFields, TempTables, TransSQL and
' ReportFilterSQLType methods, so a setup call has to come before those reads.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.BusinessModel


''' <summary>
''' gcTrans and gacColumns are also written from module code such as NGSetupFormat, so they do not
''' belong to one instance of this class, and a later setup call replaces what an earlier one built.
''' </summary>
Public Class MITAREXFileMaintRpts

    ''' <summary>
    ''' Does the same work as the five-argument constructor, for an object made with the
    ''' parameterless one. Calling it again discards the columns, filters, transaction statements
    ''' and temp tables a previous setup left behind. It does not reset gcTrans, so TransType keeps
    ''' returning the last report's transaction until another setup runs.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity)

        gcMisc = oMisc
        gcODBC = oODBC
        gcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        '-----
        'Init global variables Reports use
        '-----
        gacColumns = Nothing
        ' Each array ends up with a single slot at index 0 and UBound 0. The retrieval methods
        ' below copy from index 1 upward, so right after this they hand back a one-slot array
        ' whose only slot was never filled.
        ReDim gacColumns(0)
        gacTransTS = Nothing
        ReDim gacTransTS(0)
        ReDim gayFilterSQLType(0)
        gacFilterFields = Nothing
        ReDim gacFilterFields(0)
        ReDim gacTempTbls(0)


    End Sub

    ''' <summary>
    ''' Sets nothing, so InitCom has to supply the components before a report that needs them is set
    ''' up.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity)

        gcMisc = oMisc
        gcODBC = oODBC
        ' gcReportMisc is rebuilt from the incoming components on each construction, with Nothing
        ' passed as the third argument, replacing whatever helper gcReportMisc held before.
        gcReportMisc = New GalraNo.Epm.Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        '-----
        'Init global variables Reports use
        '-----
        gacColumns = Nothing
        ReDim gacColumns(0)
        gacTransTS = Nothing
        ReDim gacTransTS(0)
        ReDim gayFilterSQLType(0)
        gacFilterFields = Nothing
        ReDim gacFilterFields(0)
        ReDim gacTempTbls(0)

    End Sub

    'Retrieve filter SQL types
    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType As Byte())
        ' The caller receives the copy made by VB6.Support.CopyArray rather than gayFilterSQLType
        ' itself, so resizing or refilling the caller's array leaves gayFilterSQLType as it was.
        ayFilterSQLType = VB6.Support.CopyArray(gayFilterSQLType)
    End Sub
    '---Rerieve columns
    Public Sub ReportColumns(ByRef acColumns() As MITAREXReportColumns)
        Dim nCol As Int16
        ' The size comes from UBound of gacColumns. After InitCom that bound is 0, so the loop
        ' does not run. After NGSetupFormat it is 10, so slots 1 to 10 are copied and slot 0 is
        ' left unset.
        Dim iMax As Short = UBound(gacColumns)

        ReDim acColumns(iMax)
        For nCol = 1 To iMax
            acColumns(nCol) = New MITAREXReportColumns
            ' The slot is then set to the entry from gacColumns, replacing the object made on the
            ' line before. Whether caller and gacColumns then share one column depends on
            ' MITAREXReportColumns being a class or a structure.
            acColumns(nCol) = gacColumns(nCol)
        Next nCol
    End Sub
    '---Rerieve filter fields
    Public Sub ReportFilterFields(ByRef acFilterFields() As MITAREXRptFilterFields)
        Dim nFil As Int16
        ' Same pattern as ReportColumns: the caller's array is sized from UBound of
        ' gacFilterFields, index 0 is left unset, and entries 1 through UBound are taken over.
        Dim iMax As Short = UBound(gacFilterFields)

        ReDim acFilterFields(iMax)
        For nFil = 1 To iMax
            acFilterFields(nFil) = New MITAREXRptFilterFields
            acFilterFields(nFil) = gacFilterFields(nFil)
        Next nFil
    End Sub

    '--------------------
    'Initialize Temp Tables Used in Report
    '--------------------
    Public Sub TempTables(ByRef acTempTbls() As BelraVo)
        Dim nTbl As Int16
        ' Copies out entries 1 through UBound of gacTempTbls, whatever the last setup routine
        ' stored there. After InitCom alone that is a single unset slot.
        Dim iMax As Short = UBound(gacTempTbls)

        ReDim acTempTbls(iMax)
        For nTbl = 1 To iMax
            acTempTbls(nTbl) = New BelraVo
            acTempTbls(nTbl) = gacTempTbls(nTbl)
        Next nTbl
    End Sub
    Public Sub TransSQL(ByRef acTransTS() As MITAREXTransTSType)
        Dim nTbl As Int16
        ' Returns the transaction statement entries the last setup stored in gacTransTS, using the
        ' same 1-based copy as the methods above.
        Dim iMax As Short = UBound(gacTransTS)
        ReDim acTransTS(iMax)
        For nTbl = 1 To iMax
            acTransTS(nTbl) = New MITAREXTransTSType
            acTransTS(nTbl) = gacTransTS(nTbl)
        Next nTbl
    End Sub

    Public ReadOnly Property TransType() As MITAREXTransType
        Get
            ' Each setup routine that builds a new MITAREXTransType replaces gcTrans, as
            ' NGSetupFormat does, so this reflects the most recent report set up.
            Return gcTrans
        End Get
    End Property
    Public WriteOnly Property NGTransMisc() As GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc
        Set(ByVal Value As GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc)
            ' Only stored. The class has no getter, so the value is reachable only through
            ' gcTransMisc.
            gcTransMisc = Value
        End Set
    End Property

    Public Sub MMRptRevenueCodes()
        ' Each MMRpt method from here to the end of the class does one thing: it calls a single
        ' setup routine and passes its own arguments through in the same order. The report
        ' definition it builds is read back with TransType and the retrieval methods above.
        NGSetupRevenueCodes()
    End Sub
    Public Sub MMRptTaskWorkgroups()
        NGSetupTaskWorkgroups()
    End Sub
    Public Sub MMRptProviderUPINList()
        NGSetupProviderUpinList()
    End Sub

    Public Sub MMRptMarketPlans()
        NGSetupMarketPlan()
    End Sub
    Public Sub MMRptPayerList()
        NGSetupPayerList()
    End Sub
    Public Sub MMRptRecallPlanMstr()
        NGSetupRecallPlan()
    End Sub
    Public Sub MMRptDocumentTypes()
        NGSetupDocumentTypes()
    End Sub

    Public Sub MMRptDocumentFields()
        NGSetupDocumentFields()
    End Sub
    Public Sub MMRptGroupListing()
        NGSetupGroupListing()
    End Sub
    Public Sub MMRptHotKeys()
        NGSetupHotKeys()
    End Sub
    Public Sub MMRptQuickIndex()
        NGSetupQuickIndex()
    End Sub
    Public Sub MMRptWorkGroups()
        NGSetupWorkGroups()
    End Sub
    Public Sub MMRptRemoteConnections()
        NGSetupRemoteConnections()
    End Sub
    Public Sub MMRptScanTemplates()
        NGSetupScanTemplates()
    End Sub
    Public Sub MMRptRemoteScanning()
        NGSetupRemoteScanning()
    End Sub
    Public Sub MMRptStorageLocations()
        NGSetupStorageLocations()
    End Sub

    Public Sub MMRptPayerWithContractInfo()
        NGSetupPayerWithContractList()
    End Sub
    Public Sub MMRptPracticeList()
        NGSetupPractice()
    End Sub
    Public Sub MMRptProviderGroupList()
        NGSetupProviderGroupList()
    End Sub
    Public Sub MMRptSIMList()
        NGSetupSIMList()
    End Sub
    Public Sub MMRptSIMGroups(ByRef sLibraryID As String)
        ' sLibraryID is declared ByRef here, so it refers to the caller's own variable when handed
        ' to NGSetupSIMGroups. The exception and exception-detail reports further down take their
        ' library id the same way.
        NGSetupSIMGroups(sLibraryID)
    End Sub

    Public Sub MMRptSIMPayer()
        NGSetupSIMPayer()
    End Sub
    Public Sub MMRptSIMOption()
        ' The setup routine called here is NGSetupAnesConSIMOptions, whose name does not follow
        ' the report method's name, so trace it by the called name.
        NGSetupAnesConSIMOptions()
    End Sub
    Public Sub MMRptUserList()
        NGSetupUserList()
    End Sub
    Public Sub MMrptProvLicenseList()
        NGSetupProvLicenseList()
    End Sub
    Public Sub MMRptZip()
        NGSetupZip()
    End Sub
    Public Sub MMRptReportType()
        NGSetupReportType()
    End Sub
    Public Sub MMRptPharmacyMst()
        NGSetupPharmacy()
    End Sub
    Public Sub MMRptAgencyMst()
        NGSetupAgencyMst()
    End Sub
    Public Sub MMRptEnterprise()
        NGSetupEnterprise()
    End Sub

    Public Sub MMRptFormat()
        NGSetupFormat()
    End Sub
    Public Sub MMRptModifier()
        NGSetupModifier()
    End Sub

    Public Sub MMRptViewCategory()
        NGSetupViewCategory()
    End Sub
    Public Sub MMRptRXUnits()
        NGSetupRXUnits()
    End Sub
    Public Sub MMRptModifierCat()
        NGSetupModifierCategory()
    End Sub
    Public Sub MMRptModifierSrv()
        NGSetupModifierService()
    End Sub
    Public Sub MMRptUserImageDesc()
        NGSetupUserImageDesc()
    End Sub
    Public Sub MMRptSIG()
        NGSetupSIG()
    End Sub
    Public Sub MMRptAllergyMst()
        NGSetupAllergy()
    End Sub
    Public Sub MMRptTaxRate()
        NGSetupTaxRate()
    End Sub
    Public Sub MMRptASACrosswalk()
        NGSetupASACrosswalk()
    End Sub
    Public Sub MMRptTaxExemption()
        NGSetupTaxExemption()
    End Sub

    '************************************************
    'MODIFICATION DATE: 10/13/2005
    '************************************************

    'TFS - 19
    'Added the auto interface sequencing mapping
    '************************************************

    Public Sub MMRptAutoFlowSequences()
        NGSetupAutoFlowSequences()
    End Sub
    Public Sub MMRptDefaultUserPrefsGen(ByVal sMode As String)
        ' The three default user preference reports take sMode by value, so nothing the setup
        ' routines do to it reaches the caller's variable.
        NGSetupDefaultUserPrefsGeneral(sMode)
    End Sub

    Public Sub MMRptDefaultUserPrefsLocations(ByVal sMode As String)
        NGSetupDefaultUserPrefsLocations(sMode)
    End Sub
    Public Sub MMRptDefaultUserPrefsSched(ByVal sMode As String)
        NGSetupDefaultUserPrefsSched(sMode)
    End Sub

    '**************************************
    'MODIFICATION DATE: 11/09/2005
    '**************************************

    'TFS - 137
    'Added Lab Components, Tests, Results
    '**************************************
    Public Sub MMRptLabComponentMst()
        NGSetupLabComponent()
    End Sub
    Public Sub MMRptLabResultNotify()
        NGSetupLabNotify()
    End Sub
    Public Sub MMRptLabTestGroup()
        NGSetupLabTestGroup()
    End Sub
    Public Sub MMRptMedication()
        NGSetupMedication()
    End Sub
    '**************************************
    'MODIFICATION DATE: 02/23/2006
    'ADD DEFAULT REPORTS 
    '**************************************

    'TFS - 701,702,703
    '**************************************
    Public Sub MMRptMedicationDefaults(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        ' The three defaults reports receive enterprise id, practice id and user id by value and
        ' pass them in that same order.
        NGSetupMedicationDefaults(sEnterpriseId, sPracticeId, iUserId)
    End Sub
    Public Sub MMRptMedConceptDefaults(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        NGSetupMedConceptDefaults(sEnterpriseId, sPracticeId, iUserId)
    End Sub
    Public Sub MMRptEtcDefaults(ByVal sEnterpriseId As String, ByVal sPracticeId As String, ByVal iUserId As Integer)
        NGSetupEtcDefaults(sEnterpriseId, sPracticeId, iUserId)
    End Sub

    Public Sub MMRptMedicationDiagMstr()
        NGSetupMedicationByDiag()
    End Sub
    Public Sub MMRptMedicationPayerMstr()
        NGSetupMedicationByPayer()
    End Sub
    Public Sub MMRptMedicationPracticeInterfaceMst()
        NGSetupMedicationByPracticeInterface()
    End Sub
    Public Sub MMRptMedicationProviderMstr()
        NGSetupMedicationByProvider()
    End Sub

    Public Sub MMRptLabTest()
        NGSetupLabTest()
    End Sub
    Public Sub MMRptLabResultSequence()
        NGSetupLabResultSeq()
    End Sub
    Public Sub MMRptAllergyReactionMst()
        NGSetupAllergyReaction()
    End Sub
    Public Sub MMRptDiagStatusMst()
        NGSetupDiagStatus()
    End Sub
    Public Sub MMRptPrblmClinicalStatusMst()
        NGSetupPrblmClinicalStatus()
    End Sub
    Public Sub MMRptICDCategoryMst()
        NGSetupICDCategory()
    End Sub
    Public Sub MMRptDiagSeverityMst()
        NGSetupDiagSeverity()
    End Sub
    Public Sub MMRptTaskTypeMst()
        NGSetupTaskTypeMst()
    End Sub
    Public Sub MMRptSIMExceptions(ByRef sLibraryID As String)
        ' sLibraryID is passed on ByRef exactly as it came in, as for MMRptSIMGroups.
        NGSetupSIMExceptions(sLibraryID)
    End Sub
    Public Sub MMRptContractExceptions(ByRef sLibraryID As String)
        NGSetupContractExceptions(sLibraryID)
    End Sub

    Public Sub MMRptSIMExceptionDetails(ByRef sLibraryID As String)
        NGSetupSIMExtDtl(sLibraryID)
    End Sub

    Public Sub MMRptContractExceptionDetails(ByRef sLibraryID As String)
        NGSetupContractExcDtl(sLibraryID)
    End Sub

    Public Sub MMRptDunningMsgMst()
        NGSetupDunningMsgMst()
    End Sub
    Public Sub MMRptClaimsMediaType()
        NGSetupClaimMediaType()
    End Sub
    Public Sub MMRptContractList()
        NGSetupConractList()
    End Sub
    Public Sub MMRptSlidingFeeMstr()
        NGSetupSlidingFee()
    End Sub
    Public Sub MMRptCPT4Mst(ByRef sSortByDesc As String)
        ' sSortByDesc is a String passed ByRef and handed on unchanged; MMRptICD9CMMst takes the
        ' same parameter the same way.
        NGSetupCPT4(sSortByDesc)
    End Sub
    Public Sub MMRptDiagnosis(ByVal sOption As String)
        ' sOption is taken by value and passed as given, so the caller's variable cannot be
        ' changed through this call.
        NGSetupDiagnosis(sOption)
    End Sub
    '**************************************
    'MODIFICATION DATE: 11/28/2005
    'Add CPT4 table reports
    '**************************************

    'TFS - 51, 90
    '**************************************
    Public Sub MMRptLBCPTRVU()
        NGSetupCPT4RVU()
    End Sub
    Public Sub MMRptLBGPCI()
        NGSetupGPCI()
    End Sub
    Public Sub MMRptReasonCodes()
        NGSetupReasonCode()
    End Sub
    Public Sub MMRptPricingRegion()
        NGSetupPricingRegion()
    End Sub
    Public Sub MMRptPlaceOfService()
        NGSetupPlaceOfService()
    End Sub
    Public Sub MMRptTypeOfService()
        NGSetupTypeOfService()
    End Sub

    Public Sub MMRptAnesModifiers()
        NGSetupAnesModifiers()
    End Sub
    '-- Code Table Report
    Public Sub MMRptCodeTables(ByRef sTitle As String, ByRef sCodeTableName As String)
        ' One setup routine serves every code table: the caller chooses both the title and the
        ' code table name, and both are passed ByRef.
        NGSetupCodeTables(sTitle, sCodeTableName)
    End Sub
    '-- Master List Report
    Public Sub MMRptMasterLists(ByRef sTitle As String, ByRef sMasterListName As String)
        ' Master lists follow the same pattern as code tables, with the title and the list name
        ' both supplied by the caller.
        NGSetupMasterList(sTitle, sMasterListName)
    End Sub

    '-- Role Listing Report
    Public Sub MMRptRoleListing(ByRef sFormMode As String, ByRef sRoleMaster As String)
        ' The role listing takes the form mode and the role master from the caller, in that order.
        NGSetupRoleListing(sFormMode, sRoleMaster)
    End Sub

    '-- Transaction/Adjustment Codes Report
    Public Sub MMRptTransCodes()
        NGSetupTransCodes()
    End Sub
    Public Sub MMRptEmployer()
        NGSetupEmployer()
    End Sub
    Public Sub MMRptLocation()
        NGSetupLocation()
    End Sub
    Public Sub MMRptGroup()
        NGSetupGroup()
    End Sub
    '**************************************
    'MODIFICATION DATE: 01/05/2006
    'MODIFIED SIM ICD9CM REPORT
    '**************************************

    'TFS - 2152
    '**************************************
    Public Sub MMRptICD9CMMst(ByRef sSortByDesc As String)
        NGSetupICD9CMCode(sSortByDesc)
    End Sub
    Public Sub MMRptSpecialtyMstr()
        NGSetupSpecialty()
    End Sub
    '**************************************
    'MODIFICATION DATE: 02/02/2006
    'ADD DME REPORTS
    '**************************************

    '-- DME File
    Public Sub MMRptDMEMstr()
        NGSetupDME()
    End Sub

    '-- DME Practice File
    Public Sub MMRptDMEMstrPractice()
        NGSetupDMEPractice()
    End Sub


    Public Sub MMRptDMEMstrPayer()
        NGSetupDMEPayer()
    End Sub

    Public Sub MMRptDMEMstrPayerPractice()
        NGSetupDMEPayerPractice()
    End Sub

    '-- SIM Global Updates Report        
    '***************************************
    'MODIFICATION DATE: 08/02/2006        
    '***************************************

    'TFS - 1542
    '**************************************
    Public Sub MMRptSIMGlobalUpdateList(ByRef sTempTbl As String)
        ' The SIM global update report is given the name of a temp table by the caller instead of
        ' naming one itself; MMRptAdvSIMLibUpdate below works the same way.
        NGSetupSIMGlobalUpdate(sTempTbl)
    End Sub

    Public Sub MMRptAdvSIMLibUpdate(ByRef sTempTbl As String)
        NGSetupAdvSIMLibUpdate(sTempTbl)
    End Sub


    '-- Taxonomy Codes Report
    Public Sub MMRptTaxonomyMst()
        NGSetupTaxonomy()
    End Sub

    '-- Secondary References report
    Public Sub MMRptPayerPracSecRefs()
        NGSetupPayerPracSecRefs()
    End Sub

    '-- SIM RVU Updates Report
    Public Sub MMRptSIMRVUUpdList(ByRef sTempTbl As String, ByRef sRVULabels() As String)
        ' Besides the temp table name, the caller's array of RVU labels is passed ByRef, so the
        ' setup routine works with the caller's array variable itself.
        NGSetupSIMRVUUpd(sTempTbl, sRVULabels)
    End Sub


    '***************************************
    'MODIFICATION DATE: 08/30/2006        
    '***************************************

    'TFS 2147
    '***************************************
    Public Sub MMRptContractGlobalUpdList(ByVal sTempTbl As String, ByVal bFacility As Boolean)
        ' Both arguments are taken by value here, unlike the other temp-table reports above, which
        ' take the table name ByRef.
        NGSetupContractGlbUpd(sTempTbl, bFacility)
    End Sub

    '---TFS #4994
    Public Sub MMRptPayerMstrSecRefs()
        NGSetupPayerMstrSecRefs()
    End Sub

    '-- Statement Messages
    ' TFS 2876
    Public Sub MMRptStatementMessages()
        ' The statement reports call NGStatementMessages, NGStatementLibrary and
        ' NGStmtParmMappings, which lack the NGSetup prefix used by most routines in this class.
        NGStatementMessages()
    End Sub

    ' TFS 4964, 4965, 4966
    Public Sub MMRptStatementLibraries()
        NGStatementLibrary()
    End Sub

    '-- Statement Message Detail Mapping Rpt
    ' **************************************
    ' TFS 9766 
    ' **************************************
    Public Sub MMRptStmtParmMappings()
        NGStmtParmMappings()
    End Sub

    Public Sub MMRptEncRateBilling()
        NGSetupEncRateBilling()
    End Sub

    ' TFS1376
    ' Added Behavioral Health Billing Type

    Public Sub MMRptBHBilling()
        NGSetupBHBilling()
    End Sub

	' TFS#14112
	' Added Non-Covered SIM
	Public Sub MMRptNCSIM()
		NGSetupNCSIM()
	End Sub
    Public Sub MMRptAnesConAudit()
        NGSetupAnesConAudit()
    End Sub
    Public Sub MMRptAnesConAuditPayer()
        NGSetupAnesConAuditPayer()
    End Sub

    '-- TFS #14112
    Public Sub MMRptNCSIMPayer()
        ' Calls NGEPMNCSIMPayers, another routine outside the NGSetup naming pattern.
        NGEPMNCSIMPayers()
    End Sub
    Public Sub MMRptProviderCredentList()
        NGSetupProviderCredentList()
    End Sub


    Public Sub MMRptSIMPricingTemplate()

        NGSetupSIMPricingTemplate()

    End Sub
    Public Sub MMRptSIMPricingTemplateWithSIMDetails()

        NGSetupSIMPricingTemplateWithSIMDetails()

    End Sub
    Public Sub MMRptCMNInfo()

        NGSetupCMNInfo()

    End Sub

    Public Sub MMRptTaskApprovalProfile()

        NGSetupTaskApprovalProfile()

    End Sub
    Public Sub MMRptNDCLib()
        NGSetupNDC()

    End Sub


    Public Sub MMRptGEMsImportExceptions()
        ' Takes no arguments; like every report here, its columns and transaction are read
        ' afterwards through the retrieval methods.
        NGSetupGEMsImportExceptions()
    End Sub
End Class
