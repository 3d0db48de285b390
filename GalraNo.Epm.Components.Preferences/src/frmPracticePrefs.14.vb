' Fills the practice preference form's combos and grids from database queries and maps stored
' preference values back onto those controls. Each loader rebuilds the shared mcTrans query object
' with Init before setting its parts, passes it to gcOdbc.DBLoadArray, and walks the returned
' array from row 1. Some loaders depend on each other. LoadSystemIDs reads the two
' performing-entity grids that LoadSelectedPerformingEntities fills. LoadDefaultReports reads the
' report system and default printer combos that LoadSystemIDs and LoadOMDefaultPrinters fill.
' GetTitleBarInfo only finds codes after LoadTitleBarChoices has loaded the four title bar combos.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Returns True for a blank entry or for a 10- or 15-character digit string that passes a
    ''' doubled-digit mod-10 check, and False for any other length. Text that cannot be converted to
    ''' digits raises an error, which the handler reports, and the function then returns the Boolean
    ''' default, False.
    ''' </summary>
    Public Function IsValidNPI(ByVal sNPI As String) As Boolean

        Dim nIndex As Short
        Dim nTotal As Short
        Dim sMod As String
        Dim sChar As String

        On Error GoTo hError

        ' A blank or whitespace-only value counts as valid, so the preference can be left empty.
        If Trim(sNPI) = vbNullString Then
            IsValidNPI = True
            Exit Function
        End If

        ' A space or hyphen counts as a separator only if its first occurrence is after the first
        ' character. A space takes priority over a hyphen.
        If InStr(1, sNPI, " ") > 1 Then
            sChar = " "
        Else
            If InStr(1, sNPI, "-") > 1 Then
                sChar = "-"
            End If
        End If
        ' Only the first separator is removed. A value such as "123-456-7893" keeps its second
        ' hyphen, which later fails digit conversion and goes to the error handler.
        If InStr(1, sNPI, sChar) > 1 Then
            Dim sTemp As String = String.Concat(Strings.Left(sNPI, InStr(1, sNPI, sChar) - 1), Strings.Right(sNPI, Len(sNPI) - InStr(1, sNPI, sChar)))
            sNPI = sTemp
        End If

        ' The length is checked after the separator is removed, so "12345 67893" is measured as 10
        ' characters.
        If Not (Len(sNPI) = 10) And Not (Len(sNPI) = 15) Then
            IsValidNPI = False
            Exit Function
        End If

        ' Walks from the last character toward the front in pairs. Each digit at nIndex is added
        ' as-is, and the digit before it is doubled. For "1234567893" the pairs add 3+9, 8+5, 6+1,
        ' 4+6 and 2+2, which gives 46. Adding 24 makes 70, which is a multiple of 10, so the
        ' result is True.
        For nIndex = Len(sNPI) To 2 Step -2
            nTotal = nTotal + CShort(Mid(sNPI, nIndex, 1))
            ' Under Option Strict Off the character is multiplied as a number and stored back as
            ' text. A doubled digit of 0 to 18 then contributes its first digit, plus its second
            ' digit when it has two, so 9 gives "18", which adds 1+8.
            sMod = Mid(sNPI, nIndex - 1, 1) * 2
            nTotal = nTotal + CShort(Strings.Left(sMod, 1))
            If Len(sMod) > 1 Then
                nTotal = nTotal + CShort(Strings.Right(sMod, 1))
            End If
        Next nIndex

        ' With 15 characters the paired loop stops at position 2, so the first digit is added here
        ' without doubling.
        If (Len(sNPI)) Mod 2 = 1 Then
            nTotal = nTotal + CShort(Strings.Left(sNPI, 1))
        End If

        ' Only 10-digit values receive this fixed 24 before the mod-10 test. 15-digit values are
        ' checked on their own digits.
        If Len(sNPI) = 10 Then
            nTotal = nTotal + 24
        End If

        If nTotal Mod 10 = 0 Then
            IsValidNPI = True
        Else
            IsValidNPI = False
        End If

        Exit Function
' Reports the failure under the "modSupport" label rather than this form's type name.
hError:
        gcMisc.MMErrorMsg(Err, ("modSupport"), ("IsValidNPI"))

    End Function

    ''' <summary>
    ''' Lists the practice's lab reports for one report system and selects that system's printer in
    ''' cboOMDefaultPrinter. PreviousSystemID overrides the system selected in cboOMReportSystem.
    ''' When there are no reports, the printer combo is reset to its first entry and disabled.
    ''' </summary>
    Private Sub LoadDefaultReports(Optional ByVal PreviousSystemID As String = Nothing)
        Dim RsCount As Short
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim LoadReports As Boolean
        Dim RecIndex As Integer

        Dim dgFolderBrowser As New FolderBrowserDialog

        Try

            LoadReports = False

            RecArray = Nothing
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "lab_reports "
                .VarColumns = "report_name, system_id "
                .Where = " where practice_id = '" & gcMisc.PracticeID & "' and system_id = '"
                ' VB compares a string with Nothing as if it were "", so an empty PreviousSystemID
                ' also falls back to the combo's selected system.
                If PreviousSystemID = Nothing Then
                    .Where = .Where & cboOMReportSystem.ItemData(cboOMReportSystem.SelectedIndex) & "'"
                Else
                    .Where = .Where & PreviousSystemID & "'"
                End If
                ' DBLoadArray returns RecArray indexed by column, then row, both starting at 1.
                ' RecCount is the number of rows.
                gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))
            End With

            mclstDefaultReports.Clear()
            ' An empty result also skips the printer lookup below. Index 0 is the blank row that
            ' LoadOMDefaultPrinters puts first.
            If RecCount = 0 Then
                If cboOMDefaultPrinter.Items.Count > 0 Then
                    cboOMDefaultPrinter.SelectedIndex = 0
                End If

                cboOMDefaultPrinter.Enabled = False
                Exit Sub

            Else
                cboOMDefaultPrinter.Enabled = True
                ' Grid rows are 0-based while array rows are 1-based, so row RecIndex is written
                ' to item RecIndex - 1. Column 0 is left blank, and the name and system id go in
                ' columns 1 and 2.
                For RecIndex = 1 To RecCount
                    With mclstDefaultReports
                        .AddItem(vbNullString, -333)
                        .CellText(RecIndex - 1, 1) = RecArray(1, RecIndex)
                        .CellText(RecIndex - 1, 2) = RecArray(2, RecIndex)
                    End With
                Next RecIndex
            End If

            ' Finds the distinct printer aliases that this system's reports use. Only the first
            ' returned value is used to pick the printer.
            With mcTrans
                .Init()
                .Trans = "select distinct"
                .Table = "lab_reports lr inner join report_printers rp on lr.printer_id = rp.id"
                .VarColumns = " rp.alias, lr.printer_id  "
                .Where = "where system_id = '" & If(PreviousSystemID = Nothing, CStr(cboOMReportSystem.ItemData(cboOMReportSystem.SelectedIndex)), PreviousSystemID) & "' and (practice_id = '" & gcMisc.PracticeID & "')"
            End With

            ReDim moTrans(1)
            moTrans(1) = cboOMDefaultPrinter

            ' moTrans carries cboOMDefaultPrinter into DBTransSingle together with the query. The
            ' first result column is then read back from mcTrans.Vars(1).
            gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
            ' If no alias came back, the blank first entry is selected. Otherwise the combo is
            ' searched for the alias.
            If (mcTrans.Vars(1) = "") And (cboOMDefaultPrinter.Items.Count > 0) Then
                cboOMDefaultPrinter.SelectedIndex = 0
            Else
                gcMisc.ComboFindString((cboOMDefaultPrinter), mcTrans.Vars(1), Nothing)
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "LoadDefaultReports")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds cboOMDefaultPrinter from report_printers, with the printer alias as text and the id
    ''' as ItemData.
    ''' </summary>
    Private Sub LoadOMDefaultPrinters()
        Dim RecArray(,) As String
        Dim RsCount As Short
        Dim RecCount As Long
        Dim RecIndex As Integer
        Try
            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "report_printers "
                .Columns = "'' AS alias , NULL AS id "
                ' The UNION in the Where text adds one row with an empty alias and NULL id. ORDER
                ' BY alias puts that row first. Because the row selects constants from
                ' report_printers, it appears only when that table has at least one row.
                .Where = " UNION SELECT alias, id from report_printers "
                .OrderBy = "ORDER BY alias"
            End With
            RecArray = Nothing
            gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))
            cboOMDefaultPrinter.Clear()
            For RecIndex = 1 To RecCount
                ' Combo positions are 0-based, so array row RecIndex maps to position RecIndex -
                ' 1. No separate blank item is added, because the query already supplies one.
                cboOMDefaultPrinter.AddItem(RecArray(1, RecIndex), -1)
                cboOMDefaultPrinter.ItemData(RecIndex - 1) = RecArray(2, RecIndex)
            Next RecIndex
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, TypeName(Me), "LoadOMDefaultPrinters")
        End Try

    End Sub

    ''' <summary>
    ''' Fills cboDefaultPharmInterface with the external systems of type Pharmacy, sorted by name.
    ''' The name is the text and the system id is the ItemData. No blank entry is added.
    ''' </summary>
    Private Sub LoadDefaultPharmacyInterface()

        Dim RecArray(,) As String
        Dim RsCount As Integer
        Dim LineCount As Long
        Dim RecIndex As Long


        On Error GoTo hError

        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Table = "external_system "
            .Columns = "external_system_id, external_system_name "
            .Where = "WHERE external_type = 'Pharmacy'"
            .OrderBy = "ORDER BY external_system_name"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, LineCount, Nothing))
        cboDefaultPharmInterface.Clear()
        For RecIndex = 1 To LineCount
            cboDefaultPharmInterface.AddItem(RecArray(2, RecIndex), -1)
            cboDefaultPharmInterface.ItemData(RecIndex - 1) = RecArray(1, RecIndex)
        Next RecIndex

        Exit Sub

hError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), ("LoadDefaultPharmacyInterface"))


    End Sub

    ''' <summary>
    ''' Splits the practice's linked performing systems into the lab grid and the radiology grid.
    ''' Both grids hold the id in column 0 and the name in column 1. There is no error handler, so
    ''' any exception passes to the caller.
    ''' </summary>
    Private Sub LoadSelectedPerformingEntities()
        Dim RsCount As Short
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim sExternalType As String
        Dim RecIndex As Long
        With mcTrans
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "SELECT"
            .Table = "lab_practice_vendors_xref lpv, external_system e "
            .Columns = " e.external_system_id, e.external_system_name, lpv.order_type "
            .Where = "WHERE lpv.system_id = e.external_system_id AND lpv.practice_id = " & "'" & gcMisc.PracticeID & "'"
            .OrderBy = " ORDER BY e.external_system_name"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))

        ' Both grids stay in bulk mode while they are cleared and refilled, and bulk mode is
        ' switched off after the loop.
        mclstOMLabPerfEnt.BulkUpdate = True
        mclstOMLabPerfEnt.Clear()

        mclstOMRadPerfEnt.BulkUpdate = True
        mclstOMRadPerfEnt.Clear()

        For RecIndex = 1 To RecCount
            sExternalType = Trim(RecArray(3, RecIndex))
            ' Only order type "L" goes to the lab grid. Every other order type, including blank,
            ' goes to the radiology grid.
            If sExternalType = "L" Then
                mclstOMLabPerfEnt.AddItem(Trim(RecArray(1, RecIndex)), -333)
                mclstOMLabPerfEnt.CellText(mclstOMLabPerfEnt.Items.Count - 1, 0) = Trim(RecArray(1, RecIndex))
                mclstOMLabPerfEnt.CellText(mclstOMLabPerfEnt.Items.Count - 1, 1) = Trim(RecArray(2, RecIndex))
            Else
                mclstOMRadPerfEnt.AddItem(Trim(RecArray(1, RecIndex)), -333)
                mclstOMRadPerfEnt.CellText(mclstOMRadPerfEnt.Items.Count - 1, 0) = Trim(RecArray(1, RecIndex))
                mclstOMRadPerfEnt.CellText(mclstOMRadPerfEnt.Items.Count - 1, 1) = Trim(RecArray(2, RecIndex))
            End If
        Next RecIndex

        mclstOMLabPerfEnt.BulkUpdate = False
        mclstOMRadPerfEnt.BulkUpdate = False
    End Sub
    ''' <summary>
    ''' Rebuilds the lab and radiology combos and adds report systems to cboOMReportSystem, keeping
    ''' the earlier lab and radiology selections. A grid with entries from
    ''' LoadSelectedPerformingEntities supplies its own combo. An empty grid makes its combo fall
    ''' back to every Lab-type system.
    ''' </summary>
    Private Sub LoadSystemIDs()
        Dim RsCount As Integer
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim limsfound As Boolean = False
        Dim risfound As Boolean = False
        Dim index As Integer
        Dim index2 As Integer
        Dim RecIndex As Long

        ' mbLoading stays True for the whole reload. Both the normal path and the error path clear
        ' it through hExit.
        mbLoading = True
        On Error GoTo hError

        ' The current text is saved before Clear so the same entry can be selected again after the
        ' combos are rebuilt. A value that is already saved is kept.
        If String.IsNullOrEmpty(msPrefLabEntity) Then
            msPrefLabEntity = cboOMLab.Text
        End If
        If String.IsNullOrEmpty(msPrefRadEntity) Then
            msPrefRadEntity = cboOMRadiology.Text
        End If
        cboOMLab.Clear()
        cboOMRadiology.Clear()
        ' A blank item takes position 0, so grid row index is stored at combo position index + 1.
        If mclstOMLabPerfEnt.Items.Count <> 0 Then
            cboOMLab.AddItem("", -1)
            For index = 0 To mclstOMLabPerfEnt.Items.Count - 1
                cboOMLab.AddItem(mclstOMLabPerfEnt.CellText(index, 1), -1)
                cboOMLab.ItemData(index + 1) = mclstOMLabPerfEnt.CellText(index, 0)
            Next
        Else
            limsfound = True
        End If
        If mclstOMRadPerfEnt.Items.Count <> 0 Then
            cboOMRadiology.AddItem("", -1)
            For index2 = 0 To mclstOMRadPerfEnt.Items.Count - 1
                cboOMRadiology.AddItem(mclstOMRadPerfEnt.CellText(index2, 1), -1)
                cboOMRadiology.ItemData(index2 + 1) = mclstOMRadPerfEnt.CellText(index2, 0)
            Next
        Else
            risfound = True
        End If
        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Table = "external_system "
            .Columns = "NULL AS external_system_id, '' AS external_system_name "
            ' The Where text again carries a UNION that adds a NULL-id, empty-name row ahead of
            ' the Lab systems and the system named 'Galrano'.
            .Where = " UNION SELECT external_system_id, external_system_name from external_system WHERE external_type = 'Lab' or external_system_name = 'Galrano'"
            .OrderBy = "ORDER BY external_system_name"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))
        For RecIndex = 1 To RecCount
            ' A fallback combo has no separate blank item, so array row RecIndex lands at position
            ' RecIndex - 1, and the query's blank row becomes position 0.
            If limsfound Then
                cboOMLab.AddItem(RecArray(2, RecIndex), -1)
                cboOMLab.ItemData(RecIndex - 1) = RecArray(1, RecIndex)
            End If
            If risfound Then
                cboOMRadiology.AddItem(RecArray(2, RecIndex), -1)
                cboOMRadiology.ItemData(RecIndex - 1) = RecArray(1, RecIndex)
            End If
            ' The report system combo skips the first row, the blank one. Row 2 therefore goes to
            ' position 0, which is why the offset is RecIndex - 2.
            If RecIndex > 1 Then
                cboOMReportSystem.AddItem(RecArray(2, RecIndex), -1)
                cboOMReportSystem.ItemData(RecIndex - 2) = RecArray(1, RecIndex)
            End If
        Next
        ' The saved selections are restored by text. A name that is no longer listed leaves that
        ' combo unmatched.
        If Not String.IsNullOrEmpty(msPrefLabEntity) Then
            gcMisc.ComboFindString((cboOMLab), msPrefLabEntity, Nothing)
        End If
        If Not String.IsNullOrEmpty(msPrefRadEntity) Then
            gcMisc.ComboFindString((cboOMRadiology), msPrefRadEntity, Nothing)
        End If
        limsfound = False
        risfound = False
' Both exits pass through here, so mbLoading is reset even after an error.
hExit:
        mbLoading = False
        Exit Sub
hError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSystemIDs")
        GoTo hExit
    End Sub
    ''' <summary>
    ''' Fills mclstTestsListing with the favorite test sets linked to the practice. The item key is
    ''' the favorite id. Column 2 holds the system label, column 3 the order type label, and column
    ''' 4 the favorite name. There is no error handler.
    ''' </summary>
    Private Sub LoadPracticeFavoriteTests()


        Dim RsCount As Short
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim sTest As String
        Dim RecIndex As Long

        With mcTrans
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "SELECT DISTINCT"
            .Table = "lab_favorite_xref lx, lab_favorite_mstr lf left join external_system ex on ex.external_system_id = lf.external_system_id "
            ' One fixed external_system_id gets a fixed label instead of the joined name, and the
            ' order type codes L and R become "Lab" and "Radiology". The empty second column is
            ' returned but never read.
            .Columns = " lx.lab_favorite_id, '', case when lf.external_system_id = 215 THEN 'GalraNo' ELSE ex.external_system_name end, case when lf.order_type = 'L' THEN 'Lab' when lf.order_type = 'R' then 'Radiology' else '' end, lf.lab_favorite_name "
            .Where = "WHERE (lx.lab_favorite_id = lf.lab_favorite_id) and (lx.practice_id = '" & gcMisc.PracticeID & "')"
            ' Sorts descending by the fourth select column, the order type label, so Radiology
            ' rows come before Lab rows, which come before unlabeled rows.
            .OrderBy = " ORDER BY 4 desc"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))

        With mclstTestsListing
            .BulkUpdate = True
            .Clear()

            ' DISTINCT runs over all five columns, so one favorite id can appear in several rows
            ' if its other columns differ.
            For RecIndex = 1 To RecCount
                sTest = Trim(RecArray(1, RecIndex))

                .AddItem(sTest, -333)
                .CellText(RecIndex - 1, 2) = Trim(RecArray(3, RecIndex))
                .CellText(RecIndex - 1, 3) = Trim(RecArray(4, RecIndex))

                .CellText(RecIndex - 1, 4) = Trim(RecArray(5, RecIndex))

            Next RecIndex

            .BulkUpdate = False
        End With
    End Sub
    ''' <summary>
    ''' Fills cboOMDefaultRegistry with a blank choice followed by every external system of type
    ''' Registry, sorted by name.
    ''' </summary>
    Private Sub LoadImmRegistries()

        Dim RsCount As Integer
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim RecIndex As Long

        On Error GoTo hError

        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Table = "external_system "
            .Columns = "external_system_id, external_system_name "
            .Where = " WHERE external_type = 'Registry'"
            .OrderBy = "ORDER BY external_system_name"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))
        cboOMDefaultRegistry.Clear()
        cboOMDefaultRegistry.AddItem("", -1)
        ' The blank item holds position 0, so array row RecIndex maps directly to combo position
        ' RecIndex.
        For RecIndex = 1 To RecCount
            cboOMDefaultRegistry.AddItem(RecArray(2, RecIndex), -1)
            cboOMDefaultRegistry.ItemData(RecIndex) = RecArray(1, RecIndex)
        Next RecIndex

        Exit Sub

hError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadImmRegistries")

    End Sub


    ''' <summary>
    ''' Fills cboOMDefaultTaskGrp with a blank choice followed by the practice's task workgroups.
    ''' Workgroups whose delete_ind is 'Y' are left out.
    ''' </summary>
    Private Sub LoadImmTaskWorkGroups()

        Dim RsCount As Integer
        Dim RecCount As Long
        Dim RecArray(,) As String
        Dim RecIndex As Long

        On Error GoTo hError

        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Table = "task_workgroup_mstr "
            .Columns = "workgroup_id, workgroup_name "
            ' Both practice and enterprise must match, so a workgroup from another enterprise with
            ' the same practice id is excluded.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND " & _
                    "enterprise_id = '" & gcMisc.EnterpriseID & "' AND " & _
                    "delete_ind <> 'Y'"
            .OrderBy = "ORDER BY workgroup_name"
        End With
        RecArray = Nothing
        gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, RecArray, RsCount, RecCount, Nothing))
        cboOMDefaultTaskGrp.Clear()
        cboOMDefaultTaskGrp.AddItem("", -1)
        For RecIndex = 1 To RecCount
            cboOMDefaultTaskGrp.AddItem(RecArray(2, RecIndex), -1)
            cboOMDefaultTaskGrp.ItemData(RecIndex) = RecArray(1, RecIndex)
        Next RecIndex

        Exit Sub

hError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadImmTaskWorkGroups")

    End Sub
    ''' <summary>
    ''' Returns the four title bar combos in a fixed order. Position i pairs with the i-th piece of
    ''' a stored pipe-separated value in GetTitleBarInfo.
    ''' </summary>
    Private Function GetTitleBarControls() As UI.MITAREXComboEx()
        Dim arrComboExes(3) As UI.MITAREXComboEx

        arrComboExes(0) = cboTitleBarAttribute1
        arrComboExes(1) = cboTitleBarAttribute2
        arrComboExes(2) = cboTitleBarAttribute3
        arrComboExes(3) = cboTitleBarAttribute4

        Return arrComboExes
    End Function

    ''' <summary>
    ''' Gives all four title bar combos the same eight choices. The code in each item's tag (AGE,
    ''' DOB, SEX and so on) is what GetTitleBarInfo compares against.
    ''' </summary>
    Private Sub LoadTitleBarChoices()
        Dim arrComboExes() As UI.MITAREXComboEx = GetTitleBarControls()
        For Each combo As UI.MITAREXComboEx In arrComboExes
            With combo
                .Clear()
                .ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(-1, Nothing, "Age", Nothing, Nothing, 0, False, True, "AGE", Nothing)
                .ListItems.Add(-1, Nothing, "Date of Birth", Nothing, Nothing, 0, False, True, "DOB", Nothing)
                .ListItems.Add(-1, Nothing, "Gender", Nothing, Nothing, 0, False, True, "SEX", Nothing)
                .ListItems.Add(-1, Nothing, "Medical Record Number", Nothing, Nothing, 0, False, True, "MRN", Nothing)
                .ListItems.Add(-1, Nothing, "Nickname", Nothing, Nothing, 0, False, True, "NICK", Nothing)
                .ListItems.Add(-1, Nothing, "Other ID", Nothing, Nothing, 0, False, True, "OTHER", Nothing)
                .ListItems.Add(-1, Nothing, "Phone Preference", Nothing, Nothing, 0, False, True, "PHONE", Nothing)
            End With
        Next
    End Sub
    ''' <summary>
    ''' Loads the look choices, each tagged with its MSOfficeTheme value.
    ''' </summary>
    Private Sub LoadApplicationLookChoices()
        With cboApplicationLook
            .Clear()
            .ListItems.Add(-1, Nothing, "Microsoft Office 2003 (Default)", Nothing, Nothing, 0, False, True, MSOfficeTheme.OFFICE3D, Nothing)
            .ListItems.Add(-1, Nothing, "Microsoft Windows XP", Nothing, Nothing, 0, False, True, MSOfficeTheme.STYLEXP, Nothing)
            .ListItems.Add(-1, Nothing, "Microsoft Visual Studio 2005", Nothing, Nothing, 0, False, True, MSOfficeTheme.VISUAL_STUDIO, Nothing)
            .ListItems.Add(-1, Nothing, "Microsoft Office 2007 - Aqua", Nothing, Nothing, 0, False, True, MSOfficeTheme.OFFICE12_AQUA, Nothing)
            .ListItems.Add(-1, Nothing, "Microsoft Office 2007 - Blue", Nothing, Nothing, 0, False, True, MSOfficeTheme.OFFICE12_BLUE, Nothing)
            .ListItems.Add(-1, Nothing, "Microsoft Office 2007 - Silver", Nothing, Nothing, 0, False, True, MSOfficeTheme.OFFICE12_SILVER, Nothing)
        End With
    End Sub

    ''' <summary>
    ''' Splits a stored pipe-separated value and sets each title bar combo from the piece at the
    ''' same position. The pairing stops at whichever runs out first, the four combos or the pieces.
    ''' For "AGE|DOB" the first two combos are searched for AGE and DOB and the other two are left
    ''' unchanged. A null or empty value changes nothing.
    ''' </summary>
    Private Sub GetTitleBarInfo(ByRef gcMisc As MITAREXMisc, ByVal sConcatenatedValue As String)
        Dim arrControls() As UI.MITAREXComboEx = GetTitleBarControls()
        If Not String.IsNullOrEmpty(sConcatenatedValue) Then
            Dim sPieces() As String = sConcatenatedValue.Split("|"c)
            Dim iIndex As Integer = 0
            ' Pieces past the fourth are ignored. A shorter value leaves the remaining combos as
            ' they were.
            Do While iIndex < arrControls.GetLength(0) AndAlso iIndex < sPieces.GetLength(0)
                With arrControls(iIndex)
                    For Each item As UI.MITAREXComboEx.NGComboExItem In .Items
                        If item.TagVariant IsNot Nothing Then
                            ' ComboFindString runs only when some item's tag equals the piece, so
                            ' an unknown code leaves that combo unchanged.
                            If item.TagVariant.ToString() = sPieces(iIndex) Then
                                gcMisc.ComboFindString((arrControls(iIndex)), sPieces(iIndex), Nothing)
                            End If
                        End If
                    Next
                End With
                iIndex += 1
            Loop
        End If
    End Sub

End Class
