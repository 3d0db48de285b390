Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI.NGAddendum
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Addendum

Imports System.Windows.Forms


Partial Public Class MITAREXReportMisc
    Inherits Global.GalraNo.Epm.Base.NGEPMBase

    '********************************************************************************
    'Strictly building blocks, functions and methods accessed from other objects
    '********************************************************************************
    
#Region "NG Internal Functions and Methods"
    '**************************************************************************************
    'Function that returns the override duration assigned to the event for the resource
    '**************************************************************************************
    Private Function GetOverrideDuration(sEventID As String, sResourceID As String) As String
        
        Dim oTrans As MITAREXTransType 
        Dim asRecSet(,) As String
        Dim lRows As Integer

        Dim sOverRideDurn As String
        Dim lFnRetVal As Short 
        Dim lOptions As Integer 
        
        oTrans = New MITAREXTransType

        sOverRideDurn = Nothing
        
        ReDim asRecSet(0, 0)

        With oTrans
            .Init()
            .Trans = "select"
            .Table = "event_resource_duration"
            .Columns = "duration"
            ' Single quotes in the resource and event IDs are doubled so they stay inside the
            ' SQL string literals.
            .Where = "where practice_id = '" & mcMisc.PracticeID & "'" & _
                     " and resource_id = '" & Replace(sResourceID, "'", "''") & "'" & _
                     " and event_id = '" & Replace(sEventID, "'", "''") & "'"
        End With

        lFnRetVal = mcMisc.Process (mcODBC.DBLoadArray(oTrans, asRecSet, lOptions, lRows))

        If lRows > 0 Then 
            ' Rows and columns from DBLoadArray are read from index 1. Row 1, column 1 is the
            ' single duration column of the first matching row.
            sOverRideDurn = asRecSet(1, 1)
        End If
        
        ' Returns Nothing when no row matches, so callers must handle a missing override.
        Return sOverRideDurn
        
        
    End Function

#End Region

    '********************************************************************************
    'Methods exposed to other objects
    '********************************************************************************
#Region "Publicly Exposed"
    '--------------------------------------------------------------------------------------------
    'Method to save component variables to global for access by frmReportHeadFoot (no form exists)
    '--------------------------------------------------------------------------------------------
    Public Sub ReportAddendum(ByRef acAddendum() As Epm.Components.Reports.Addendum.MITAREXRptAddendum) 
        Dim lRowctr As Integer 

        Erase macAddendum
        ' Rows are kept from index 1. Slot 0 is allocated but never filled. An upper bound of
        ' 0 leaves one empty slot, and a Nothing array fails in UBound.
        ReDim macAddendum(UBound(acAddendum))

        For lRowctr = 1 To UBound(acAddendum)
            macAddendum(lRowctr) = New MITAREXRptAddendum
            ' The entry created on the line above is replaced at once, so each slot holds
            ' whatever the caller's array holds at that index.
            macAddendum(lRowctr) = acAddendum(lRowctr)
        Next 
    End Sub

    
    '--------------------------------------------------------------------------------------------
    'Method to save component variables to global for access by frmReportHeadFoot (no form exists)
    '--------------------------------------------------------------------------------------------
    Public Sub ReportTempTables(ByRef acTempTbls() As Epm.Components.Reports.TempTables.BelraVo) 
        Dim lRowctr As Integer 
        Dim lMaxCtr As Integer 
        
        'NOTE:  the passed in temp table collection may include new temp tables used temporarily to speed
        '       processing.  This new user temp table entries will be maximized at the end of the collection
        '       and so will have an index higher than the number of rows in the temp table in process
        '       Don't store these rows!!!
        lMaxCtr = 0

        lMaxCtr = UBound(acTempTbls)

        'find the last row number in the collection storing only non workfile (aka not created to speed up processing) entries
        For lRowctr = 1 To lMaxCtr
            ' The For limit was read once when the loop started, so lowering lMaxCtr here does
            ' not shorten this pass and every entry up to the original upper bound is still
            ' checked.
            If acTempTbls(lRowctr).TempTblType = 101 Then
                ' This only counts the type 101 entries. The copy below keeps the first
                ' lMaxCtr rows, so it is correct only while those entries sit at the end of
                ' the collection. For example, an upper bound of 5 with rows 4 and 5 of type
                ' 101 gives 3, and rows 1 to 3 are stored.
                lMaxCtr = lMaxCtr - 1 
            End If 
        Next 
        
        ' Index 0 stays unused, matching the other 1-based collections in this class.
        ReDim macTempTbls(lMaxCtr)

        For lRowctr = 1 To lMaxCtr
            macTempTbls(lRowctr) = New BelraVo
            macTempTbls(lRowctr) = acTempTbls(lRowctr)
        Next 
            

    End Sub

    '--------------------------------------------------------------------------------------------
    'Method to save component variables to global for access by frmReportHeadFoot (no form exists)
    '--------------------------------------------------------------------------------------------
    Public Sub ReportColumns(ByRef acColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns) 
        Dim lRowctr As Integer 
        Dim lMaxCtr As Integer 

        lMaxCtr = UBound(acColumns)

        ' Slot 0 is left empty, and rows 1 to the upper bound are taken over as they are.
        ReDim macColumns(lMaxCtr)

        For lRowctr = 1 To lMaxCtr
            macColumns(lRowctr) = New MITAREXReportColumns
            macColumns(lRowctr) = acColumns(lRowctr)
        Next 
            

    End Sub

    '--------------------------------------------------------------------------------------------
    'Method to save component variables to global for access by frmReportHeadFoot (no form exists)
    '--------------------------------------------------------------------------------------------
    Public Sub ReportFilterFields(ByRef acFilterFields() As Epm.Components.Reports.FilterFields.MITAREXRptFilterFields) 
        Dim lRowctr As Integer 
        Dim lMaxCtr As Integer 

        lMaxCtr = UBound(acFilterFields)

        ' Slot 0 is left empty, and rows 1 to the upper bound are taken over as they are.
        ReDim macFilterFields(lMaxCtr)

        For lRowctr = 1 To lMaxCtr
            macFilterFields(lRowctr) = New MITAREXRptFilterFields
            macFilterFields(lRowctr) = acFilterFields(lRowctr)
        Next 
            

    End Sub
    
    '--------------------------------------------------------------------------------------------
    'Method to retrieve the addendum entries from frmReportHeadFoot
    '--------------------------------------------------------------------------------------------
    Public Sub GetAddendum(ByRef acAddendum() As Epm.Components.Reports.Addendum.MITAREXRptAddendum)
        ' mfrmReportHeadFoot is only created in Go, so this must not be called before Go has
        ' run at least once.
        mfrmReportHeadFoot.GetAddendum(acAddendum)
    End Sub

    'Show the requested report screen
    '-----------------------------------------------------------------------------------------------------------
    Public Sub Go()

        'register object with playbook
        mcPlaybook.MMRegObject(Me)

        ' All three screens are created again on every call, so settings from a screen shown
        ' earlier do not carry over.
        mfrmReportSave = new frmReportSave(mcMisc ,mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity )
        mfrmReportOptions = new frmReportOptions(mcMisc, mcODBC, mcPlaybook)
        mfrmReportHeadFoot = new frmReportHeadFoot(
                    mcMisc ,mcODBC,mcPlaybook,mcEventSettings, mcReportFunctions)

        ' myForm must match one of the three mode constants. Any other value only shows a
        ' message, and nothing is read back.
        Select Case myForm 
        Case ModeReportOptions
            with mfrmReportOptions 
                .ReportPrintLandscape     = mbLandscape
                .ReportPrintAlignment     = miReportAlign
                .ReportNegNumbersFormat   = miNegNumbers
                .ReportNumbersNoCents     = mbNumbersNoCents
                .ReportNumbersNoZeros     = mbNumbersNoZeros
                .ReportTextWrapping       = mbTextWrapping
                .ReportDoubleSpace        = mbDoubleSpace
                .ReportUpdateKBMReminders = mbUpdateKBMReminders
                .ReportName               = msReportName
                .ReportOrigName           = msReportOrigName
                .Go
                ' The caller window is told to refresh only when the options screen reports a
                ' change. None of the option values are read back here.
                If .RefreshReport Then
                    Call mcPlaybook.MMPostMessage(GalraNo.Epm.Components.Playbook.QBCalls.mmWRRefreshReportOptions, Nothing, CInt(mlCallerhWnd))
                End If 
            End With 
        Case ModeReportHeadFoot
            with mfrmReportHeadFoot 
                    
                .ReportHeader                       = mcHeader
                .ReportFooter                       = mcFooter
                ' The addendum array is passed as stored by ReportAddendum, so ReportAddendum
                ' should be called before Go in this mode.
                Call .ReportAddendum     (macAddendum)       
                .ReportAlwaysPrintHeader            = mbAlwaysPrintHdr
                .ReportAlwaysPrintFooter            = mbAlwaysPrintFoot
                .PrintRptDefinitions                = mbReportDefinitions
                .Go
                ' PrintRptDefinitions is the only value read back from this screen.
                mbReportDefinitions = .PrintRptDefinitions
            End With 
           
        Case ModeReportSave
            with mfrmReportSave 
                .ReportType = msReportType
                .ReportName = msReportName
                .EHRReport = mbEHRReport
                .Go
                ' User and security group lists change only when the save was confirmed.
                ' Otherwise the earlier values are kept.
                If .SaveReport Then
                    msRunUsers = .RunUsers
                    msModUsers = .ModUsers
                    msSaveUsers = .SaveUsers
                    msRunSecGroups = .RunSecGroups
                    msModSecGroups = .ModSecGroups
                    msSaveSecGroups = .SaveSecGroups
                End If 
            End With
        Case Else 
            Call mcMisc.ShowMessageBox("This screen has received incorrect parameters.", MsgBoxStyle.Exclamation, "")
        End Select 

        'unregister object with playbook
        mcPlaybook.MMUnRegObject(Me)

    End Sub

#End Region

End Class 
