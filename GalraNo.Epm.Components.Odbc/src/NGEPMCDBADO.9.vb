' Fills a list or combo control with entries from a code-list descriptor string, choosing the
' source by the descriptor's first two characters. "CT" and "ML" refresh the cached CodeTables or
' MasterLists rows and copy the rows in the block given by the table's master index. "MF" and "PM"
' either load a row array through DBLoadCodeListFileArray or build a SELECT transaction that
' DBTransMulti runs against the control. The upper-cased type name of the control picks the item
' layout, and bShowHiddenItems decides whether rows flagged "Y" in the hidden column are included.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.Crypto

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

    ''' <summary>
    ''' Returns -1 for the CT and ML branches and for any prefix not handled. For the MF/PM branches
    ''' it returns whatever DBLoadCodeListFileArray or DBTransMulti returned. A descriptor with any
    ''' other prefix leaves the control untouched, because no branch clears it.
    ''' </summary>
    Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short Implements INGEPMCDB.DBLoadCodeListFile

        Dim tTrans As New MITAREXTransType

        Dim iJ As Short
        Dim iRetVal As Short
        ' Receives the row count from DBTransMulti in the SELECT path; it is not read afterwards.
        Dim iActualRows As Integer

        ' Starts True so that a fin_class combo gets the extra self-pay entry; only the
        ' "fin_class_no_self" alias turns it off.
        Dim bFinClassLabel As Boolean

        Dim bIsEnterpriseUDList As Boolean
        Dim bIsPracticeUDList As Boolean

        Dim sPrefix As String = String.Empty
        Dim sTableName As String = String.Empty
        Dim sTable As String = String.Empty
        Dim sCtrlType As String = String.Empty
        Dim sAddStr As String = String.Empty

        ' Position of the table's first entry in matCTIndex or matMLIndex; values of zero or less
        ' mean nothing was found.
        Dim iIndex As Long

        Dim iCTRow As Long
        Dim iMLRow As Long
        Dim iDisp As Short

        ' Filled by DBLoadCodeListFileArray and read as (column, row), with rows and columns
        ' counted from 1.
        Dim vCTRows(,) As String = Nothing
        Dim iRow As Long
        Dim iCTCols As Long

        ' Initialize local variables.

        bFinClassLabel = True

        ' Acts as the default result, so every path that does not assign the function name returns
        ' -1.
        DBLoadCodeListFile = -1 'invalidate the count.

        ' Substring(0, 2) raises an exception when the descriptor is shorter than two characters.
        sPrefix = sCodeListFile.Substring(0, 2).ToUpper

        ' Both the MITAREX and the NGEPMC type families map to one upper-case name, so one Case
        ' label covers both. For example, "MITAREXComboEx" becomes "NGEPMCCOMBOEX".
        sCtrlType = TypeName(cCtrl).Trim.ToUpper.Replace("MITAREX", "NGEPMC")

        Select Case sPrefix
            '
            'Managed Care activity
            '
            Case "CT"
                ' The cache must be refreshed before DBGetMasterIndex is called. The table name is
                ' the text after the prefix and one separator character. For example, "CT_STATE"
                ' gives Mid(..., 4, 8 - 3) = "STATE".
                iJ = DBRefreshMasters("CT")

                'Extract list from table.
                sTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                'New for MO HMP - Find the first record of that table name

                iIndex = DBGetMasterIndex(sTable, "CT")

                ' cCtrl is an Object under Option Strict Off, so Items, ListItems and the other
                ' members are resolved at run time. The control must expose them or the call
                ' fails.
                cCtrl.Items.Clear()

                ' Integer division checks the ten-thousands digit. For example, 10003 \ 10000 = 1
                ' suppresses the deselect entry, while 3 \ 10000 = 0 and 20000 \ 10000 = 2 both
                ' add it.
                If iFormat \ 10000 <> 1 Then
                    DBAddComboDeselect(cCtrl)
                End If

                ' When the index is not found, the control keeps only the optional deselect entry.
                ' The twelve tables named in the condition below skip the first branch and go to
                ' the control-specific branches that follow it.
                If iIndex > 0 Then
                    'if we loaded something then lets load it - otherwise we will exit the function withthe combobox being blank (empty)
                    ' check to see what we load first
                    If UCase(sTable) <> "STATE" And UCase(sTable) <> "OCCURRENCE_CODES" And UCase(sTable) <> "VALUE_CODES" And _
                       UCase(sTable) <> "UB92_BILL_CLASS" And UCase(sTable) <> "UB92_FACILITY_TYPE" And UCase(sTable) <> "SYS_UB92_FREQUENCY" And _
                       UCase(sTable) <> "UB92_TYPE_OF_ADMISSION" And UCase(sTable) <> "SOURCE_OF_ADMISSION" And UCase(sTable) <> "MSP" And _
                       UCase(sTable) <> "TOOTH" And UCase(sTable) <> "SURFACE" And UCase(sTable) <> "QUADRANT" Then
                        '
                        'Load the from the Code list table.
                        '
                        'NOTE 2-12-08 fix for TAR 36794
                        '
                        Select Case sCtrlType
                            ' The list box shows column 3 before column 2. With hidden items
                            ' shown, the column 4 flag sits between them as a third tab-separated
                            ' field.
                            Case "NGEPMCLISTBOX"
                                For iCTRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                                    If bShowHiddenItems = True Then
                                        cCtrl.Items.Add(QPTrim(CodeTables(3, iCTRow)) & vbTab & QPTrim(CodeTables(4, iCTRow)) & vbTab & QPTrim(CodeTables(2, iCTRow)))
                                    Else
                                        If UCase(QPTrim(CodeTables(4, iCTRow))) <> "Y" Then
                                            cCtrl.Items.Add(QPTrim(CodeTables(3, iCTRow)) & vbTab & QPTrim(CodeTables(2, iCTRow)))
                                        End If
                                    End If
                                Next iCTRow
                            ' For these combos the third positional argument holds column 2 and
                            ' the ninth holds the extra text.
                            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                                For iCTRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                                    If bShowHiddenItems = True Then
                                        cCtrl.ListItems.Add( , , QPTrim(CodeTables(2, iCTRow)), , , , , , QPTrim(CodeTables(4, iCTRow)) & vbTab & _
                                                            QPTrim(CodeTables(3, iCTRow)))
                                    Else
                                        ' Hidden rows are skipped. Only the non-hidden path
                                        ' applies the per-table display formats below.
                                        If UCase(QPTrim(CodeTables(4, iCTRow))) <> "Y" Then
                                            'accomodate format for special fields
                                            Select Case UCase(sTable)
                                                Case "SYS_CLRQST"
                                                    ' Pads with four spaces when column 2 is exactly
                                                    ' eight characters and five otherwise. So a
                                                    ' 7-character value (7 + 5) and an 8-character value
                                                    ' (8 + 4) both put column 3 at position 13.
                                                    cCtrl.ListItems.Add( , , QPTrim(CodeTables(2, iCTRow)) & Space(IIf(Len(QPTrim(CodeTables(2, iCTRow))) = 8, 4, 5)) & QPTrim(CodeTables(3, iCTRow)), , , , , , QPTrim(CodeTables(3, iCTRow)))
                                                ' The displayed text becomes "col2  (col3)", while
                                                ' the ninth argument still carries column 3 alone.
                                                Case "CLAIM_TYPE", "PROV_SEC_REF_QUAL", "DELAY_RSN_CD", "NDC_MEASURE" 'added fields--order of display....
                                                    cCtrl.ListItems.Add( , , QPTrim(CodeTables(2, iCTRow)) & "  (" & QPTrim(CodeTables(3, iCTRow)) & ")", , , , , , QPTrim(CodeTables(3, iCTRow)))
                                                Case Else
                                                    cCtrl.ListItems.Add( , , QPTrim(CodeTables(2, iCTRow)), , , , , , QPTrim(CodeTables(3, iCTRow)))
                                            End Select
                                        End If
                                    End If
                                Next iCTRow
                            ' Other controls receive column 2 first, which is the reverse of the
                            ' list box layout.
                            Case Else
                                For iCTRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                                    If bShowHiddenItems = True Then
                                        cCtrl.Items.Add(QPTrim(CodeTables(2, iCTRow)) & vbTab & QPTrim(CodeTables(4, iCTRow)) & vbTab & QPTrim(CodeTables(3, iCTRow)))
                                    Else
                                        If UCase(QPTrim(CodeTables(4, iCTRow))) <> "Y" Then
                                            cCtrl.Items.Add(QPTrim(CodeTables(2, iCTRow)) & vbTab & QPTrim(CodeTables(3, iCTRow)))
                                        End If
                                    End If
                                Next iCTRow
                        End Select
                    ElseIf sCtrlType = "SSCOMBOBOXEX" Or sCtrlType = "AXSSCOMBOBOXEX" Then
                        ' For the listed tables, these legacy combo types only get a message box
                        ' and no rows.
                        MsgBox("need to remove old control - " & sCtrlType)
                    ElseIf sCtrlType = "NGEPMCCOMBOEX" Then
                        'need to cast to the real Class mitarexComboEx in order to use bulk update property.
                        Dim cDrop As MITAREXComboEx
                        ' The assignment is converted at run time and fails if the object is not a
                        ' MITAREXComboEx.
                        cDrop = cCtrl
                        ' BulkUpdate stays on only while the rows are added and is switched off
                        ' after the loop.
                        cDrop.BulkUpdate = True

                        For iCTRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                            If bShowHiddenItems = True Then
                                ' The text is "col3  (col2)", with the column order reversed from
                                ' the CLAIM_TYPE format. The ninth argument is column 3, a tab,
                                ' and the flag.
                                cCtrl.ListItems.Add( , , QPTrim(CodeTables(3, iCTRow)) & "  (" & QPTrim(CodeTables(2, iCTRow)) & ")", , , , , , QPTrim(CodeTables(3, iCTRow)) & vbTab & QPTrim(CodeTables(4, iCTRow)))
                            Else
                                If UCase(QPTrim(CodeTables(4, iCTRow))) <> "Y" Then
                                    ' Only rows whose flag is not "Y" reach this line, so the flag
                                    ' is always written as "N" to keep the same two-field layout.
                                    cCtrl.ListItems.Add( , , QPTrim(CodeTables(3, iCTRow)) & "  (" & QPTrim(CodeTables(2, iCTRow)) & ")", , , , , , QPTrim(CodeTables(3, iCTRow)) & vbTab & "N")
                                End If
                            End If
                        Next iCTRow

                        cDrop.BulkUpdate = False
                    Else
                        ' List boxes and any other controls for the listed tables use the same
                        ' column 3 then column 2 layout as the general list box branch.
                        For iCTRow = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
                            If bShowHiddenItems = True Then
                                cCtrl.Items.Add(QPTrim(CodeTables(3, iCTRow)) & vbTab & QPTrim(CodeTables(4, iCTRow)) & vbTab & QPTrim(CodeTables(2, iCTRow)))
                            Else
                                If UCase(QPTrim(CodeTables(4, iCTRow))) <> "Y" Then
                                    cCtrl.Items.Add(QPTrim(CodeTables(3, iCTRow)) & vbTab & QPTrim(CodeTables(2, iCTRow)))
                                End If
                            End If
                        Next iCTRow
                    End If
                End If

            ' The table name is extracted the same way as in the CT branch, but the lookup uses
            ' the ML cache and index.
            Case "ML"
                iJ = DBRefreshMasters("ML")
                'Extract list from table.
                sTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
                ' This comparison is case-sensitive. "ML_fin_class_no_self" loads the fin_class
                ' rows but suppresses the self-pay entry added further down.
                If sTable = "fin_class_no_self" Then
                    sTable = "fin_class"
                    bFinClassLabel = False
                End If

                'New for MO HMP - Find the first record of that table name
                iIndex = DBGetMasterIndex(sTable, "ML")

                ' Practice lists keep only rows whose column 5 equals the current PracticeID.
                ' Enterprise lists keep only rows whose column 6 equals the EnterpriseID. All
                ' other tables keep every row.
                Select Case sTable ' determine if we are loading Enterprise specific UD's
                    Case "as_user_defined_5", "as_user_defined_6", "as_user_defined_7", "as_user_defined_8"
                        bIsPracticeUDList = True
                    Case "ud_demo1", "ud_demo2", "ud_demo3", "ud_demo4", "ud_demo5", "ud_demo6", "ud_demo7", "ud_demo8", _
                         "ud_demo9", "ud_demo10", "ud_demo11", "ud_demo12", "ud_demo13", "ud_demo14"
                        bIsEnterpriseUDList = True
                End Select

                ' Clearing comes before the deselect entry, so the deselect entry is always first.
                cCtrl.Items.Clear()
                If iFormat \ 10000 <> 1 Then
                    DBAddComboDeselect(cCtrl)
                End If

                If iIndex > 0 Then
                    'if we loaded something then lets load it - otherwise we will exit the function withthe combobox being blank (empty)
                    Select Case sCtrlType
                        Case "NGEPMCLISTBOX"
                            For iMLRow = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd

                                'modification on 9/1/2007 for enterprise dropdown
                                If bIsEnterpriseUDList Then
                                    ' The enterprise filter is applied before the hidden-flag
                                    ' test, so rows from another enterprise never appear, even
                                    ' when hidden items are requested.
                                    If QPTrim(MasterLists(6, iMLRow)) = mcMisc.EnterpriseID Then
                                        If bShowHiddenItems = True Then
                                            cCtrl.Items.Add(QPTrim(MasterLists(3, iMLRow)) & vbTab & QPTrim(MasterLists(4, iMLRow)) & vbTab & QPTrim(MasterLists(2, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden

                                            If UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y" Then
                                                cCtrl.Items.Add(QPTrim(MasterLists(3, iMLRow)) & vbTab & QPTrim(MasterLists(2, iMLRow)))
                                            End If
                                        End If
                                    End If
                                Else    'end modification on 9/1/2007 for enterprise dropdown
                                    ' Non-UD tables pass every row, and practice UD tables pass
                                    ' only rows from the current practice.
                                    If (Not bIsPracticeUDList) Or (bIsPracticeUDList AndAlso QPTrim(MasterLists(5, iMLRow)) = mcMisc.PracticeID) Then
                                        If bShowHiddenItems = True Then
                                            cCtrl.Items.Add(QPTrim(MasterLists(3, iMLRow)) & vbTab & QPTrim(MasterLists(4, iMLRow)) & vbTab & QPTrim(MasterLists(2, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden

                                            If UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y" Then
                                                cCtrl.Items.Add(QPTrim(MasterLists(3, iMLRow)) & vbTab & QPTrim(MasterLists(2, iMLRow)))
                                            End If
                                        End If
                                    End If
                                End If

                            Next iMLRow
                        Case "NGEPMCCOMBOEX"
                            'need to cast to the real Class mitarexComboEx in order to use bulk update property.
                            Dim cDrop As MITAREXComboEx
                            cDrop = cCtrl
                            cDrop.BulkUpdate = True


                            ' Room is made for every row in the index range plus ten. For example,
                            ' iStart 5 and iEnd 24 give 20 rows and a limit of 30, which leaves
                            ' space for the deselect and self-pay entries.
                            cCtrl.MaxListItems = matMLIndex(iIndex).iEnd - matMLIndex(iIndex).iStart + 10

                            For iMLRow = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd
                                'modification on 9/1/2007 for enterprise dropdown
                                If bIsEnterpriseUDList Then
                                    If QPTrim(MasterLists(6, iMLRow)) = mcMisc.EnterpriseID Then
                                        If bShowHiddenItems = True Then
                                            ' With hidden items shown, the ninth argument is the
                                            ' flag, a tab, and column 3. Otherwise it is column 3
                                            ' alone.
                                            cCtrl.ListItems.Add( , , QPTrim(MasterLists(2, iMLRow)), , , , , , QPTrim(MasterLists(4, iMLRow)) & vbTab & QPTrim(MasterLists(3, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden
                                            If (UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y") Then cCtrl.ListItems.Add( , , QPTrim(MasterLists(2, iMLRow)), , , , , , QPTrim(MasterLists(3, iMLRow)))
                                        End If
                                    End If
                                Else      'end  modification for enterprise dropdown
                                    'Display all rows except those that have code list hidden
                                    If (Not bIsPracticeUDList) Or (bIsPracticeUDList AndAlso QPTrim(MasterLists(5, iMLRow)) = mcMisc.PracticeID) Then
                                        If bShowHiddenItems = True Then
                                            cCtrl.ListItems.Add( , , QPTrim(MasterLists(2, iMLRow)), , , , , , QPTrim(MasterLists(4, iMLRow)) & vbTab & QPTrim(MasterLists(3, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden
                                            If (UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y") Then cCtrl.ListItems.Add( , , QPTrim(MasterLists(2, iMLRow)), , , , , , QPTrim(MasterLists(3, iMLRow)))
                                        End If
                                    End If
                                End If
                            Next iMLRow

                            ' A Style of 0 gets a 30-character mask of "C" with a single space as
                            ' the prompt character.
                            If cCtrl.Style = 0 Then
                                cCtrl.mask = "CCCCCCCCCCCCCCCCCCCCCCCCCCCCCC"
                                cCtrl.MaskType = 0
                                cCtrl.MaskDisplayMode = 3
                                cCtrl.MaskClipMode = 3
                                cCtrl.MaskDataMode = 3
                                cCtrl.PromptChar = Space(1)
                            End If
                            ' The self-pay entry always carries "SELF" as its extra value. Its
                            ' text is the enterprise preference when that is not empty and
                            ' "Patient Pay" otherwise.
                            If sTable = "fin_class" And bFinClassLabel = True Then
                                If GetEnterprisePref(EnterprisePreferenceKeyID.USE_SELF_PAY_PREF, False) <> String.Empty Then
                                    cCtrl.ListItems.Add( , , GetEnterprisePref(EnterprisePreferenceKeyID.USE_SELF_PAY_PREF, False), , , , , , "SELF")
                                Else
                                    cCtrl.ListItems.Add( , , "Patient Pay", , , , , , "SELF")
                                End If
                                ' Sorting is switched on after the entry is added, so it is placed
                                ' among the loaded rows.
                                cCtrl.Sorted = True
                            End If

                            cDrop.BulkUpdate = False
                        Case Else
                            For iMLRow = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd

                                'modification on 9/1/2007 for enterprise dropdown
                                If bIsEnterpriseUDList Then
                                    If QPTrim(MasterLists(6, iMLRow)) = mcMisc.EnterpriseID Then
                                        If bShowHiddenItems = True Then
                                            ' In this layout the flag and column 3 are joined with
                                            ' ";" instead of a tab. The item therefore has two tab
                                            ' fields, col2 and "flag;col3".
                                            cCtrl.Items.Add(QPTrim(MasterLists(2, iMLRow)) & vbTab & QPTrim(MasterLists(4, iMLRow)) & ";" & QPTrim(MasterLists(3, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden

                                            If UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y" Then
                                                cCtrl.Items.Add(QPTrim(MasterLists(2, iMLRow)) & vbTab & QPTrim(MasterLists(3, iMLRow)))
                                            End If
                                        End If
                                    End If
                                Else    'end modification on 9/1/2007 for enterprise dropdown
                                    If (Not bIsPracticeUDList) Or (bIsPracticeUDList AndAlso QPTrim(MasterLists(5, iMLRow)) = mcMisc.PracticeID) Then
                                        If bShowHiddenItems = True Then
                                            cCtrl.Items.Add(QPTrim(MasterLists(2, iMLRow)) & vbTab & QPTrim(MasterLists(4, iMLRow)) & ";" & QPTrim(MasterLists(3, iMLRow)))
                                        Else
                                            'Display all rows except those that have code list hidden

                                            If UCase(QPTrim(MasterLists(4, iMLRow))) <> "Y" Then
                                                cCtrl.Items.Add(QPTrim(MasterLists(2, iMLRow)) & vbTab & QPTrim(MasterLists(3, iMLRow)))
                                            End If
                                        End If
                                    End If
                                End If

                            Next iMLRow
                    End Select
                End If

            ' Only the first five characters, upper-cased, choose between the array path and the
            ' SQL path.
            Case "MF", "PM"


                '
                'Find the table name in the filename.
                sTableName = UCase(Left(sCodeListFile, 5))


                ' Cleared here for both paths. In the array path, only NGEPMCCOMBOEX adds a
                ' deselect entry afterwards.
                cCtrl.Items.Clear()

                Select Case sTableName

                    ' These three sources are loaded into vCTRows, and the loader's result becomes
                    ' the function's return value.
                    Case "MFTCM", "MFATT", "PMLOC"


                        'Extract list from table.
                        DBLoadCodeListFile = DBLoadCodeListFileArray(vCTRows, sCodeListFile, 0, True, False)

                        Select Case sCtrlType
                            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX"
                                MsgBox("need to remove old control - " & sCtrlType)
                            Case "NGEPMCCOMBOEX"
                                Dim cDrop As MITAREXComboEx
                                cDrop = cCtrl
                                cDrop.BulkUpdate = True

                                ' Room is made for the upper row bound plus ten.
                                cCtrl.MaxListItems = UBound(vCTRows, 2) + 10

                                If iFormat \ 10000 <> 1 Then
                                    DBAddComboDeselect(cCtrl)
                                End If

                                ' The "All" entry is added while sAddStr is still empty. In that
                                ' case every following row gets 5 as the sixth argument; otherwise
                                ' it gets 0.
                                If cCtrl.MultiSelect = True AndAlso UCase(Left(sCodeListFile, 6)) = "PMLOCA" Then
                                    'this only appears when load the Location Dropdown and the datapoint is for use in a smartform
                                    cCtrl.ListItems.Add( , , "All", , , , , , sAddStr)
                                    iDisp = 5
                                Else
                                    iDisp = 0
                                End If


                                ' Loop through array and store in combo box.
                                For iRow = 1 To UBound(vCTRows, 2)
                                    sAddStr = ""
                                    For iCTCols = 2 To UBound(vCTRows, 1)
                                        sAddStr = sAddStr & vCTRows(iCTCols, iRow) & vbTab
                                    Next iCTCols
                                    cCtrl.ListItems.Add( , , vCTRows(1, iRow), , , iDisp, , , sAddStr)
                                Next iRow
                                cDrop.BulkUpdate = False
                            Case Else
                                'Loop through array and store in combo box.

                                For iRow = 1 To UBound(vCTRows, 2)
                                    sAddStr = ""
                                    ' All columns are joined, and the trailing tab is dropped
                                    ' before the item is added. For example, ("A","B","C") becomes
                                    ' "A<tab>B<tab>C".
                                    For iCTCols = 1 To UBound(vCTRows, 1)
                                        sAddStr = sAddStr & vCTRows(iCTCols, iRow) & vbTab
                                    Next iCTCols
                                    cCtrl.Items.Add(Left(sAddStr, Len(sAddStr) - 1))

                                Next iRow
                        End Select

                    ' The descriptor must hold a comma at position 4 or later. For example,
                    ' "MF_abc,..." has its first comma at 7, so the table is Mid(..., 4, 3) =
                    ' "abc".
                    Case Else

                        'Extract list from table.
                        sTable = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)

                        tTrans.Trans = "SELECT"
                        tTrans.Table = sTable

                        If sTable = "revenue_code_mstr" Then
                            ' GetDBConcat supplies the database's concatenation operator. The
                            ' first column becomes "code (description)" and the second column is
                            ' the id.
                            tTrans.Columns = "revenue_code_id " & GetDBConcat() & " ' ' " & GetDBConcat() & " '(' " & GetDBConcat() & " description " & GetDBConcat() & " ')', revenue_code_id"
                        ElseIf sTable = "taxonomy_mstr" Then
                            tTrans.Columns = "taxonomy_code " & GetDBConcat() & " ' ' " & GetDBConcat() & " '(' " & GetDBConcat() & " taxonomy_desc " & GetDBConcat() & " ')', taxonomy_id"
                        Else
                            ' Columns for any other table come from the descriptor's
                            ' comma-separated fields through String_parse.
                            tTrans.Columns = Trim(String_parse(sCodeListFile, ",", 2, ParseCount(sCodeListFile, ",")))
                        End If

                        If sPrefix = "MF" Then
                            'Check to see if the table is the practice table
                            If UCase(sTable) <> "PRACTICES" And bShowHiddenItems = False Then
                                ' Deleted rows are filtered out, except for the practices table or
                                ' when hidden items are requested. In those cases no WHERE clause
                                ' is used.
                                tTrans.Where = "WHERE delete_ind = 'N' "
                            Else
                                tTrans.Where = ""  '-- special case where we are modifing the practice table to not get a description
                            End If

                        ElseIf sPrefix = "PM" Then
                            ' Single quotes in the practice id are doubled, so the id stays inside
                            ' the SQL string literal.
                            tTrans.Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND delete_ind = 'N' "
                        End If

                        ' The caller's format code is passed through for the second column.
                        tTrans.FormatCol(1) = iFormat

                        '--- if you are showing the table mods then you must order the list by the incative flag
                        '--- to preserve the original order.
                        If sCtrlType = "NGEPMCLISTBOX" Then ' if we are showing hidden items then order by sequence number

                            ' List boxes sort by descriptor field 4 when hidden items are shown
                            ' and by field 3 otherwise.
                            If bShowHiddenItems = True Then
                                tTrans.OrderBy = "ORDER BY " & Trim$(String_parse(sCodeListFile, ",", 4, 4))
                            Else
                                tTrans.OrderBy = "ORDER BY " & Trim$(String_parse(sCodeListFile, ",", 3, 3))
                            End If
                        Else
                            'Always order by the description. 7/31/07
                            tTrans.OrderBy = "ORDER BY " & Trim$(String_parse(sCodeListFile, ",", 2, 2))
                        End If

                        If iFormat \ 10000 = 1 Then
                            ' In the 10000–19999 range, the first column's format is set to
                            ' mmFormatNoDeselect. This mirrors the deselect suppression used in
                            ' the other branches.
                            tTrans.FormatCol(0) = TransTypeFormat.mmFormatNoDeselect ' changed from isodate
                        End If
                        ' DBTransMulti fills cCtrl from the transaction. Afterwards the first
                        ' column's format is set back to text, and the call's result is returned.
                        iJ = DBTransMulti(cCtrl, tTrans, iRetVal, iActualRows)
                        '--- must reset this back to dates
                        tTrans.FormatCol(0) = TransTypeFormat.mmFormatText
                        DBLoadCodeListFile = iJ

                End Select
        End Select

        ' The transaction object is released for every path, including the branches that never
        ' used it.
        tTrans = Nothing
    End Function
End Class
