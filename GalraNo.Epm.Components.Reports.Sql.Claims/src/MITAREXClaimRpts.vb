' Exposes a set of claim report setups and hands their results back to the caller. InitCom or the
' five-argument constructor stores the shared services, builds the report helper and resets the
' result arrays to one element each. An MMRpt method then runs its NGSetup routine, and the caller
' copies the results out with ReportColumns, ReportFilterFields, TempTables, TransSQL and
' ReportFilterSQLType. The arrays are g-prefixed variables rather than fields of this class, so
' they are not held per instance. A TempTable value must be set before the report method that
' passes msTempTable.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Public Class MITAREXClaimRpts

    ''' <summary>
    ''' Stays empty unless TempTable is set, and it is passed unchanged to the setup routines that
    ''' take a table name.
    ''' </summary>
    Private msTempTable As String = String.Empty 'SelectTmpTbl, etc. pass back self created tmptbls

    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)

        ' The caller gets a copy, so changing its array leaves gayFilterSQLType as it is.
        ayFilterSQLType = VB6.CopyArray(gayFilterSQLType)

    End Sub

    ''' <summary>
    ''' Only elements 1 to UBound are copied and element 0 stays Nothing. After a reset, UBound is
    ''' 0, so the caller gets a one-element array and the loop does not run.
    ''' </summary>
    Public Sub ReportColumns(ByRef acColumns() As MITAREXReportColumns)

        Dim iCol As Short
        Dim iUBound As Short = UBound(gacColumns)

        ReDim acColumns(iUBound)

        For iCol = 1 To iUBound
            acColumns(iCol) = New MITAREXReportColumns
            ' The object from the line above is replaced by this assignment straight away.
            acColumns(iCol) = gacColumns(iCol)
        Next

    End Sub
    Public Sub ReportFilterFields(ByRef acFilterFields() As MITAREXRptFilterFields)


        Dim iFldCnt As Short

        ' Resume Next means any failure in this method is passed over without a report.
        On Error Resume Next
        ReDim acFilterFields(UBound(gacFilterFields))
        ' Error 9 (subscript out of range) stops the method and leaves acFilterFields as it was
        ' before the call.
        If Err.Number = 9 Then Exit Sub

        For iFldCnt = 1 To UBound(gacFilterFields)
            acFilterFields(iFldCnt) = New MITAREXRptFilterFields
            acFilterFields(iFldCnt) = gacFilterFields(iFldCnt)
        Next iFldCnt


    End Sub
    ''' <summary>
    ''' Copies elements 1 to UBound in the same way as ReportColumns, with element 0 left empty.
    ''' </summary>
    Public Sub TempTables(ByRef acTempTbls() As BelraVo)

        Dim iTempTbl As Short
        Dim iUBound As Short = UBound(gacTempTbls)

        ReDim acTempTbls(iUBound)

        For iTempTbl = 1 To iUBound
            acTempTbls(iTempTbl) = New BelraVo
            acTempTbls(iTempTbl) = gacTempTbls(iTempTbl)
        Next iTempTbl

    End Sub

    ''' <summary>
    ''' Copies elements 1 to UBound in the same way as ReportColumns, with element 0 left empty.
    ''' </summary>
    Public Sub TransSQL(ByRef acTransTS() As MITAREXTransTSType)

        Dim iTblCnt As Short
        Dim iUBound As Short = UBound(gacTransTS)
        ReDim acTransTS(iUBound)

        For iTblCnt = 1 To iUBound
            acTransTS(iTblCnt) = New MITAREXTransTSType
            acTransTS(iTblCnt) = gacTransTS(iTblCnt)
        Next iTblCnt

    End Sub
    Public ReadOnly Property TransType() As MITAREXTransType
        Get
            TransType = gcTrans
        End Get
    End Property
    Public WriteOnly Property NGTransMisc() As MITAREXTransMisc

        Set(ByVal Value As MITAREXTransMisc)
            gcTransMisc = Value
        End Set
    End Property

    Public WriteOnly Property TempTable() As String
        Set(ByVal Value As String)
            msTempTable = Value
        End Set
    End Property
    ''' <summary>
    ''' Does the same setup as the five-argument constructor, for an instance made with the
    ''' parameterless one.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity)

        gcMisc = oMisc
        gcODBC = oODBC
        ' The third argument is always Nothing here.
        gcReportMisc = New Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

        ' Erase followed by ReDim(0) leaves an array with UBound 0. The copy methods can then call
        ' UBound and run zero iterations, which an erased array would not allow.
        Erase gacColumns
        ReDim gacColumns(0)

        Erase gacTransTS
        ReDim gacTransTS(0)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(0)

        Erase gacFilterFields
        ReDim gacFilterFields(0)
        Erase gacTempTbls
        ReDim gacTempTbls(0)

    End Sub

    ''' <summary>
    ''' Builds no services and resets no arrays, so InitCom must be called before any report method.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings, ByVal oSecurity As MITAREXSecurity)
        MyBase.New()
        gcMisc = oMisc
        gcODBC = oODBC
        gcReportMisc = New Misc.MITAREXReportMisc(gcMisc, gcODBC, Nothing, oPlaybook, oEventSettings, oSecurity)

        Erase gacColumns
        ReDim gacColumns(0)

        Erase gacTransTS
        ReDim gacTransTS(0)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(0)

        Erase gacFilterFields
        ReDim gacFilterFields(0)
        Erase gacTempTbls
        ReDim gacTempTbls(0)

    End Sub
    ''' <summary>
    ''' Setup routines that take no table name ignore msTempTable.
    ''' </summary>
    Public Sub MMRptClaimEditMstr()
        NGSetupClaimEdit()
    End Sub


    Public Sub MMRptClaimPrinting()
        'new report (TD 4050) for multiple Text
        NGSetupClaimPrintLib()
    End Sub


    Public Sub MMRptClaimStatus(ByRef sTitle As String)
        NGSetupClaimStatus(sTitle, msTempTable)
    End Sub
    Public Sub MMRptClaimStatus4050(ByRef sTitle As String)
        NGSetupClaimStatus4050(sTitle, msTempTable)
    End Sub

    ''' <summary>
    ''' The three arguments are passed ByRef, so changes the setup routine makes to them reach the
    ''' caller.
    ''' </summary>
    Public Sub MMRptClaimProdStatus(ByRef sTmpTbl As String, ByRef sMode As String, ByRef bClaimInMemory As Boolean)
        NGSetupClaimProdStatus(sTmpTbl, sMode, bClaimInMemory)
    End Sub

    Public Sub MMRptElectAcknowledgementAcceptance(ByRef sTitle As String)
        NGSetupElectAcknowledgementAcceptance(sTitle, msTempTable)
    End Sub

    Public Sub MMRptElectAcknowledgementList(ByRef sTitle As String)
        NGSetupElectAcknowledgementList(sTitle, msTempTable)
    End Sub
    Public Sub MMRptElectAcknowledgement5010List(ByRef sTitle As String)
        NGSetupElectAcknowledgement5010List(sTitle, msTempTable)
    End Sub
    Public Sub MMRptElectRemitList(ByRef sTitle As String)
        NGSetupElectRemitList(sTitle, msTempTable)
    End Sub
    Public Sub MMRptElectRemit5010List(ByRef sTitle As String)
        NGSetupElectRemit5010List(sTitle, msTempTable)
    End Sub

    Public Sub MMRptElectRemitPatPay(ByRef sTitle As String)
        NGSetupElectRemitPatPay(sTitle, msTempTable)
    End Sub

    Public Sub MMRptUB92PayerLocationInfo()
        NGSetupUB92PayerLocationInfo()
    End Sub

    Public Sub MMRptElectronicSend()
        NGSetupElectronicSend(msTempTable)
    End Sub

    Public Sub MMRptClaimRequests()
        NGSetupClaimRequests()
    End Sub
    Public Sub MMRpt275ClaimCreate()
        NGSetup275ClaimCreate(msTempTable)
    End Sub
    Public Sub MMRptSubmitterProfile()
        NGSetupSubmitterProfile()
    End Sub
    Public Sub MMRptRemittanceProfile()
        NGSetupRemittanceProfile()
    End Sub
    Public Sub MMRptEligibilityProfile()
        NGSetupEligibilityProfile()
    End Sub
    ''' <summary>
    ''' With the default, the setup routine receives an empty practice id.
    ''' </summary>
    Public Sub MMRptEligibilitySubmit(Optional ByRef sJobPracticeId As String = "")
        NGSetupEligibilitySubmit(sJobPracticeId)
    End Sub
    ''' <summary>
    ''' With the default, the setup routine receives an empty practice id, the same as for
    ''' EligibilitySubmit.
    ''' </summary>
    Public Sub MMRptEligibilityResponse(Optional ByRef sJobPracticeId As String = "")
        NGSetupEligibilityResponse(sJobPracticeId)
    End Sub
End Class
