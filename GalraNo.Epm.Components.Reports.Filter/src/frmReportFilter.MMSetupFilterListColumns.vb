' Prepares one tab page of the report filter form for a chosen filter type. It renames the tab at
' index 4 plus iTable and rebuilds the column layout of the list box passed in: column count,
' widths and header texts. A single Select Case on yFilterType picks all of these. Several
' captions and headers are read from practice or enterprise preferences, with a fixed text used
' when the preference compares equal to Nothing. The configured branches start with Clear, so the
' method has to run before rows are loaded; calling it afterwards would discard them. It returns
' True when a listed case ran and False, after a message box, for any other type.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Functions.mcMisc
Imports GalraNo.Epm.Components.Odbc.mcODBC

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' yFilterType selects the branch, cListBox is the list to rebuild and iTable offsets the tab
    ''' index: iTable 0 renames tab page 4 and iTable 2 renames page 6. The caller must pass an
    ''' iTable for which page 4 + iTable exists. None of the three parameters is reassigned, so
    ''' ByRef returns nothing new to the caller, although the list box's rows, columns and headers
    ''' are changed in place.
    ''' </summary>
    Public Function MMSetupFilterListColumns(ByRef yFilterType As Byte, ByRef cListBox As MITAREXListBox, ByRef iTable As Short) As Boolean

        ' The result starts as False so that the Case Else path, which leaves through Exit
        ' Function, reports failure. Only falling out of the Select Case reaches the True
        ' assignment at the end.
        MMSetupFilterListColumns = False

        ' yFilterType is a Byte compared against epmFilterTypes members. Where a Case lists
        ' several members separated by commas, they all share that one branch. A value that
        ' matches no Case reaches Case Else.
        Select Case yFilterType
            Case epmFilterTypes.edrReportingPhysicians
                ' The caption is fixed text here. Column 5 gets the "NPI" header but no width
                ' assignment in this branch, so this method leaves its width unset.
                tabFilter.TabPages.Item(4 + iTable).Text = "Rendering Phys"
                With cListBox 'frmReportFilter.lbx4
                    ' Clear runs before the column settings in every branch that builds a layout.
                    ' Rows from the previously selected filter type are therefore gone before the
                    ' new column count and headers take effect.
                    .Clear()
                    ' The rendering and referring physician branches share one six-column
                    ' layout: hidden column 0, the picture column sized by
                    ' mcMisc.mmGrouchoPictureWidth, then last, first and middle name and NPI. Rows
                    ' loaded for either filter must follow that order.
                    .Columns = 6
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 47
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ColumnText(5) = "NPI"
                    ' Each configured branch ends by setting vertical scroll bars after its
                    ' columns are defined. This method never turns on horizontal scrolling.
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' Referring physicians build exactly the same column settings as the rendering branch
            ' above and differ only in the tab caption. A row format built for one filter fits the
            ' other only while both branches stay identical.
            Case epmFilterTypes.edrRefPhysicians
                tabFilter.TabPages.Item(4 + iTable).Text = "Referring Phys"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 6
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 47
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ColumnText(5) = "NPI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' Supervising physicians drop the NPI column. This leaves five columns, with middle
            ' name in column 4 as the last one and a width of 7 instead of 47. Rows for this
            ' filter therefore carry one value fewer than rendering and referring rows.
            Case epmFilterTypes.SupervisingPhysicians
                tabFilter.TabPages.Item(4 + iTable).Text = "Supervising Phys"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' MdaProviders and PayPrCodeFrom share this branch. Both show the caption "MDA
            ' Provider" and the same five-column name layout used for supervising physicians.
            Case epmFilterTypes.MdaProviders, epmFilterTypes.PayPrCodeFrom
                tabFilter.TabPages.Item(4 + iTable).Text = "MDA Provider"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.MidLevelPhysicians
                ' The caption comes from the practice preference
                ' MidLevelPhysRelationshipLabelPref. IIf evaluates both of its value arguments, so
                ' GetPracticePref is called twice on every run: once for the test and once for the
                ' returned value. "Mid-Level Phys" is used only when the preference compares equal
                ' to Nothing.
                tabFilter.TabPages.Item(4 + iTable).Text = CStr(IIf(mcODBC.GetPracticePref(PreferenceKeyID.MidLevelPhysRelationshipLabelPref, False) = Nothing, "Mid-Level Phys", mcODBC.GetPracticePref(PreferenceKeyID.MidLevelPhysRelationshipLabelPref, False)))
                ' The list layout matches the supervising branch, so among these five-column name
                ' filters only the caption differs.
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' Marketing plan types use the three-column picture layout. The text column gets a
            ' width of 67 instead of the 7 used by every other three-column picture-column branch
            ' in this method.
            Case epmFilterTypes.MarketingPlanType
                tabFilter.TabPages.Item(4 + iTable).Text = "Marketing Plan Type"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 67
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Marketing Plan Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ProvSubgrp1
                ' The enterprise preference ProviderSubgrouping1RelationshipLabelPref supplies
                ' both the tab caption and the column 2 header, with "Provider SubGrp 1" as the
                ' fallback. The IIf expression appears twice and evaluates both arguments each
                ' time, so the preference is read four times per run. A change to the label or
                ' fallback must be made in both expressions to keep caption and header matching.
                tabFilter.TabPages.Item(4 + iTable).Text = CStr(IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping1RelationshipLabelPref, False)), "Provider SubGrp 1"))
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    ' This header takes the IIf result without CStr, unlike the caption above. It
                    ' receives the Object that IIf returns and relies on implicit conversion on
                    ' assignment.
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping1RelationshipLabelPref, False)), "Provider SubGrp 1")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ProvSubgrp2
                ' This uses the same lookup and layout as ProvSubgrp1, keyed by
                ' ProviderSubgrouping2RelationshipLabelPref with the fallback "Provider SubGrp 2".
                ' Caption and header again each read the preference twice.
                tabFilter.TabPages.Item(4 + iTable).Text = CStr(IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping2RelationshipLabelPref, False)), "Provider SubGrp 2"))
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ProviderSubgrouping2RelationshipLabelPref, False)), "Provider SubGrp 2")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.Resource
                'ResourcesType
                tabFilter.TabPages.Item(4 + iTable).Text = "Resources"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 160
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = "Description"
                    .ColumnText(2) = "Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EventFilter
                ' Events use four columns with no picture column. After the zero-width column 0
                ' come a 267-wide event name, a 53-wide short form and a 7-wide duration column.
                tabFilter.TabPages.Item(4 + iTable).Text = "Events"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 267
                    .ColumnWidth(2) = 53
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = "Event"
                    .ColumnText(2) = "Short"
                    .ColumnText(3) = "Duration"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.CategoryFilter
                ' Categories use a two-column layout with no picture column: one value for the
                ' zero-width column 0 and one visible text column. Many later branches use the
                ' same two-column layout.
                tabFilter.TabPages.Item(4 + iTable).Text = "Categories"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Category"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.FinancialClassesFilter
                ' Financial classes and encounter-rate financial classes build the same
                ' three-column picture layout with the same "Financial Class" header. Only the tab
                ' caption, "Fin Classes" or "Enc Rate Fin Classes", tells the two apart.
                tabFilter.TabPages.Item(4 + iTable).Text = "Fin Classes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Financial Class"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EncRateFinancialClassesFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Enc Rate Fin Classes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Financial Class"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' This branch sizes column 1 with mcMisc.mmGrouchoPictureWidth, like the other
            ' picture-column layouts, but it assigns no text to column 1.
            Case epmFilterTypes.PracticeFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Practices"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(2) = "Practice"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PatientTypesFilter
                ' Patient types use the standard three-column picture layout: zero-width column 0,
                ' the picture column sized by mcMisc.mmGrouchoPictureWidth, and one 7-wide text
                ' column.
                tabFilter.TabPages.Item(4 + iTable).Text = "Patient Types"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Patient Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TransCodes
                ' Transaction code filters share the three-column picture layout. The general
                ' filter labels its text column "Transaction Code", while the adjustment, payment
                ' and refund variants that follow label it "Transaction Type".
                tabFilter.TabPages.Item(4 + iTable).Text = "Trans Codes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Transaction Code"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.AdjustmentTransCodes
                ' Adjustment, payment and refund transaction codes build identical lists and
                ' differ only in their tab captions.
                tabFilter.TabPages.Item(4 + iTable).Text = "Adj Trans Codes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Transaction Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PaymentTransCodes
                tabFilter.TabPages.Item(4 + iTable).Text = "Payment Trans Codes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Transaction Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.RefundTransCodes
                tabFilter.TabPages.Item(4 + iTable).Text = "Refund Trans Codes"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Transaction Type"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.LocationFilter
                ' The caption is set before the preferred-locations check so that the help
                ' control, when it is added, lands on a page that already shows "Locations".
                tabFilter.TabPages.Item(4 + iTable).Text = "Locations"

                'If LimitEPMReportLocations then any EPM report should have this text
                'except for Task Approval and Task Details report because they have Filter for Task Subgrouping for locations
                If gcSecurity.LimitEPMReportLocations And Not (mcReportProperties.ReportOrigName = "Task Approval" Or mcReportProperties.ReportOrigName = "Task Details") Then
                    ' When the preferred-locations limit applies, PrefLocationsFilterHelp is added
                    ' to the tab page renamed above. It is then given its mode, help text and
                    ' visibility before Go is called. Both sides of the And in the condition are
                    ' evaluated, so ReportOrigName is read even when LimitEPMReportLocations is
                    ' False. This method never removes the control from the page.
                    With tabFilter.TabPages.Item(4 + iTable)
                        .Controls.Add(PrefLocationsFilterHelp)
                        Me.PrefLocationsFilterHelp.Mode = TALBETRAHelp.HelpMode.ngTitleDisabled
                        Me.PrefLocationsFilterHelp.HelpText = "Please note that only data from the user's preferred locations will display in the report despite what values are selected in the locations filter."
                        Me.PrefLocationsFilterHelp.Visible = True
                        Me.PrefLocationsFilterHelp.Go()
                    End With
                End If

                ' Location rows use five columns: zero-width column 0, the picture column, a
                ' 333-wide location name, a second zero-width column 3 with no header, and the
                ' "Preferred" column 4. A row must supply five values in that order even though
                ' only three columns can be seen.
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 333
                    .ColumnWidth(3) = 0
                    .ColumnWidth(4) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Location"
                    .ColumnText(4) = "Preferred"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.LocSubgrp1
                ' Unlike the provider subgrouping captions, this caption is assigned straight from
                ' IIf without CStr and relies on implicit conversion from Object. The preference
                ' LocationSubgrouping1RelationshipLabelPref labels both the tab and column 2, with
                ' "Location SubGrp 1" as the fallback.
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1RelationshipLabelPref, False)), "Location SubGrp 1")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping1RelationshipLabelPref, False)), "Location SubGrp 1")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.LocSubgrp2
                ' This follows the LocSubgrp1 pattern, keyed by
                ' LocationSubgrouping2RelationshipLabelPref with the fallback "Location SubGrp 2".
                ' The preference is read four times per run.
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2RelationshipLabelPref, False)), "Location SubGrp 2")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.LocationSubgrouping2RelationshipLabelPref, False)), "Location SubGrp 2")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.RcSubgrp1
                ' Reason code subgroup 1 takes its caption and header from
                ' ReasonCodeSubGrp1RelationshipLabelPref, with the fallback "Reason Code SubGrp
                ' 1", in the three-column picture layout.
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp1RelationshipLabelPref, False)), "Reason Code SubGrp 1")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp1RelationshipLabelPref, False)), "Reason Code SubGrp 1")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.RcSubgrp2
                ' Reason code subgroup 2 mirrors subgroup 1 using
                ' ReasonCodeSubGrp2RelationshipLabelPref and the fallback "Reason Code SubGrp 2".
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp2RelationshipLabelPref, False)), "Reason Code SubGrp 2")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ReasonCodeSubGrp2RelationshipLabelPref, False)), "Reason Code SubGrp 2")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PrimPayers2Subgrp1
                ' Both payer subgroup branches read the PrimaryPayer2SubGrp preferences, falling
                ' back to "Payer SubGrp 1" or "Payer SubGrp 2". As with the other subgroup
                ' branches, the tab caption and the column 2 header always come from the same
                ' expression.
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp1RelationshipLabelPref, False)), "Payer SubGrp 1")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp1RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp1RelationshipLabelPref, False)), "Payer SubGrp 1")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PrimPayers2Subgrp2
                tabFilter.TabPages.Item(4 + iTable).Text = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp2RelationshipLabelPref, False)), "Payer SubGrp 2")
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp2RelationshipLabelPref, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PrimaryPayer2SubGrp2RelationshipLabelPref, False)), "Payer SubGrp 2")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.PrimaryPayers
                ' Six branches build the same four-column payer layout: primary, encounter-rate,
                ' responsible, general, secondary and tertiary payers. The primary medical
                ' coverage filter further down builds it too. The layout is the picture column, a
                ' 167-wide payer name and an address column, and only the tab caption differs.
                ' Rows loaded for any of these seven filters must follow one order.
                tabFilter.TabPages.Item(4 + iTable).Text = "Primary Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EncRatePrimaryPayers
                ' Encounter-rate payers use the shared payer layout, captioned "Enc Rate Payers".
                tabFilter.TabPages.Item(4 + iTable).Text = "Enc Rate Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ResponsiblePayers
                ' Responsible payers use the shared payer layout, captioned "Resp Payers".
                tabFilter.TabPages.Item(4 + iTable).Text = "Resp Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Payers
                ' The general payer filter uses the shared payer layout with the plain caption
                ' "Payers".
                tabFilter.TabPages.Item(4 + iTable).Text = "Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SecPayers
                ' Secondary payers use the shared payer layout, captioned "Secondary Payers".
                tabFilter.TabPages.Item(4 + iTable).Text = "Secondary Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TetPayers
                ' Tertiary payers use the shared payer layout, captioned "Tertiary Payers".
                tabFilter.TabPages.Item(4 + iTable).Text = "Tertiary Payers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            ' Twelve filter types share this branch: PrintPrevLibraries, the Brc letter, report
            ' and event types, the three Eob library types and TransCodeMessageLibraries. All of
            ' them show the single caption "Libraries" and a "Library Name" column, so the tab
            ' does not show which kind of library was loaded.
            Case epmFilterTypes.PrintPrevLibraries, epmFilterTypes.BrcLetters,
                epmFilterTypes.BrcReports, epmFilterTypes.BrcReviewEvent,
                epmFilterTypes.BrcFollowupLetters,
                epmFilterTypes.BrcInitialLetters, epmFilterTypes.BrcMiscLetters,
                epmFilterTypes.EobPrintLibraries, epmFilterTypes.EobCommentLibraries,
                epmFilterTypes.EobTranCommentLibraries,
                epmFilterTypes.BrcAppealsEvent, epmFilterTypes.TransCodeMessageLibraries
                tabFilter.TabPages.Item(4 + iTable).Text = "Libraries"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Library Name"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

                'Denials Reason Code
            Case epmFilterTypes.DenReasonCodes, epmFilterTypes.CpReasonCodes
                ' Denial and CP reason codes share this six-column layout. It is the only picture
                ' layout here where the picture column sits at index 2 instead of 1, after two
                ' zero-width columns. Rows for these filters need two leading values before the
                ' picture cell, then the code (80 wide), the description (160 wide) and the
                ' library.
                tabFilter.TabPages.Item(4 + iTable).Text = "Reason Codes"

                'set column for Reason Code and Reason Code Desc
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 6
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(3) = 80
                    .ColumnWidth(4) = 160
                    .ColumnWidth(5) = 7
                    .ColumnText(2) = Nothing
                    .ColumnText(3) = "Reason Code"
                    .ColumnText(4) = "Reason Code Desc"
                    .ColumnText(5) = "Library"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

                'For Contracts
            Case epmFilterTypes.ContractLibraries
                ' Contract libraries get their own "Contracts" caption but build the same
                ' three-column "Library Name" layout as the shared library branch above.
                tabFilter.TabPages.Item(4 + iTable).Text = "Contracts"

                'set column for Contracts
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Library Name"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.PrimaryPhysician
                ' Primary physician rows put the whole name in one 120-wide column and the NPI in
                ' column 3. Column 4 is 7 wide with an empty header text rather than Nothing.
                tabFilter.TabPages.Item(4 + iTable).Text = "Primary Physician"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Primary Phys Name"
                    .ColumnText(3) = "NPI"
                    .ColumnText(4) = ""
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.RecallPlans
                ' Recall plans use four columns: the picture column, a 200-wide plan name and a
                ' practice column.
                tabFilter.TabPages.Item(4 + iTable).Text = "Recall Plans"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 200
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Recall Plans"
                    .ColumnText(3) = "Practice"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SimFilter, epmFilterTypes.EncRateServiceItems
                ' SimFilter and EncRateServiceItems share one layout and differ only in the
                ' caption, which is chosen by testing yFilterType again inside the branch. There
                ' is no picture column: column 1 holds the SIM (107 wide) and column 2 its
                ' description (160 wide). Unlike most branches, no 7-wide trailing column is set.
                If yFilterType = epmFilterTypes.EncRateServiceItems Then
                    tabFilter.TabPages.Item(4 + iTable).Text = "Enc Rate Service Items"
                Else
                    tabFilter.TabPages.Item(4 + iTable).Text = "Service Items"
                End If
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 107
                    .ColumnWidth(2) = 160
                    .ColumnText(1) = "SIM"
                    .ColumnText(2) = "SIM Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PatientFilter
                ' Patient and guarantor names share a four-column layout without a picture column.
                ' Last and first name are 120 wide each and middle name is in column 3.
                tabFilter.TabPages.Item(4 + iTable).Text = "Patient Name"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 120
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First"
                    .ColumnText(3) = "Middle"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PatientStatusFilter
                ' Patient status uses the standard three-column picture layout with a "Patient
                ' Status Desc" header.
                tabFilter.TabPages.Item(4 + iTable).Text = "Patient Status"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Patient Status Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.GuarantorFilter
                ' Guarantor rows follow the same column order as patient rows; only the caption
                ' differs.
                tabFilter.TabPages.Item(4 + iTable).Text = "Guarantor Name"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 120
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First"
                    .ColumnText(3) = "Middle"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.CreatorFilter
                ' Six filters use this four-column user layout: creator, completed by, created by,
                ' modified by, posted by and scanned by. It has a zero-width column 0 with an
                ' explicit Nothing header, last name at 200, first name at 133, and MI.
                tabFilter.TabPages.Item(4 + iTable).Text = "Creator"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.CompletedByFilter
                ' Completed-by uses the shared user layout described at the creator branch.
                tabFilter.TabPages.Item(4 + iTable).Text = "Completed By"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With

            Case epmFilterTypes.AllergyTypes
                'AllergyType
                tabFilter.TabPages.Item(4 + iTable).Text = "Allergy Types"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.AssignedToFilter
                ' Assigned-to rows have three zero-width leading columns before the visible
                ' practice, group or last name, first name and MI columns. Each row therefore
                ' needs seven values, more than any other layout in this method.
                tabFilter.TabPages.Item(4 + iTable).Text = "Assigned To"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 7
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 0
                    .ColumnWidth(3) = 133
                    .ColumnWidth(4) = 133
                    .ColumnWidth(5) = 100
                    .ColumnWidth(6) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = Nothing
                    .ColumnText(3) = "Practice"
                    .ColumnText(4) = "Group/Last Name"
                    .ColumnText(5) = "First Name"
                    .ColumnText(6) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SignificantEventFilter
                ' Several branches build the same two-column layout seen for allergy types: a
                ' zero-width column 0 with a Nothing header and one visible text column. They are
                ' significant event messages, the SIM and contract exceptions, the five task
                ' filters that follow and the recalc message filter. Only the caption and header
                ' text differ.
                tabFilter.TabPages.Item(4 + iTable).Text = "Sig Events Msgs"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Message"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SimExceptionsFilter
                ' SIM exceptions and contract exceptions both label their visible column
                ' "Exception".
                tabFilter.TabPages.Item(4 + iTable).Text = "SIM Exception"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Exception"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ContractExceptionsFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Contract Exception"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Exception"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
                'Task Management Filters
            Case epmFilterTypes.TaskTypeFilter
                ' The task type, status, priority, source type and approval filters differ only in
                ' caption and in the description header of column 1.
                tabFilter.TabPages.Item(4 + iTable).Text = "Task Type"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Task Type Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TaskStatusFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Task Status"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Status Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TaskPriorityFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Task Priority"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Priority Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TaskSourceTypeFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Task Source Type"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Source Type Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TaskApprovalFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Approval Status"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Approval Status Desc"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.DiagnosisCategory
                ' Diagnosis categories and both diagnosis subgroup filters give column 0 the
                ' header "Code" while its width stays 0. Only the description column is visible,
                ' so a header set on column 0 does not make that column show.
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis Category"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = "Code"
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.DiagnosisCodes
                ' The four diagnosis code filters share one layout: two zero-width leading
                ' columns, then code and description at 80 wide each. Only the captions differ, so
                ' rows for all four need two leading values before the code.
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis Codes"
                With cListBox ' frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 80
                    .ColumnWidth(3) = 80
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Code"
                    .ColumnText(3) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Diagnosis1Codes
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis 1 Codes"
                With cListBox ' frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 80
                    .ColumnWidth(3) = 80
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Code"
                    .ColumnText(3) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Diagnosis2Codes
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis 2 Codes"
                With cListBox ' frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 80
                    .ColumnWidth(3) = 80
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Code"
                    .ColumnText(3) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Diagnosis3Codes
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis 3 Codes"
                With cListBox ' frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 80
                    .ColumnWidth(3) = 80
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Code"
                    .ColumnText(3) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Diag1Subgrp
                ' Diagnosis subgroup 1 and 2 repeat the diagnosis category layout, with the same
                ' "Code" header on the zero-width column 0.
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis SubGroup 1"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = "Code"
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.Diag2Subgrp
                tabFilter.TabPages.Item(4 + iTable).Text = "Diagnosis SubGroup 2"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = "Code"
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SlidingFeeSchedules
                ' Sliding fee schedules use the two-column layout with a Nothing header on column
                ' 0.
                tabFilter.TabPages.Item(4 + iTable).Text = "Sliding Fee Schedules"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Sliding Fee Schedules"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.FinancialAssistCodes
                ' FinancialAssistCodes shows the same caption and header text as the sliding fee
                ' schedule branch above, but adds one more zero-width column. Its rows carry two
                ' leading values before the visible text instead of one.
                tabFilter.TabPages.Item(4 + iTable).Text = "Sliding Fee Schedules"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Sliding Fee Schedules"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
                'Pat Demo Filters

            Case epmFilterTypes.ClaimFormFilter
                ' Claim forms label the zero-width column 0 "code". The AutoLetterClaimFilter
                ' branch below uses the same caption "Claim Forms" and header "Claim Form" but
                ' labels column 0 "ID", so the two tabs look the same on screen.
                tabFilter.TabPages.Item(4 + iTable).Text = "Claim Forms"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "code"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Claim Form"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ClaimTypeFilter
                ' Claim types use the two-column layout with a Nothing header on column 0 and
                ' "Claim Types" as the visible header.
                tabFilter.TabPages.Item(4 + iTable).Text = "Claim Types"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Claim Types"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.AutoLetterClaimFilter
                ' The automatic letter claim filter shares the claim form caption and header. Only
                ' the header text of its zero-width column 0 differs from ClaimFormFilter.
                tabFilter.TabPages.Item(4 + iTable).Text = "Claim Forms"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Claim Form"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EmployerFilter
                ' Employer, employee status and occupation, and most of the patient demographic
                ' filters that follow, use the two-column ID layout: a zero-width column 0 headed
                ' "ID" and a 7-wide visible text column. They differ only in caption and visible
                ' header.
                tabFilter.TabPages.Item(4 + iTable).Text = "Employer"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Employer"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EmployeeStatusFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Employee Status"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Employee Status"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.OccupationFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Occupation"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Occupation"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.DepartmentFilter, epmFilterTypes.EncRateDepartmentFilter
                ' DepartmentFilter and EncRateDepartmentFilter share one layout. yFilterType is
                ' tested twice, once for the caption and once for the column 1 header, so each
                ' variant shows its own name in both places.
                If yFilterType = epmFilterTypes.EncRateDepartmentFilter Then
                    tabFilter.TabPages.Item(4 + iTable).Text = "Enc Rate Department"
                Else
                    tabFilter.TabPages.Item(4 + iTable).Text = "Department"
                End If

                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    If yFilterType = epmFilterTypes.EncRateDepartmentFilter Then
                        .ColumnText(1) = "Enc Rate Department"
                    Else
                        .ColumnText(1) = "Department"
                    End If

                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PatientProvidersFilter
                ' Patient providers use the rendering physician column order, but here column 5
                ' (NPI) gets an explicit width of 47 along with its header.
                tabFilter.TabPages.Item(4 + iTable).Text = "Patient Providers"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 6
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 120
                    .ColumnWidth(3) = 120
                    .ColumnWidth(4) = 47
                    .ColumnWidth(5) = 47
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First"
                    .ColumnText(4) = "Middle"
                    .ColumnText(5) = "NPI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.CreatedByFilter
                ' Created-by, modified-by, posted-by and scanned-by repeat the creator layout
                ' exactly, so a single row format serves all of them.
                tabFilter.TabPages.Item(4 + iTable).Text = "Created By"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ModifiedByFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Modified By"
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PostedByFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Posted By"
                With cListBox
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ScannedByFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Scanned By"
                With cListBox
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 200
                    .ColumnWidth(2) = 133
                    .ColumnWidth(3) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Last Name"
                    .ColumnText(2) = "First Name"
                    .ColumnText(3) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ApproverFilter
                ' Approver rows add a second zero-width column before the names. They carry five
                ' values rather than the four of the other user filters, with last name moved to
                ' column 2.
                tabFilter.TabPages.Item(4 + iTable).Text = "Approver"
                With cListBox
                    .Clear()
                    .Columns = 5
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 200
                    .ColumnWidth(3) = 133
                    .ColumnWidth(4) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Last Name"
                    .ColumnText(3) = "First Name"
                    .ColumnText(4) = "MI"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.SchoolBasedHealthCenterFilter
                ' School based health center, tribal affiliation, migrant worker status, race,
                ' homeless status, blood quantum, language barrier, ethnicity, IHS eligibility,
                ' public housing primary care, tribal classification and descendancy all use the
                ' two-column ID layout. Only their captions differ.
                tabFilter.TabPages.Item(4 + iTable).Text = "School Based Health Center"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TribalAffiliationFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Tribal Affiliation"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.MigrantWorkerStatusFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Migrant Worker Status"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.RaceFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Race"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.HomelessStatusFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Homeless Status"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.BloodQuantumFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Blood Quantum"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.LanguageBarrierFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Language Barrier"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.EthnicityFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Ethnicity"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.IHSEligibilityFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "IHS Eligibility"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PublicHousingPrimaryCareFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Public Housing Primary Care"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.VeteranStatusFilter
                ' Veteran status is the one list among the surrounding ID-layout demographic
                ' branches that heads its zero-width column 0 "Code" instead of "ID".
                tabFilter.TabPages.Item(4 + iTable).Text = "Veteran Status"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "Code"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TribalClassificationFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Tribal Classification"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PrimaryMedicalCoverageFilter
                ' Primary medical coverage uses the shared four-column payer layout, so its rows
                ' follow the same order as the payer filters.
                tabFilter.TabPages.Item(4 + iTable).Text = "Primary Medical Coverage"
                With cListBox
                    .Clear()
                    .Columns = 4
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = mcMisc.mmGrouchoPictureWidth
                    .ColumnWidth(2) = 167
                    .ColumnWidth(3) = 7
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = "Payer Name"
                    .ColumnText(3) = "Address"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.DescendancyFilter
                tabFilter.TabPages.Item(4 + iTable).Text = "Descendancy"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "ID"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.PatientDemoZipCodeFilter
                ' Zip code is the only layout in this method where column 0 has a nonzero width.
                ' Zip is 120 wide, city 180 and state is in column 2, so rows carry no zero-width
                ' leading value.
                tabFilter.TabPages.Item(4 + iTable).Text = "Zip Code"
                With cListBox
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 120
                    .ColumnWidth(1) = 180
                    .ColumnWidth(2) = 7
                    .ColumnText(0) = "Zip"
                    .ColumnText(1) = "City"
                    .ColumnText(2) = "State"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ProviderSpecialty
                ' Provider specialty uses the two-column layout with "Code" on the zero-width
                ' column 0 and a visible description.
                tabFilter.TabPages.Item(4 + iTable).Text = "Provider Specialty"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "Code"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.ProviderTitle
            ' ProviderTitle has an empty branch. The tab caption and list box stay exactly as they
            ' were, Clear is not called, and because Case Else is not reached the function still
            ' returns True.
            Case epmFilterTypes.ProviderLicence
                ' The provider licence filter uses the same two-column Code/Description layout as
                ' provider specialty.
                tabFilter.TabPages.Item(4 + iTable).Text = "Provider Licence"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnText(0) = "Code"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.RecalcMessageFilter
                ' The recalc message filter uses the two-column layout with a Nothing header on
                ' column 0 and a "Message" column.
                tabFilter.TabPages.Item(4 + iTable).Text = "Recalc Message"
                With cListBox
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = "Message"
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TasksSubgrp1
                ' The task subgrouping caption and column 2 header come from the enterprise
                ' preference TaskSubgrouping1RelationshipLabel, with "Task Subgrouping 1" as the
                ' fallback. The layout has two zero-width columns and then the labelled column,
                ' with no picture column. Each expression evaluates GetEnterprisePref twice
                ' through IIf.
                tabFilter.TabPages.Item(4 + iTable).Text = CStr(IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1RelationshipLabel, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1RelationshipLabel, False)), "Task Subgrouping 1"))
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1RelationshipLabel, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping1RelationshipLabel, False)), "Task Subgrouping 1")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case epmFilterTypes.TasksSubgrp2
                ' Task subgrouping 2 mirrors subgrouping 1 using TaskSubgrouping2RelationshipLabel
                ' and the fallback "Task Subgrouping 2".
                tabFilter.TabPages.Item(4 + iTable).Text = CStr(IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2RelationshipLabel, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2RelationshipLabel, False)), "Task Subgrouping 2"))
                With cListBox 'frmReportFilter.lbx4
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 0
                    .ColumnWidth(1) = 0
                    .ColumnWidth(2) = 7
                    .ColumnText(0) = Nothing
                    .ColumnText(1) = Nothing
                    .ColumnText(2) = IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2RelationshipLabel, False) <> Nothing, (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TaskSubgrouping2RelationshipLabel, False)), "Task Subgrouping 2")
                    .ScrollBars = ListBoxScrollBarConstants.sbVertical
                End With
            Case Else
                ' Any filter type not listed above, including a Byte with no matching
                ' epmFilterTypes member, shows this internal error box and leaves through Exit
                ' Function with the result still False. Neither the tab caption nor the list box
                ' is touched on this path.
                mcMisc.ShowMessageBox("Internal Error setting up Filter List Columns.", MsgBoxStyle.Exclamation, "")
                Exit Function
        End Select

        ' Reached after every listed branch, including the empty ProviderTitle one. True therefore
        ' means that a matching case ran, not that a layout was built.
        MMSetupFilterListColumns = True

    End Function

End Class
