' Sets up the form's type-ahead searches by binding each search controller to its text box,
' button, list box, timer and cancel button, then giving it a table, a filter, the columns to
' fetch and the column widths to show. Two searches read provider_mstr, fourteen read mstr_lists,
' and one reads payer_mstr. Each list box is first given the shared gcMisc and gcODBC objects. The
' enterprise and practice ids from gcMisc are placed into the filters, so the searches are limited
' to the current enterprise or practice. Each controller follows the same order: bind the
' controls, call SetDefault, apply the settings, then call Go.
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.App.Enums
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.BusinessModel.Enums
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.PopupMenu

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Search"
    ''' <summary>
    ''' Sets up all seventeen searches in one pass. Every filter is built here from gcMisc and one
    ''' enterprise preference, so the searches only pick up a changed enterprise, practice or
    ''' preference if this method runs again.
    ''' </summary>
    Private Sub InitSearch()
        ' The list box gets the shared gcMisc and gcODBC objects before it is handed to the
        ' controller below, so the controller is bound to a list box that already has them.
        With lstSearch
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        ' The primary care provider search uses txtPCP, cmdPrimaryCare, lstSearch and tmrSearch.
        ' cmdCancel is given as FormCancel here and in every other search in this method.
        With mcPrimaryCareSearch
            .TextBox = txtPCP
            .Button = cmdPrimaryCare
            .ListBox = lstSearch
            .Timer = tmrSearch
            .FormCancel = cmdCancel
            ' SetDefault comes after the controls are bound and before the layout and query
            ' settings. Keep new settings below this call and above Go so they keep the same order
            ' as the existing ones.
            .SetDefault()
            ' Both offsets are in twips. The tab control's pixel position is converted with
            ' VB6.PixelsToTwipsX and PixelsToTwipsY, and a fixed margin is added. At 96 DPI there
            ' are 15 twips per pixel, so a tabPerson.Left of 8 pixels gives 120 + 45 = 165, and a
            ' Top of 20 pixels gives 300 + 330 = 630. Every search in this method uses the same
            ' two offsets.
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            ' This is False for both provider searches. The fourteen user-defined list searches
            ' and the payer search set it to True.
            .SelectFromList = False
            ' Eight list rows are shown here, while TransMaxRecords below allows up to 30 rows to
            ' be fetched.
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "provider_mstr"
            ' The two pieces are joined into one WHERE clause that keeps only rows flagged 'Y' for
            ' primary care. The explicit IS NULL test is needed because in SQL a NULL delete_ind
            ' makes "delete_ind <> 'Y'" unknown rather than true. Without that test, providers
            ' whose delete_ind was never set would drop out of the results.
            .TransWhereBase = " where provider_type_pcp_ind = 'Y' and " & "(delete_ind is null or delete_ind <> 'Y') "
            ' Eight columns are fetched, in this order, and the column indexes used below count
            ' from 0 in this list, so provider_id is column 0 and description is column 1.
            .TransColumns = "provider_id,description, address_line_1, address_line_2,city,state,zip,country_id"
            ' The same TransFormat(3) = 63 setting is repeated on the dental and payer searches,
            ' which fetch the same eight-column layout.
            .TransFormat(3) = 63
            .TransMaxRecords = 30
            ' Typing is matched against column 1, the description. SearchModeBegin above is set on
            ' every search in this method.
            .SearchColumn = 1
            ' Only three display columns are configured, even though eight are fetched. Column 0,
            ' the id, gets a width of 0.
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            ' Go is called last, once the tables, filter, columns and widths are all set.
            .Go()
        End With
        ' The text box and its button are moved to the top of the z-order after Go, so no sibling
        ' control drawn over the same area covers them. Only the two provider searches do this.
        txtPCP.BringToFront()
        Me.cmdPrimaryCare.BringToFront()

        ' The primary dental provider search has its own list box, timer, text box and button, so
        ' it runs apart from the primary care search.
        With lstSearchDental
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcPrimaryDentalSearch
            .TextBox = txtPDP
            .Button = cmdPrimaryDental
            .ListBox = lstSearchDental
            .Timer = tmrSearchDental
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = False
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "provider_mstr"
            ' This uses the same table, columns and layout as the primary care search above, but
            ' without the provider_type_pcp_ind filter.
            .TransWhereBase = " where (delete_ind is null or delete_ind <> 'Y') "
            .TransColumns = "provider_id,description, address_line_1, address_line_2,city,state,zip,country_id"
            .TransFormat(3) = 63
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            .Go()
        End With
        ' As with the primary care search, txtPDP and cmdPrimaryDental are brought to the front
        ' after Go.
        Me.txtPDP.BringToFront()
        Me.cmdPrimaryDental.BringToFront()

        ' Fourteen near-identical blocks follow, one for each user-defined demographic list. Each
        ' controller uses the same index in the txtSearchUD, cmdUD, lstSearchUD and tmrSearchUD
        ' control arrays, and that index plus one becomes the list type suffix. For example, index
        ' 0 goes with mcClientDef1Search and 'ud_demo1'. Any change to the layout or filter has to
        ' be repeated in every block.
        With lstSearchUD(0)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef1Search
            .TextBox = txtSearchUD(0)
            .Button = cmdUD(0)
            .ListBox = lstSearchUD(0)
            .Timer = tmrSearchUD(0)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            ' Every user-defined list search sets SelectFromList to True, unlike the provider
            ' searches.
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            ' The filter keeps items of type 'ud_demo1' that are not flagged deleted and belong to
            ' the current enterprise. Replace doubles each single quote in gcMisc.EnterpriseID so
            ' the id stays inside its quoted SQL literal; an id of ab'c becomes 'ab''c' in the
            ' query. The same quoting is used in all fourteen list filters and in the practice
            ' filter of the payer search.
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo1' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            ' Only the item id and its description are fetched. Column 0, the id, is hidden by its
            ' zero width, and column 1 is both searched and shown.
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            ' The description column is 67 wide here, against 100 in the provider and payer
            ' searches.
            .ColumnWidth(1) = 67
            .Go()
        End With

        ' Index 1 goes with mcClientDef2Search and list type 'ud_demo2'. The rest of the block
        ' matches the first one.
        With lstSearchUD(1)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef2Search
            .TextBox = txtSearchUD(1)
            .Button = cmdUD(1)
            .ListBox = lstSearchUD(1)
            .Timer = tmrSearchUD(1)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo2' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(2)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef3Search
            .TextBox = txtSearchUD(2)
            .Button = cmdUD(2)
            .ListBox = lstSearchUD(2)
            .Timer = tmrSearchUD(2)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo3' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(3)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef4Search
            .TextBox = txtSearchUD(3)
            .Button = cmdUD(3)
            .ListBox = lstSearchUD(3)
            .Timer = tmrSearchUD(3)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo4' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        ' Index 4 goes with mcClientDef5Search and 'ud_demo5'. The offset of one between the array
        ' index and the list number holds through every block.
        With lstSearchUD(4)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef5Search
            .TextBox = txtSearchUD(4)
            .Button = cmdUD(4)
            .ListBox = lstSearchUD(4)
            .Timer = tmrSearchUD(4)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo5' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(5)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef6Search
            .TextBox = txtSearchUD(5)
            .Button = cmdUD(5)
            .ListBox = lstSearchUD(5)
            .Timer = tmrSearchUD(5)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo6' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(6)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef7Search
            .TextBox = txtSearchUD(6)
            .Button = cmdUD(6)
            .ListBox = lstSearchUD(6)
            .Timer = tmrSearchUD(6)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo7' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        ' Index 7 goes with mcClientDef8Search and 'ud_demo8'.
        With lstSearchUD(7)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef8Search
            .TextBox = txtSearchUD(7)
            .Button = cmdUD(7)
            .ListBox = lstSearchUD(7)
            .Timer = tmrSearchUD(7)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo8' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(8)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef9Search
            .TextBox = txtSearchUD(8)
            .Button = cmdUD(8)
            .ListBox = lstSearchUD(8)
            .Timer = tmrSearchUD(8)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo9' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(9)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef10Search
            .TextBox = txtSearchUD(9)
            .Button = cmdUD(9)
            .ListBox = lstSearchUD(9)
            .Timer = tmrSearchUD(9)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            ' When the number has two digits the literal grows to 'ud_demo10'. The filter still
            ' matches the whole list type exactly, with no prefix matching.
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo10' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(10)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef11Search
            .TextBox = txtSearchUD(10)
            .Button = cmdUD(10)
            .ListBox = lstSearchUD(10)
            .Timer = tmrSearchUD(10)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo11' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(11)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef12Search
            .TextBox = txtSearchUD(11)
            .Button = cmdUD(11)
            .ListBox = lstSearchUD(11)
            .Timer = tmrSearchUD(11)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo12' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        With lstSearchUD(12)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef13Search
            .TextBox = txtSearchUD(12)
            .Button = cmdUD(12)
            .ListBox = lstSearchUD(12)
            .Timer = tmrSearchUD(12)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo13' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        ' The last user-defined search uses array index 13 and list type 'ud_demo14'. A fifteenth
        ' list would need its own controller and a fifteenth element in each of the four control
        ' arrays.
        With lstSearchUD(13)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With
        With mcClientDef14Search
            .TextBox = txtSearchUD(13)
            .Button = cmdUD(13)
            .ListBox = lstSearchUD(13)
            .Timer = tmrSearchUD(13)
            .FormCancel = cmdCancel
            .SetDefault()
            .TextBoxLeftOffset = VB6.PixelsToTwipsX(tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(tabPerson.Top) + 330
            .SelectFromList = True
            .ListItems = 8
            .SearchMode = .mmSearchModeBegin
            .TransTables = "mstr_lists"
            .TransWhereBase = "WHERE mstr_list_type = 'ud_demo14' and " & "(delete_ind is null or delete_ind <> 'Y') and " & "enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
            .TransColumns = "mstr_list_item_id, mstr_list_item_desc"
            .TransMaxRecords = 30
            .SearchColumn = 1
            .Columns = 2
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .Go()
        End With

        ' The payer search list box gets the same shared gcMisc and gcODBC objects as the others
        ' before its controller is set up.
        With lstSearchUDS
            .MMMisc = gcMisc
            .MMODBC = gcODBC
        End With

        ' The primary medical coverage payer search uses txtSearchUDS, cmdSearchUDS, lstSearchUDS
        ' and tmrSearchUDS. Its offsets are the same as the other searches, reached through
        ' Me.tabPerson.
        With mcUDSPrimaryMedCovSearch
            .TextBox = txtSearchUDS
            .Button = cmdSearchUDS
            .ListBox = lstSearchUDS
            .Timer = tmrSearchUDS
            .FormCancel = cmdCancel
            .SetDefault()

            .TextBoxLeftOffset = VB6.PixelsToTwipsX(Me.tabPerson.Left) + 45
            .TextBoxTopOffset = VB6.PixelsToTwipsY(Me.tabPerson.Top) + 330

            .SelectFromList = True

            ' Ten rows are shown here, more than the eight used by every other search in this
            ' method.
            .ListItems = 10
            .SearchMode = .mmSearchModeBegin

            ' The enterprise preference picks between two queries, and False is passed as the
            ' second argument to GetEnterprisePref. When the preference is on, payers are limited
            ' to those linked to the current practice.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EligibilityRestrictViewPayers, False) Then
                .TransTables = "payer_mstr, practice_mstr_files pmf"
                ' The join through practice_mstr_files keeps a payer only if it has a row whose
                ' mstr_file_type is 'PY' and whose practice_id is the current practice. The
                ' practice id from gcMisc is quoted the same way as the enterprise id above. A
                ' payer with no such row does not appear, even if it is not flagged deleted.
                .TransWhereBase = "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " _
                    & "pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = payer_mstr.payer_id and " _
                    & "(delete_ind IS NULL or delete_ind <> 'Y')"
            Else
                ' With the preference off, every payer not flagged deleted can be found, whatever
                ' its practice links.
                .TransTables = "payer_mstr"
                .TransWhereBase = "where (delete_ind IS NULL or delete_ind <> 'Y')"
            End If
            ' The fetched columns follow the same eight-column order as the provider searches, so
            ' the TransFormat(3), SearchColumn and width settings below line up the same way, with
            ' payer_name as the searched column 1.
            .TransColumns = "payer_id,payer_name,address_line_1,address_line_2,city,state,zip,country_id"
            .TransFormat(3) = 63
            ' Up to 100 payer rows can be fetched, against 30 for every other search here.
            .TransMaxRecords = 100
            .SearchColumn = 1
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 100
            .ColumnWidth(2) = 7
            ' Go is called last, after the branch above has set TransTables and TransWhereBase, so
            ' the search runs with whichever of the two queries the preference chose.
            .Go()
        End With
    End Sub

#End Region
End Class
