' Holds part of the report filter form: it turns a numeric filter type into a configured
' SearchAddRemove object and runs its search, keeps the caller's column and temp-table arrays in
' form fields, and marks hidden entries in a list box. MMLoadSearchAddRemove reads the form's
' shared helpers mcMisc, mcODBC, mcPlaybook and mcReportProperties to build and tune each search.
' ReportColumns fills macColumns and miColumns, and ReportTempTables fills macTempTbls, so the
' form can use those arrays later. MMCheckListForHiddenEntries depends on pHide already holding
' the picture it puts on each hidden row.
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Shared.Licensing


Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

    'Updates this property if user changes Library/App filter

    ''' <summary>
    ''' Opens the search dialog for the given filter type
    ''' </summary>
    ''' <remarks>Assign the FilterAddRemove object with whatever is needed.</remarks>
    Private Sub MMLoadSearchAddRemove(ByRef yType As Byte, ByRef cListBox As Control, ByRef yRptType As Byte, Optional ByRef sFilterName As String = "")
        ' A new search object is built on every call from the form's shared misc, ODBC and
        ' playbook helpers, so no search settings carry over from an earlier filter.
        Dim oSearchAddRemove As SearchAddRemove
        oSearchAddRemove = New SearchAddRemove(mcMisc, mcODBC, mcPlaybook)

        ' The caller's list control is handed over before any mode is chosen, so it is set even
        ' for filter types that later hit an Exit Sub.
        oSearchAddRemove.ListPass = cListBox

        ' Each filter type code picks one search mode, and several codes share a mode, for example
        ' 13, 28, 30, 92, 93 and 97 all use HumanPayer_Contract. A few modes also need an extra
        ' setting such as a subgroup label, a transaction type, a library type or a filter name.
        Select Case yType
            Case 2
                oSearchAddRemove.Mode = AddRemoveSearchMode.FacilityGroupType
            Case 18
                oSearchAddRemove.Mode = AddRemoveSearchMode.DensityFlag
            Case 98
                oSearchAddRemove.Mode = AddRemoveSearchMode.Rate_Type_Schedule
            Case 65
                oSearchAddRemove.Mode = AddRemoveSearchMode.Rate_Type_Modifier
            Case 114
                oSearchAddRemove.Mode = AddRemoveSearchMode.FinancialContract
            Case 115
                oSearchAddRemove.Mode = AddRemoveSearchMode.ScreenContract
            Case 43
                ' IIf evaluates all its arguments, so the preference is read twice. When the
                ' stored label is Nothing the fixed text is used instead, so with no provider
                ' subgroup 1 label the dialog gets "Provider SubGrp 1".
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubGroupingDesc1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubGroupingDesc1, False), "Provider SubGrp 1")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Provider_SubGroups_1
            Case 44
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubGroupingDesc2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubGroupingDesc2, False), "Provider SubGrp 2")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Provider_SubGroups_2
            Case 62
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubGroupingDesc1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubGroupingDesc1, False), "Payer SubGrp 1")
                oSearchAddRemove.Mode = AddRemoveSearchMode.PayerSubGroups1
            Case 63
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubGroupingDesc2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PayerSubGroupingDesc2, False), "Payer SubGrp 2")
                oSearchAddRemove.Mode = AddRemoveSearchMode.PayerSubGroups2
            Case 7
                oSearchAddRemove.Mode = AddRemoveSearchMode.Analyst
            Case 96
                oSearchAddRemove.Mode = AddRemoveSearchMode.TaxCode
            Case 6
                ' The lookup type depends on the report type (yRptType) and not on the filter
                ' type.
                Dim yLookupType As Short
                Select Case yRptType
                    ' For example, yRptType 3 or 11 both give lookup type 130, and yRptType 28
                    ' gives 646.
                    Case 2 : yLookupType = 128
                        'Payer Provider Listing(UBO4 2)
                    Case 3, 11 : yLookupType = 130
                        'Payer Contract Information(3) and Human Payer Contract Information(11)
                    Case 4 : yLookupType = 131
                        'Stop Loss Limits(4)
                    Case 5 : yLookupType = 133
                        'Lock Contract to Guarantor(5)
                    Case 6 : yLookupType = 134
                        'Physical Therapy Self Pay(6)
                    Case 7 : yLookupType = 135
                        'Anesthesia Base Codes(7)
                    Case 8 : yLookupType = 136
                        'Non - Medicare MRA Patients. (8)
                    Case 10
                        ' Report type 10 is split by the report's display name. Only the two exact
                        ' names listed give a lookup type, and any other name leaves yLookupType
                        ' at its default of zero.
                        Select Case mcReportProperties.ReportName
                            Case "Provider Number Listing" : yLookupType = 12
                            Case "UB92 Payer/Location Information" : yLookupType = 6
                        End Select
                    Case 15 'Readmit Audit
                        yLookupType = 214
                    Case 28 'Referral Report 
                        yLookupType = 646
                    Case Else
                        ' A report type with no entry here shows a message and leaves before
                        ' SearchItems runs, so no search opens for it.
                        mcMisc.ShowMessageBox("Internal Reporting Error.  Invalid report type passed to insert routine.", vbExclamation, "")
                        Exit Sub
                End Select
                ' Every report type that gets past the inner Select ends in the generic lookup
                ' mode.
                oSearchAddRemove.Mode = AddRemoveSearchMode.GenericLookup
            Case 8
                oSearchAddRemove.Mode = AddRemoveSearchMode.AncillaryDepartment
            Case 11
                oSearchAddRemove.Mode = AddRemoveSearchMode.billing_Codes
            Case 15
                ' Codes 15, 16 and 17 share the financial mode and differ only in the transaction
                ' type letter: 15 gives "A", 16 gives "C" and 17 gives "R".
                oSearchAddRemove.TransType = "A"
                oSearchAddRemove.Mode = AddRemoveSearchMode.financial
            Case 16
                oSearchAddRemove.TransType = "C"
                oSearchAddRemove.Mode = AddRemoveSearchMode.financial
            Case 17
                oSearchAddRemove.TransType = "R"
                oSearchAddRemove.Mode = AddRemoveSearchMode.financial
            Case 12
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guarantors
            Case 41
                ' Location and reason code subgroups follow the same pattern as provider and payer
                ' subgroups: the enterprise preference label if it is set, otherwise a fixed
                ' fallback label.
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubGroupingDesc1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubGroupingDesc1, False), "Location SubGrp 1")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Location_Subgroup_1
            Case 42
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubGroupingDesc2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubGroupingDesc2, False), "Location SubGrp 2")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Location_Subgroup_2
            Case 74
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGroupingDesc1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGroupingDesc1, False), "Reason Code SubGrp 1")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Reason_Code_SubGroups_1
            Case 75
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGroupingDesc2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGroupingDesc2, False), "Reason Code SubGrp 2")
                oSearchAddRemove.Mode = AddRemoveSearchMode.Reason_Code_SubGroups_2
            Case 13, 28, 30, 92, 93, 97
                oSearchAddRemove.Mode = AddRemoveSearchMode.HumanPayer_Contract
            Case 14
                ' The library codes (14, 113, 19, 46, 47, 51, 52, 53, 73, 54) all use library
                ' mode, and only LibType tells them apart.
                oSearchAddRemove.LibType = LibraryType.AccountLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 113
                oSearchAddRemove.LibType = LibraryType.LocationLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 19
                oSearchAddRemove.LibType = LibraryType.SubAccountLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 46
                oSearchAddRemove.LibType = LibraryType.payerlibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 47
                oSearchAddRemove.LibType = LibraryType.ProviderLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 51
                oSearchAddRemove.LibType = LibraryType.PayerContractLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 52
                oSearchAddRemove.LibType = LibraryType.FinancialClassLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 53
                oSearchAddRemove.LibType = LibraryType.TransportLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 73
                oSearchAddRemove.LibType = LibraryType.CDMLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 54
                oSearchAddRemove.LibType = LibraryType.MedicalRecordLibrary
                oSearchAddRemove.Mode = AddRemoveSearchMode.library
            Case 55
                oSearchAddRemove.Mode = AddRemoveSearchMode.Diag_Proc_Code
            Case 45
                oSearchAddRemove.Mode = AddRemoveSearchMode.Department
            Case 49
                oSearchAddRemove.Mode = AddRemoveSearchMode.C_Account
            Case 20, 33
                oSearchAddRemove.Mode = AddRemoveSearchMode.Contract
            Case 3
                oSearchAddRemove.Mode = AddRemoveSearchMode.Facility
            Case 4
                oSearchAddRemove.Mode = AddRemoveSearchMode.FacilityGroup
            Case 5
                oSearchAddRemove.Mode = AddRemoveSearchMode.Location_Lock
            Case 21
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guarantor
            Case 22
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guarantor_SubType
            Case 23, 95
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guarantor_Type
            Case 24, 48
                oSearchAddRemove.Mode = AddRemoveSearchMode.Payors
            Case 25, 26, 39, 68, 69, 70, 71
                oSearchAddRemove.Mode = AddRemoveSearchMode.Payor_Contract
            Case 37
                oSearchAddRemove.Mode = AddRemoveSearchMode.ProviderType
            Case 100
                oSearchAddRemove.Mode = AddRemoveSearchMode.Ops_Analyst
            Case 27
                oSearchAddRemove.Mode = AddRemoveSearchMode.Provider
            Case 31
                oSearchAddRemove.Mode = AddRemoveSearchMode.C_Coded_Status
                ' Only codes 31 and 32 pass the caller's optional filter name to the search, so
                ' sFilterName has no effect for any other code.
                oSearchAddRemove.FilterName = sFilterName
            Case 32
                oSearchAddRemove.Mode = AddRemoveSearchMode.tdl_codes
                oSearchAddRemove.FilterName = sFilterName
            Case 34
                oSearchAddRemove.Mode = AddRemoveSearchMode.Transaction_Type
            Case 35
                oSearchAddRemove.Mode = AddRemoveSearchMode.Relation_Codes
            Case 109
                oSearchAddRemove.Mode = AddRemoveSearchMode.PermitNDC
            Case 36
                oSearchAddRemove.Mode = AddRemoveSearchMode.Revenue_Codes
            Case 38
                'rules out revenue task approval
                If mcReportProperties.ReportOrigName = "Task Approval" Then
                    oSearchAddRemove.Mode = AddRemoveSearchMode.TaskApprovalStatus
                Else
                    oSearchAddRemove.Mode = AddRemoveSearchMode.recordstatus
                End If
            Case 106
                oSearchAddRemove.Mode = AddRemoveSearchMode.Chart_Subgroups
            Case 40
                ' Codes 40, 110, 111 and 112 all open the same User mode and set nothing else.
                oSearchAddRemove.Mode = AddRemoveSearchMode.User
            Case 110
                oSearchAddRemove.Mode = AddRemoveSearchMode.User
            Case 111
                oSearchAddRemove.Mode = AddRemoveSearchMode.User
            Case 112
                oSearchAddRemove.Mode = AddRemoveSearchMode.User
            Case 104
                oSearchAddRemove.Mode = AddRemoveSearchMode.Financial_Account_User
            Case 105
                oSearchAddRemove.Mode = AddRemoveSearchMode.Location_User
            Case 50
                oSearchAddRemove.Mode = AddRemoveSearchMode.C_Account_Status
            Case 72
                oSearchAddRemove.Mode = AddRemoveSearchMode.Occurrence_Codes
            Case 56
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guaranter_Insurance_Codes
            Case 57
                oSearchAddRemove.Mode = AddRemoveSearchMode.Guaranter_Visit_Bill
            Case 58
                oSearchAddRemove.Mode = AddRemoveSearchMode.BilledPaid_Code
            Case 59
                oSearchAddRemove.Mode = AddRemoveSearchMode.GoalID
            Case 60
                oSearchAddRemove.Mode = AddRemoveSearchMode.GoalSpecialCode
            Case 61
                oSearchAddRemove.Mode = AddRemoveSearchMode.GoalUnitType
            Case 64, 94
                oSearchAddRemove.Mode = AddRemoveSearchMode.HumanPayer
            Case 66
                oSearchAddRemove.Mode = AddRemoveSearchMode.UBConditionCodes
            Case 67
                oSearchAddRemove.Mode = AddRemoveSearchMode.Non_Covered_Reason
            Case 91 'Risk Pool Contract
                oSearchAddRemove.Mode = AddRemoveSearchMode.Risk_Pool_Contract
            Case 82 'Net Revenue
                oSearchAddRemove.Mode = AddRemoveSearchMode.Net_Revenue_Contract_Type
            Case 90 'Risk Pool Account Group
                oSearchAddRemove.Mode = AddRemoveSearchMode.Risk_Pool_Account_Group
            Case 84 'Net Revenue Contract
                oSearchAddRemove.Mode = AddRemoveSearchMode.Net_Revenue_Contract
            Case 81
                oSearchAddRemove.Mode = AddRemoveSearchMode.GR_Type_Contract
            Case 85 'GR Contract
                oSearchAddRemove.Mode = AddRemoveSearchMode.GR_Contract
            Case 83 'Accommodation
                oSearchAddRemove.Mode = AddRemoveSearchMode.Accommodation_Contract_Type
            Case 79 'Blue Crosss Services
                oSearchAddRemove.Mode = AddRemoveSearchMode.Blue_Cross_Service
            Case 89 'Blue Crosss Services
                oSearchAddRemove.Mode = AddRemoveSearchMode.Pcs_Blue_Cross_Service
            Case 86 'UCC Provider
                oSearchAddRemove.Mode = AddRemoveSearchMode.Ucc_Provider
            Case 80 'Stop Loss
                oSearchAddRemove.Mode = AddRemoveSearchMode.Stop_Loss_Contract_Type
            Case 77 'Health Plan Label
                oSearchAddRemove.Mode = AddRemoveSearchMode.Health_Plan_Label
            Case 78 'Hospital Date Delay
                oSearchAddRemove.Mode = AddRemoveSearchMode.Hospital_Date_Delay
            Case 88 'Comp Med Roles
                oSearchAddRemove.Mode = AddRemoveSearchMode.Comp_Med_Roles
            Case 87 'UCC Contract
                oSearchAddRemove.Mode = AddRemoveSearchMode.Ucc_Contract
            Case 99
                oSearchAddRemove.Mode = AddRemoveSearchMode.Discount_Schedule
            Case 103
                oSearchAddRemove.Mode = AddRemoveSearchMode.BundleSpecialCodes
            Case 107 ' Shared Mtn Task Subgroup 1
                ' The task subgroup codes 107 and 108 use the same preference-or-fallback label
                ' rule as the other subgroup cases.
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SharedMtnTaskSubgroupDesc1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SharedMtnTaskSubgroupDesc1, False), "Task SubGrp 1")
                oSearchAddRemove.Mode = AddRemoveSearchMode.SharedMtnTaskSubgroup1
            Case 108 ' Shared Mtn Task Subgroup 2
                oSearchAddRemove.SubGroupingDesc = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SharedMtnTaskSubgroupDesc2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SharedMtnTaskSubgroupDesc2, False), "Task SubGrp 2")
                oSearchAddRemove.Mode = AddRemoveSearchMode.SharedMtnTaskSubgroup2
            ' Any code not listed returns here before SearchItems, so an unknown filter type does
            ' nothing beyond setting ListPass.
            Case Else

                'No proc currently exists for this filter
                Exit Sub

        End Select

        ' The search runs only after its mode and any extra settings have been assigned above.
        Call oSearchAddRemove.SearchItems()

        ' The reference is dropped right after the search, so nothing from this call stays on the
        ' form.
        oSearchAddRemove = Nothing
    End Sub
    ''' <summary>
    ''' Stores the caller's column array in macColumns and its upper bound in miColumns. Copying
    ''' starts at index 1, so element 0 of macColumns stays Nothing. If the caller's upper bound is
    ''' 0, the loop does not run. miColumns is a Short, so the upper bound must fit in that range.
    ''' </summary>
    Public Sub ReportColumns(ByRef cColumns() As MITAREXReportColumns)
        ' UBound gives the highest index, not the count: a five-entry array with indexes 1 to 5
        ' gives 5.
        miColumns = UBound(cColumns)
        ReDim macColumns(miColumns)
        For iCurrCol As Short = 1 To miColumns
            ' Each slot gets a new object, which the next line replaces with the caller's element.
            macColumns(iCurrCol) = New MITAREXReportColumns
            macColumns(iCurrCol) = cColumns(iCurrCol)
        Next iCurrCol
    End Sub

    ''' <summary>
    ''' Sizes macTempTbls to the caller's upper bound and assigns elements 1 to UBound. Element 0 is
    ''' left Nothing, and an array whose upper bound is 0 leaves the loop with nothing to do.
    ''' </summary>
    Public Sub ReportTempTables(ByRef cTempTbls() As BelraVo)
        ReDim macTempTbls(UBound(cTempTbls))

        'populate temp table variable on this side with values passed from frmReportList
        For i As Short = 1 To UBound(cTempTbls)
            ' The new object is replaced by the caller's element on the next line.
            macTempTbls(i) = New BelraVo
            macTempTbls(i) = cTempTbls(i)
        Next
    End Sub
    ''' <summary>
    ''' Marks each row whose column 1 text is exactly "Y" with the pHide picture. Rows with any
    ''' other value keep their current picture, so the method only adds icons and never removes
    ''' them.
    ''' </summary>
    Private Sub MMCheckListForHiddenEntries(ByRef cListBox As MITAREXListBox)
        'Loop through the listbox to find all the hidden entries

        Dim i As Short
        ' Rows run from 0 to ListCount - 1, so an empty list skips the loop.
        With cListBox
            For i = 0 To .ListCount - 1
                ' The picture goes into the same cell whose text holds the hidden flag.
                If .CellText(i, 1) = "Y" Then .CellPicture(i, 1, Nothing) = pHide
            Next i
        End With
    End Sub
End Class
