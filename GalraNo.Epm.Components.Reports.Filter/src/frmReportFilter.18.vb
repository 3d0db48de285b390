' Helpers for the custom filter rows of the report filter form: they turn operator codes into
' operator text, copy the operator chosen in a row's combo box into a report column's FilterExp,
' and find, create or show the second ("To") text box of a row. Each row has a FROM box and, when
' needed, a To box per column type, kept in parallel control arrays indexed by row. The FROM
' element at an index must exist before its To element is created or placed, since its position is
' read. MMCreateBoxControl loads a To box, MMDisplayTextBoxControl later shows, hides and realigns
' it, and MMGetTextBoxControl returns either box for a type name.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.UI
Imports System.Windows.Forms

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Function MMGetCustomFilterText(ByRef sValue As String) As String

        ' Codes not listed below, such as "6", "7" or an empty string, keep this default, so
        ' callers get an empty result instead of an error.
        MMGetCustomFilterText = vbNullString

        Select Case sValue
            Case "0"
                MMGetCustomFilterText = "<none>"
            Case "1"
                MMGetCustomFilterText = " = "
            Case "2"
                MMGetCustomFilterText = " <> "
            Case "3"
                MMGetCustomFilterText = " > "
            Case "4"
                MMGetCustomFilterText = " < "
            Case "5"
                MMGetCustomFilterText = " Like "
            Case "8"
                MMGetCustomFilterText = " Between "
        End Select

    End Function

    ''' <summary>
    ''' Sets the filter operator of column iCol from the combo box of filter row iField. The column
    ''' is reset to 0 first, so a row with no selection or an empty combo value leaves the column at
    ''' 0 instead of an earlier operator.
    ''' </summary>
    Private Sub MMUpdateCustomFilterExp(ByRef iCol As Short, ByRef iField As Short)

        Dim sExp As String

        'default
        macColumns(iCol).FilterExp = 0

        'based on value of combo box - update report column filter header section
        If cboCustomFilterExp(iField).ListIndex < 0 Then
            Exit Sub
        End If
        ' Reads the value for the selected item through mcMisc; an empty result is treated the
        ' same as no selection.
        sExp = mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(iField), 1, cboCustomFilterExp(iField).ListIndex)
        If sExp = vbNullString Then Exit Sub

        macColumns(iCol).FilterExp = sExp

    End Sub

    'retrieves textbox control based on column type
    Private Function MMGetTextBoxControl(ByRef sType As String, ByRef iIndex As Short, ByVal sTextBox As String) As Object

        MMGetTextBoxControl = Nothing

        ' "FROM" picks the first box of row iIndex, and any other sTextBox value picks the To box.
        ' BOOL has only a FROM box, so asking for its To box, or passing an unknown type, returns
        ' Nothing, and callers must test for Nothing before using the result.
        Select Case sType
            Case "DATE"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomDate(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomDateTo(iIndex)
                End If
            Case "DATETIME"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomDateTime(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomDateTimeTo(iIndex)
                End If
            Case "NUMERIC"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomInt(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomIntTo(iIndex)
                End If
            Case "CHAR"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomChar(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomCharTo(iIndex)
                End If
            Case "MONEY"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomMoney(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomMoneyTo(iIndex)
                End If
            Case "BOOL"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomBool(iIndex)
                End If
            Case "DECIMAL"
                If sTextBox = "FROM" Then
                    MMGetTextBoxControl = txtCustomDecimal(iIndex)
                Else
                    MMGetTextBoxControl = txtCustomDecimalTo(iIndex)
                End If
            Case Else
                MMGetTextBoxControl = Nothing
        End Select

    End Function

    'creates textbox control
    Private Function MMCreateBoxControl(ByRef sType As String, ByRef iIndex As Short, ByVal sTextBox As String) As Object

        ' Both sizes come from this value: the width is 1290 / 15 = 86, and the To box starts
        ' (1290 + 90) / 15 = 92 to the right of its FROM box's Left, which leaves a gap of 6 when
        ' the FROM box is 86 wide.
        Const cl_dControlWidth As Short = 1290

        MMCreateBoxControl = Nothing

        ' Each case loads a new To element at iIndex in that type's control array, makes it
        ' visible, lines it up with the FROM box on the same row and returns it. BOOL and unknown
        ' types create nothing and return Nothing.
        Select Case sType
            Case "DATE"
                'create textbox control
                txtCustomDateTo.Load(iIndex)
                txtCustomDateTo(iIndex).Visible = True
                txtCustomDateTo(iIndex).Left = txtCustomDate(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomDateTo(iIndex).Width = cl_dControlWidth / 15
                ' Copying Top keeps both boxes on one row.
                txtCustomDateTo(iIndex).Top = txtCustomDate(iIndex).Top
                MMCreateBoxControl = txtCustomDateTo(iIndex)
            Case "DATETIME"
                'create textbox control
                txtCustomDateTimeTo.Load(iIndex)
                txtCustomDateTimeTo(iIndex).Visible = True
                txtCustomDateTimeTo(iIndex).Left = txtCustomDateTime(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomDateTimeTo(iIndex).Width = cl_dControlWidth / 15
                txtCustomDateTimeTo(iIndex).Top = txtCustomDateTime(iIndex).Top
                MMCreateBoxControl = txtCustomDateTimeTo(iIndex)
            Case "NUMERIC"
                'create textbox control
                txtCustomIntTo.Load(iIndex)
                txtCustomIntTo(iIndex).Visible = True
                txtCustomIntTo(iIndex).Left = txtCustomInt(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomIntTo(iIndex).Width = cl_dControlWidth / 15
                txtCustomIntTo(iIndex).Top = txtCustomInt(iIndex).Top
                MMCreateBoxControl = txtCustomIntTo(iIndex)
            Case "CHAR"
                'create textbox control
                txtCustomCharTo.Load(iIndex)
                txtCustomCharTo(iIndex).Visible = True
                txtCustomCharTo(iIndex).Left = txtCustomChar(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomCharTo(iIndex).Width = cl_dControlWidth / 15
                txtCustomCharTo(iIndex).Top = txtCustomChar(iIndex).Top
                MMCreateBoxControl = txtCustomCharTo(iIndex)
            Case "MONEY"
                'create textbox control
                txtCustomMoneyTo.Load(iIndex)
                txtCustomMoneyTo(iIndex).Visible = True
                txtCustomMoneyTo(iIndex).Left = txtCustomMoney(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomMoneyTo(iIndex).Width = cl_dControlWidth / 15
                txtCustomMoneyTo(iIndex).Top = txtCustomMoney(iIndex).Top
                MMCreateBoxControl = txtCustomMoneyTo(iIndex)
            Case "DECIMAL"
                'create textbox control
                txtCustomDecimalTo.Load(iIndex)
                txtCustomDecimalTo(iIndex).Visible = True
                txtCustomDecimalTo(iIndex).Left = txtCustomDecimal(iIndex).Left + (cl_dControlWidth + 90) / 15
                txtCustomDecimalTo(iIndex).Width = cl_dControlWidth / 15
                txtCustomDecimalTo(iIndex).Top = txtCustomDecimal(iIndex).Top
                MMCreateBoxControl = txtCustomDecimalTo(iIndex)
            Case Else
                MMCreateBoxControl = Nothing
        End Select

    End Function

    'displays/hides textbox control
    Private Sub MMDisplayTextBoxControl(ByRef sType As String, ByRef iIndex As Short, ByVal bMode As Boolean)

        ' 86 is the same width MMCreateBoxControl gives, so showing a box keeps its created size.
        Const cl_dControlWidth As Short = 86

        ' Any run-time error, such as a To element at iIndex that was never loaded, jumps to ptrap
        ' and leaves without notice; the remaining steps of that case are skipped.
        On Error GoTo ptrap

        ' bMode True shows and False hides the To box, and the width is set either way. Only row 0
        ' is moved here, next to the FROM box's actual width plus 6; other rows keep the place
        ' MMCreateBoxControl gave them. BOOL and unknown types change nothing.
        Select Case sType
            Case "DATE"
                'set visible flag
                txtCustomDateTo(iIndex).Visible = bMode
                txtCustomDateTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomDateTo(iIndex).Top = txtCustomDate(iIndex).Top
                        ' With the FROM box at Left 100 and 86 wide, the To box goes to 100 + 86 +
                        ' 6 = 192, the same place the 92 offset in MMCreateBoxControl gives.
                        txtCustomDateTo(iIndex).Left = txtCustomDate(iIndex).Left + txtCustomDate(iIndex).Width + 6
                    End If
                End If
            Case "DATETIME"
                'set visible flag
                txtCustomDateTimeTo(iIndex).Visible = bMode
                txtCustomDateTimeTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomDateTimeTo(iIndex).Top = txtCustomDateTime(iIndex).Top
                        txtCustomDateTimeTo(iIndex).Left = txtCustomDateTime(iIndex).Left + _
                                                           txtCustomDateTime(iIndex).Width + 6
                    End If
                End If
            Case "NUMERIC"
                'set visible flag
                txtCustomIntTo(iIndex).Visible = bMode
                txtCustomIntTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomIntTo(iIndex).Top = txtCustomInt(iIndex).Top
                        txtCustomIntTo(iIndex).Left = txtCustomInt(iIndex).Left + txtCustomInt(iIndex).Width + 6
                    End If
                End If
            Case "CHAR"
                'set visible flag
                txtCustomCharTo(iIndex).Visible = bMode
                txtCustomCharTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomCharTo(iIndex).Top = txtCustomChar(iIndex).Top
                        txtCustomCharTo(iIndex).Left = txtCustomChar(iIndex).Left + _
                                                       txtCustomChar(iIndex).Width + 6
                    End If
                End If
            Case "MONEY"
                'set visible flag
                txtCustomMoneyTo(iIndex).Visible = bMode
                txtCustomMoneyTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomMoneyTo(iIndex).Top = txtCustomMoney(iIndex).Top
                        txtCustomMoneyTo(iIndex).Left = txtCustomMoney(iIndex).Left + txtCustomMoney(iIndex).Width + 6
                    End If
                End If
            Case "DECIMAL"
                'set visible flag
                txtCustomDecimalTo(iIndex).Visible = bMode
                txtCustomDecimalTo(iIndex).Width = cl_dControlWidth
                If bMode = True Then
                    If iIndex = 0 Then
                        txtCustomDecimalTo(iIndex).Top = txtCustomDecimal(iIndex).Top
                        txtCustomDecimalTo(iIndex).Left = txtCustomDecimal(iIndex).Left + txtCustomDecimal(iIndex).Width + 6
                    End If
                End If
        End Select

        ' Leaves before the label, so the code under ptrap runs only after an error.
        Exit Sub

ptrap:
        Exit Sub

    End Sub
End Class
