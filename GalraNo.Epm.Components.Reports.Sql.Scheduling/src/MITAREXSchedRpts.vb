' Gives callers a scheduling report definition. After construction or InitCom supplies the misc,
' ODBC, transaction and report helpers, a caller runs one MMRpt method and then reads the results
' back through TransType and the array accessors. The arrays gacColumns, gacTransTS,
' gayFilterSQLType, gacFilterFields and gacTempTbls and the query object gcTrans are shared with
' the setup modules. The resource listing routine rebuilds all of them on each call. gcReportMisc
' must exist before a setup routine runs, since the resource listing asks it for temp table names.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXSchedRpts
#Region " Reports "

    ''' <summary>
    ''' Leaves each shared array with only slot 0, so UBound is 0 and the accessors return nothing
    ''' past slot 0 until a setup routine runs.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        ReDim gacColumns(0)
        ReDim gacTransTS(0)
        ReDim gayFilterSQLType(0)
        ReDim gacFilterFields(0)
        ReDim gacTempTbls(0)

    End Sub

    ''' <summary>
    ''' Does the same wiring as the parameterized constructor, for objects made with the
    ''' parameterless New.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oODBCRS As Components.Odbc.NGEPMCDB, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings, ByVal oSecurity As Components.Security.MITAREXSecurity, ByVal oTransMisc As Components.BusinessModel.MITAREXTransMisc)

        gcMisc = oMisc
        gcODBC = oODBC
        gcReportMisc = New Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        gcTransMisc = oTransMisc

        Class_Initialize_Renamed()

    End Sub

    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' gcReportMisc is built from the objects passed here. MMMisc and MMODBC later replace gcMisc
    ''' and gcODBC but not gcReportMisc.
    ''' </summary>
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oODBCRS As Components.Odbc.NGEPMCDB, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings, ByVal oSecurity As Components.Security.MITAREXSecurity, ByVal oTransMisc As Components.BusinessModel.MITAREXTransMisc)

        MyBase.New()

        gcMisc = oMisc
        gcODBC = oODBC
        gcReportMisc = New Components.Reports.Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)
        gcTransMisc = oTransMisc

        Class_Initialize_Renamed()

    End Sub

    ''' <summary>
    ''' After this the array accessors cannot take UBound of the arrays until InitCom or a setup
    ''' routine rebuilds them.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        gcTrans = Nothing

        gcReportMisc = Nothing
        gacTempTbls = Nothing
        gacTransTS = Nothing
        gacColumns = Nothing
        gacFilterFields = Nothing
        gayFilterSQLType = Nothing

    End Sub

    ''' <summary>
    ''' Each MMRpt method only forwards to a module's setup routine. The resource listing routine
    ''' refills the shared arrays and gcTrans for the accessors below.
    ''' </summary>
    Public Sub MMRptThirdAvail()
        Call modThirdAvail.NGSetupThirdAvailableAppt()
    End Sub

    Public Sub MMRptResourceList()
        Call modResourceList.NGSetupResourceListing()
    End Sub

    Public Sub MMRptCategoryList()
        Call modCategory.NGSetupCategoryList()
    End Sub

    Public Sub MMRptClassificationList()
        Call modClassList.NGSetupClassification()
    End Sub

    Public Sub MMRptDailyApptList()
        Call modDailyAppt.NGSetupDailyApptList()
    End Sub

    Public Sub MMRptWaitListMstr()
        Call modWaitlist.NGSetupWaitList()
    End Sub

    ''' <summary>
    ''' sTempTable is passed by reference straight through to the setup routine.
    ''' </summary>
    Public Sub MMRptWaitListSys(ByRef sTempTable As String)
        Call modWaitlistSys.NGSetupWaitlistSystem(sTempTable)
    End Sub

    Public Sub MMRptStatAnalysisAppt()
        Call modStatAnlsAppt.NGSetupStatAnalysisAppt()
    End Sub

    Public Sub MMRptKeptAppointments()
        Call modKeptApptNoChg.NGSetupKeptApptNoCharges()
    End Sub

    Public Sub MMRptEventChainList()
        Call modEventChain.NGSetupEventChain()
    End Sub

    Public Sub MMRptEventList()
        Call modEvent.NGSetupEvent()
    End Sub

#End Region
#Region " Public Properties "

    ''' <summary>
    ''' Returns the select definition that the last setup routine stored in gcTrans.
    ''' Class_Initialize_Renamed never sets it.
    ''' </summary>
    Public ReadOnly Property TransType() As MITAREXTransType

        Get

            TransType = gcTrans

        End Get

    End Property

    ''' <summary>
    ''' Sizes the caller's array to the shared upper bound and fills it from slot 1, matching setup
    ''' routines that leave slot 0 unused.
    ''' </summary>
    Public Sub ReportColumns(ByRef acColumns() As Components.Reports.Columns.MITAREXReportColumns)

        Dim iCurPos As Short

        ReDim acColumns(UBound(gacColumns))

        For iCurPos = 1 To UBound(gacColumns)

            acColumns(iCurPos) = New Components.Reports.Columns.MITAREXReportColumns
            acColumns(iCurPos) = gacColumns(iCurPos)

        Next iCurPos

    End Sub

    Public Sub ReportFilterFields(ByRef acFilterFields() As Components.Reports.FilterFields.MITAREXRptFilterFields)

        Dim iCurPos As Short

        ReDim acFilterFields(UBound(gacFilterFields))

        For iCurPos = 1 To UBound(gacFilterFields)

            acFilterFields(iCurPos) = New Components.Reports.FilterFields.MITAREXRptFilterFields
            acFilterFields(iCurPos) = gacFilterFields(iCurPos)

        Next iCurPos

    End Sub

    ''' <summary>
    ''' Copies the whole byte array with VB6.CopyArray, slot 0 included, unlike the loop-based
    ''' accessors.
    ''' </summary>
    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)

        ayFilterSQLType = VB6.CopyArray(gayFilterSQLType)

    End Sub

    Public WriteOnly Property MMMisc() As Components.Misc.MITAREXMisc

        Set(ByVal Value As Components.Misc.MITAREXMisc)

            gcMisc = Value

        End Set

    End Property

    Public WriteOnly Property MMODBC() As Components.Odbc.NGEPMCDB

        Set(ByVal Value As Components.Odbc.NGEPMCDB)

            gcODBC = Value

        End Set

    End Property

    Public WriteOnly Property NGTransMisc() As Components.BusinessModel.MITAREXTransMisc

        Set(ByVal Value As Components.BusinessModel.MITAREXTransMisc)

            gcTransMisc = Value

        End Set

    End Property

    Public Sub TempTables(ByRef acTempTbls() As Components.Reports.TempTables.BelraVo)

        Dim iCurPos As Short

        ReDim acTempTbls(UBound(gacTempTbls))

        For iCurPos = 1 To UBound(gacTempTbls)

            acTempTbls(iCurPos) = New Components.Reports.TempTables.BelraVo
            acTempTbls(iCurPos) = gacTempTbls(iCurPos)

        Next iCurPos

    End Sub

    ''' <summary>
    ''' Steps come back in index order; for the resource listing that order is create, insert,
    ''' create, insert, update.
    ''' </summary>
    Public Sub TransSQL(ByRef acTransTS() As Components.Odbc.MITAREXTransTSType)

        Dim iCurPos As Short

        ReDim acTransTS(UBound(gacTransTS))

        For iCurPos = 1 To UBound(gacTransTS)

            acTransTS(iCurPos) = New Components.Odbc.MITAREXTransTSType
            acTransTS(iCurPos) = gacTransTS(iCurPos)

        Next iCurPos

    End Sub

#End Region

End Class
