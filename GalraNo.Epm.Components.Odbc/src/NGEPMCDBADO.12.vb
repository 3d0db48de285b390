' Loads one row described by a transaction record and spreads its values: the first columns go
' into the record's Vars array, the rest into the caller's controls. Before loading, it may append
' a timestamp column of the first listed table to the variable columns. DBLoadArray runs the query
' into a column-by-row array. Only row 1 is read: each value is trimmed and case-folded by its
' format code, may be translated through DBGetCodeFileDesc, and is applied according to the
' control's type name.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MITAREX = GalraNo.Epm.Components
Imports GalraNo.Data.SQL

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB


    ''' <summary>
    ''' Returns True in SQL generation mode, DBLoadArray's result when that isn't True, -2 when no
    ''' row came back, and True otherwise. oTrans is late bound under Option Strict Off, and
    ''' oTrans(i) pairs with the i-th non-variable column.
    ''' </summary>
    Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBLoadSingle

        Dim sVar As String = String.Empty
        Dim sVal As String
        Dim sTablename As String
        Dim sTemp As String = String.Empty
        Dim szKeyCol As String
        Dim iRet As Short
        Dim i As Short
        Dim iVarCount As Short
        Dim iSize As Short
        Dim sControl As String
        Dim z As Short
        Dim data(,) As String = Nothing
        Dim iNumVars As Short = 0
        Dim iNumCols As Short = 0
        Dim iTimeStampFmt As Short
        Dim iRows As Integer

        'Determine if requesting timestamp columns
        If Trim(cTrans.VarColumns) <> String.Empty Then
            ' Counts the comma-separated fields of VarColumns by asking String_parse for field 1,
            ' 2 and so on until one is empty, so "a,b" gives 2. It also notes whether any of them
            ' already has a timestamp format.
            Do
                If Trim(String_parse(cTrans.VarColumns, ",", iNumVars + 1, iNumVars + 1)) <> String.Empty Then
                    iNumVars = iNumVars + 1
                    If cTrans.VarFormat(iNumVars) = TransTypeFormat.mmFormatTimeStamp Or cTrans.VarFormat(iNumVars) = TransTypeFormat.mmFormatTimeStamp2 Then
                        iTimeStampFmt = True

                    End If
                Else
                    Exit Do
                End If
            Loop
            iNumCols = iNumVars
        End If
        szKeyCol = VB.UCase(cTrans.VarColumns & "," & cTrans.Columns)

        ' A timestamp column is added only when the record asks for one, no variable already has a
        ' timestamp format, and no AVG, MAX, MIN, COUNT or SUM expression appears among the
        ' columns.
        If Trim(cTrans.Timestamp) <> TIMESTAMP_NONE And iTimeStampFmt = False Then
            If InStr(1, szKeyCol, "AVG(") = 0 And InStr(1, szKeyCol, "MAX(") = 0 And InStr(1, szKeyCol, "MIN(") = 0 And InStr(1, szKeyCol, "COUNT(") = 0 And InStr(1, szKeyCol, "SUM(") = 0 Then

                'Get name of first table/view from comma delimited list of tables/views
                If Trim(String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
                    sTablename = Trim(String_parse(cTrans.Table, ",", 1, 1))
                    'If there is an explicit join type first then the first sTablename is inside a JOIN syntax, decompose
                    If VB.Left(sTablename, 3) = "{oj" Then
                        sTablename = Trim(String_parse(sTablename, " ", 2, 2))
                    Else
                        'This has to deal with (table1) or (table1 inner join table2 on codes) or table syntax try and find join type. This does not validate syntax.
                        If InStr(1, sTablename, " ") = 0 Then
                            sTablename = Trim(String_parse(sTablename, " ", 1, 1))
                        Else
                            Select Case UCase(Trim(String_parse(sTablename, " ", 2, 2)))
                                Case "LEFT", "INNER", "RIGHT", "FULL", "CROSS"
                                    sTablename = Trim(String_parse(sTablename, " ", 1, 1))
                                Case Else
                                    sTablename = Trim(String_parse(sTablename, " ", 2, 2))
                            End Select
                        End If
                    End If

                    ' DB2 tables carry the timestamp as modify_timestamp, other systems as
                    ' row_timestamp.
                    Select Case meDBMS
                        Case DBMSList.DB2
                            sTemp = "modify_timestamp"

                        Case Else
                            sTemp = "row_timestamp"
                    End Select

                    If Trim(cTrans.VarColumns) <> String.Empty Then
                        cTrans.VarColumns = cTrans.VarColumns & "," & sTablename & "." & sTemp
                    Else
                        cTrans.VarColumns = sTablename & "." & sTemp
                    End If
                    ' With VarColumns "a,b" and Table "orders o", VarColumns becomes
                    ' "a,b,o.row_timestamp", iNumCols becomes 3, and VarFormat(3) is set to the
                    ' timestamp format. Because cTrans is ByRef, the caller sees the extended
                    ' list.
                    iNumCols = iNumCols + 1
                    cTrans.VarFormat(iNumCols) = TransTypeFormat.mmFormatTimeStamp
                End If
            End If
        End If

        cTrans.DBSys = DBSystem.DB_ODBC

        iRet = DBLoadArray(cTrans, data, iSize, iRows, abBinOut)
        ' In SQL generation mode nothing is distributed, and True is returned whatever DBLoadArray
        ' reported.
        If cTrans.GenSQL Then
            DBLoadSingle = True
            Exit Function
        Else
            If iRet <> True Then
                DBLoadSingle = iRet
                Exit Function
            End If
        End If

        ' An empty result returns -2 and leaves Vars and the controls untouched.
        If iRows = 0 Then
            DBLoadSingle = -2
            Exit Function
        End If

        ' data is indexed as column, row. The format code divided by 1000 picks the case: 2
        ' uppercases and 3 lowercases, so 2005 gives upper case. The no-trim format keeps the
        ' untrimmed text, taken as the first vbNullChar-separated field.
        For i = 1 To iNumCols
            If cTrans.VarFormat(i) = TransTypeFormat.mmFormatNoTrim Then
                cTrans.Vars(i) = String_parse(data(i, 1), vbNullChar, 1, 1)
            Else
                sVar = Trim(data(i, 1))
                Select Case (cTrans.VarFormat(i) \ 1000)
                    Case 2
                        sVar = UCase(sVar)
                    Case 3
                        sVar = LCase(sVar)
                End Select
                cTrans.Vars(i) = sVar
            End If
        Next

        ' Column i + iNumCols feeds oTrans(i). With iSize 5 and iNumCols 3, controls 1 and 2
        ' receive columns 4 and 5.
        For i = 1 To iSize - iNumCols
            If cTrans.FormatCol(i) = TransTypeFormat.mmFormatNoTrim Then
                sVal = String_parse(data(i + iNumCols, 1), vbNullChar, 1, 1)
            Else
                sVal = Trim(data(i + iNumCols, 1))
            End If

            ' sTemp keeps the raw code while sVal becomes its description. Empty code lists and
            ' "mf_zip_mstr,zip,zip" (any case) are not translated. The lookup uses the code list's
            ' own format unless that is plain text, in which case the column format is used.
            If Trim(cTrans.CodeListFile(i)) <> String.Empty And LCase(cTrans.CodeListFile(i)) <> "mf_zip_mstr,zip,zip" Then
                sTemp = sVal
                sVal = DBGetCodeFileDesc(cTrans.CodeListFile(i), sTemp, IIf(cTrans.CodeListFileFormat(i) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(i), cTrans.FormatCol(i)), Nothing)
                Select Case (cTrans.FormatCol(i) \ 1000)
                    Case 2
                        sVal = UCase(sVal)
                    Case 3
                        sVal = LCase(sVal)
                End Select
            Else
                sTemp = sVal
            End If

            ' Uppercasing and mapping MITAREX to NGEPMC lets both control families share the same
            ' cases.
            sControl = UCase(TypeName(oTrans(i))).Replace("MITAREX", "NGEPMC")
            Select Case sControl

                Case "LABEL", "NGEPMCLABEL"
                    If cTrans.FormatCol(i) = TransTypeFormat.mmFormatVisible Then
                        oTrans(i).Visible = (VB.UCase(sVal) = "Y")
                    ElseIf cTrans.FormatCol(i) = TransTypeFormat.mmFormatColor Then
                        If VB.UCase(sVal) = "Y" Then
                            oTrans(i).ForeColor = System.Drawing.Color.Blue
                        Else
                            oTrans(i).ForeColor = Drawing.SystemColors.ControlText
                        End If
                    Else
                        ' Column formats from 1000 to 1999 pass the text through mcMisc.ClipText
                        ' with the label before showing it.
                        If cTrans.FormatCol(i) \ 1000 = 1 Then
                            oTrans(i).Text = mcMisc.ClipText(sVal, oTrans(i))
                        Else
                            oTrans(i).Text = sVal
                        End If
                    End If

                Case "SSPANEL", "PANEL"
                    oTrans(i).Text = sVal

                Case "NGEPMCMASKEDTEXTBOXEX"
                    oTrans(i).RawData = QPTrim(sVal)
                Case "SICREDIT", "SILGEDIT", "NGEPMCMASKEDLONGBOXEX", "SIDBEDIT", "NGEPMCMASKEDDOUBLEBOXEX", "NGEPMCMASKEDCURRENCYBOXEX", "NGEPMCMASKEDNUMERICBOXEX"
                    ' ShowZero is cleared only for an empty value, so a stored zero still
                    ' displays.
                    If cTrans.FormatCol(i) = TransTypeFormat.mmFormatShowZero Then oTrans(i).ShowZero = Not (sVal = vbNullString)  ' show zero is only on amount columns value="" for 0 value
                    oTrans(i).RawData = sVal
                Case "SIDTEDIT", "MMDATECOMBO", "NGEPMCDATECOMBO", "NUMERICUPDOWN", "TEXTBOX", "SSDROPDOWNEDIT"
                    oTrans(i).Text = sVal
                ' Empty values and values below minvalue are both shown as minvalue, so minvalue 1
                ' with "0" shows "1".
                Case "SSSPIN", "NGEPMCSPINNER"
                    If sVal = vbNullString Then     ' account for no value in row
                        oTrans(i).Text = CStr(oTrans(i).minvalue)
                    ElseIf CInt(sVal) < CInt(oTrans(i).minvalue) Then
                        oTrans(i).Text = CStr(oTrans(i).minvalue)
                    Else
                        oTrans(i).Text = sVal
                    End If
                Case "MASKEDBOX", "MASKEDTEXTBOX"
                    oTrans(i).Text = sVal

                Case "SITMEDIT" 'rich text box
                    If sVal = String.Empty Then
                        oTrans(i).RawData = String.Empty
                    Else
                        oTrans(i).RawData = sVal
                    End If

                Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                    ' Matching uses the raw code in sTemp, compared with the first tab-separated
                    ' field of each item's TagVariant.
                    If Trim(sTemp) <> String.Empty Then
                        iVarCount = oTrans(i).ListCount
                        For z = 0 To iVarCount - 1
                            If String_parse(oTrans(i).ListItems.Item(z).TagVariant, Chr(9), 1, 1) = sTemp Then
                                oTrans(i).ListIndex = z
                                If oTrans(i).Style = 0 Then
                                    oTrans(i).Text = oTrans(i).Text
                                End If
                                Exit For
                            End If
                        Next
                        ' Without a match, the For loop leaves z equal to iVarCount, and this also
                        ' holds for an empty list. With a code list, an item holding the
                        ' description and the tag "code<tab>Y" is added and selected. Otherwise a
                        ' Style 0 combo just shows the value.
                        If z = iVarCount Then
                            oTrans(i).ListIndex = -1

                            If Trim(cTrans.CodeListFile(i)) <> String.Empty Then
                                If VB.Left(UCase(cTrans.CodeListFile(i)), 2) = "MF" Or VB.Left(UCase(cTrans.CodeListFile(i)), 2) = "PM" Then
                                    oTrans(i).ListItems.Add( , , DBGetCodeFileDesc(cTrans.CodeListFile(i), sTemp, IIf(cTrans.CodeListFileFormat(i) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(i), cTrans.FormatCol(i)), Nothing), , , , , , sTemp & vbTab & "Y")
                                    oTrans(i).ListIndex = oTrans(i).ListCount - 1
                                Else
                                    oTrans(i).ListItems.Add( , , DBGetCodeFileDesc(cTrans.CodeListFile(i), sTemp, IIf(cTrans.CodeListFileFormat(i) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(i), cTrans.FormatCol(i)), Nothing), , , , , , sTemp & vbTab & "Y")
                                    oTrans(i).ListIndex = oTrans(i).ListCount - 1
                                End If

                                If oTrans(i).Style = 0 Then
                                    oTrans(i).Text = oTrans(i).Text
                                End If
                            ElseIf oTrans(i).Style = 0 Then
                                oTrans(i).Text = sVal
                            End If
                        End If
                    Else
                        ' An empty code clears both the selection and the text.
                        iVarCount = 0
                        oTrans(i).ListIndex = -1
                        oTrans(i).Text = String.Empty
                    End If


                Case "CHECKBOX", "NGEPMCCHECKBOX"
                    ' Only "Y" in any case checks the box; any other value, including empty,
                    ' clears it.
                    If VB.UCase(sVal) = "Y" Then
                        oTrans(i).Checked = True
                    Else
                        oTrans(i).Checked = False
                    End If

                Case "IMAGE", "PICTUREBOX", "OLE"
                    Call ReadBinaryFromFile(oTrans(i), sVal)
                    On Error Resume Next
                    On Error GoTo 0
            End Select
        Next


        ' iRet is True here, since every other result has already returned.
        DBLoadSingle = iRet

    End Function

End Class
