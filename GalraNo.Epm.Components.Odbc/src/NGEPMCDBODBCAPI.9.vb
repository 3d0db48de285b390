' Loads a single row for a transaction description and pushes its values into caller variables and
' form controls. Before querying, it may append a table timestamp column to the variable columns
' so the row's timestamp comes back with the data. DBLoadArray runs the query and fills a
' column-by-row string array. The leading columns go into cTrans.Vars, and each later column goes
' to the matching oTrans control, converted to a code description and formatted by control type.
' Returns -1 on success, -2 when DBLoadArray reports no tries, or the failing DBLoadArray status.
Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB

#Region "DB Load Functions"

    Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBLoadSingle
        Dim aVals(,) As String
        Dim nOutRecs As Short, i As Short, nColCount As Short, nTimestampColCount As Short, nListCount As Short
        Dim lTryCount As Integer
        Dim nStatus As Short, nOverideStatus As Short
        Dim sTableName, sSearchSQL, sNum, sDefaultValue As String
        Dim sVal, sTemp, sControlType As String

        sVal = String.Empty
        sDefaultValue = String.Empty : sNum = String.Empty : sSearchSQL = String.Empty : sTemp = String.Empty
        sTableName = String.Empty : sControlType = String.Empty

        aVals = Nothing
        nOverideStatus = 0
        nTimestampColCount = 0

        ' Counts the comma-separated variable columns by asking String_parse for piece nColCount+1
        ' until it comes back blank. Any column already formatted as a timestamp sets
        ' nOverideStatus so that no second timestamp column is appended below.
        If Trim(cTrans.VarColumns) <> String.Empty Then
            nColCount = 0
            Do While Trim(modODBC.String_parse(cTrans.VarColumns, ",", nColCount + 1, nColCount + 1)) <> String.Empty
                nColCount = nColCount + 1
                If cTrans.VarFormat(nColCount) = TransTypeFormat.mmFormatTimeStamp Or cTrans.VarFormat(nColCount) = TransTypeFormat.mmFormatTimeStamp2 Then
                    nOverideStatus = -1
                End If
            Loop
            ' nTimestampColCount marks where variable columns end and control columns begin in
            ' aVals; e.g. "a,b" gives 2.
            nTimestampColCount = nColCount
        End If
        sTemp = UCase(cTrans.VarColumns & "," & cTrans.Columns)
        If Not (Trim(cTrans.Timestamp) = TIMESTAMP_NONE) And nOverideStatus = 0 Then
            ' A bare timestamp column next to an aggregate function would not form a valid
            ' ungrouped select, so the timestamp is only added when no AVG, MAX, MIN, COUNT or SUM
            ' appears. The test is case-sensitive, which is why sTemp was upper-cased first.
            If InStr(1, sTemp, "AVG(", CompareMethod.Binary) = 0 And InStr(1, sTemp, "MAX(", CompareMethod.Binary) = 0 And InStr(1, sTemp, "MIN(", CompareMethod.Binary) = 0 And InStr(1, sTemp, "COUNT(", CompareMethod.Binary) = 0 And InStr(1, sTemp, "SUM(", CompareMethod.Binary) = 0 Then 'addd suport for count(), if we need timestamp.
                If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
                    sTableName = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1))
                    ' Picks the name used to qualify the timestamp column from the first table
                    ' entry. "{oj orders o LEFT ...}" gives "orders", a lone "orders" gives
                    ' "orders", "orders LEFT JOIN x" gives "orders", and "orders o" gives the
                    ' alias "o".
                    If Left(sTableName, 3) = "{oj" Then
                        sTableName = Trim(modODBC.String_parse(sTableName, Chr(32), 2, 2))
                    ElseIf InStr(1, sTableName, Chr(32), CompareMethod.Binary) = 0 Then
                        sTableName = Trim(modODBC.String_parse(sTableName, Chr(32), 1, 1))
                    Else
                        Select Case UCase(Trim(modODBC.String_parse(sTableName, Chr(32), 2, 2)))
                            Case "LEFT", "INNER", "RIGHT", "FULL", "CROSS"
                                sTableName = Trim(modODBC.String_parse(sTableName, Chr(32), 1, 1))
                            Case Else
                                sTableName = Trim(modODBC.String_parse(sTableName, Chr(32), 2, 2))
                        End Select
                    End If
                    ' The timestamp column is named modify_timestamp for DBMS_RBS and
                    ' row_timestamp for every other DBMS.
                    Select Case meDBMS
                        Case DBMSList.DBMS_RBS
                            sSearchSQL = "modify_timestamp"
                        Case Else
                            sSearchSQL = "row_timestamp"
                    End Select
                    If Trim(cTrans.VarColumns) <> String.Empty Then
                        ' With VarColumns "a,b" this yields "a,b,orders.row_timestamp", and the
                        ' counter becomes 3. The new slot is marked as a timestamp so it is loaded
                        ' like the other variables.
                        cTrans.VarColumns = cTrans.VarColumns & "," & sTableName & "." & sSearchSQL
                    Else
                        cTrans.VarColumns = sTableName & "." & sSearchSQL
                    End If
                    nTimestampColCount = nTimestampColCount + 1
                    cTrans.VarFormat(nTimestampColCount) = TransTypeFormat.mmFormatTimeStamp
                End If
            End If
        End If

        cTrans.DBSys = DBSystem.DB_ODBC
        ' aVals is indexed (column, row); only row 1 is read below. nOutRecs is treated as the
        ' total number of returned columns.
        nStatus = DBLoadArray(cTrans, aVals, nOutRecs, lTryCount, Nothing)

        ' When SQL generation is requested, nothing is loaded into variables or controls.
        If cTrans.GenSQL <> 0 Then
            Return -1
        End If

        If nStatus <> -1 Then
            Return nStatus
        End If

        ' A zero try count is reported as -2 even though DBLoadArray returned -1.
        If lTryCount = 0 Then
            Return -2
        End If
        'Load non code file vars into objects
        For nColCount = 1 To nTimestampColCount
            ' No-trim columns keep their spacing and are cut at the first Chr(0) piece. Other
            ' columns are trimmed and then cased by the thousands digit of the format, e.g. 2005 \
            ' 1000 = 2 upper-cases the value.
            If cTrans.VarFormat(nColCount) = TransTypeFormat.mmFormatNoTrim Then
                cTrans.Vars(nColCount) = modODBC.String_parse(aVals(nColCount, 1), Chr(0), 1, 1)
            Else
                sVal = Trim(aVals(nColCount, 1))

                Select Case cTrans.VarFormat(nColCount) \ 1000
                    Case Is = 2
                        sVal = UCase(sVal)
                    Case Is = 3
                        sVal = LCase(sVal)
                End Select
                cTrans.Vars(nColCount) = sVal
            End If
        Next

        ' fields starting w/o enough data to get the outlying columsn
        If nOutRecs - nTimestampColCount >= 1 Then
            'Load object data into non codefile vars
            For nColCount = 1 To nOutRecs - nTimestampColCount
                If cTrans.FormatCol(nColCount) = TransTypeFormat.mmFormatNoTrim Then
                    sVal = modODBC.String_parse(aVals(CShort(nColCount + nTimestampColCount), 1), Chr(0), 1, 1)
                Else
                    sVal = Trim(aVals(CShort(nColCount + nTimestampColCount), 1))
                End If
                ' Columns with a code list, except the zip list, have their stored ID replaced by
                ' its description. sNum keeps the raw ID for the combo-box matching below. The
                ' lookup uses the code list's own format unless it is plain text, in which case it
                ' falls back to the column format.
                If Trim(cTrans.CodeListFile(nColCount)) <> String.Empty And LCase(cTrans.CodeListFile(nColCount)) <> "mf_zip_mstr,zip,zip" Then
                    'retrieve a description for ID
                    sNum = sVal
                    sVal = DBGetCodeFileDesc(cTrans.CodeListFile(nColCount), _
                                          sNum, IIf(cTrans.CodeListFileFormat(nColCount) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(nColCount), cTrans.FormatCol(nColCount)), Nothing)

                    'Load
                    Select Case cTrans.FormatCol(nColCount) \ 1000
                        Case Is = 2
                            sVal = UCase(sVal)
                        Case Is = 3
                            sVal = LCase(sVal)
                    End Select
                Else
                    sNum = sVal
                End If

                ' The runtime type name, upper-cased, chooses how the value is written, so a new
                ' control type needs its own Case here.
                sControlType = UCase(TypeName(oTrans(nColCount)))

                Select Case sControlType
                    Case "LABEL"
                        ' Visible and color formats treat the value as a "Y" flag. Format codes in
                        ' the 1000s send the text through mcMisc.ClipText with the label.
                        If cTrans.FormatCol(nColCount) = TransTypeFormat.mmFormatVisible Then
                            oTrans(nColCount).Visible = (UCase(sVal) = "Y")

                        ElseIf cTrans.FormatCol(nColCount) = TransTypeFormat.mmFormatColor Then
                            If UCase(sVal) = "Y" Then
                                oTrans(nColCount).ForeColor = System.Drawing.Color.Blue
                            Else
                                oTrans(nColCount).ForeColor = System.Drawing.SystemColors.ControlText
                            End If
                        ElseIf cTrans.FormatCol(nColCount) \ 1000 = 1 Then
                            oTrans(nColCount).Text = mcMisc.ClipText(sVal, oTrans(nColCount))
                        Else
                            oTrans(nColCount).Text = sVal
                        End If
                    Case "SSPANEL", "PANEL"
                        oTrans(nColCount).Text = sVal
                    Case "NGEPMCMASKEDTEXTBOXEX"
                        oTrans(nColCount).RawData = QPTrim(sVal)
                    Case "SICREDIT", "SILGEDIT", "NGEPMCMASKEDLONGBOXEX", "SIDBEDIT", "NGEPMCMASKEDDOUBLEBOXEX", "NGEPMCMASKEDCURRENCYBOXEX"
                        ' With the ShowZero format, zero is displayed only when a value was
                        ' returned.
                        If cTrans.FormatCol(nColCount) = TransTypeFormat.mmFormatShowZero Then
                            oTrans(nColCount).ShowZero = (sVal <> String.Empty)
                        End If
                        oTrans(nColCount).RawData = sVal
                    Case "SIDTEDIT", "MMDATECOMBO", "NGEPMCDATECOMBO", "NUMERICUPDOWN", "TEXTBOX", "SSDROPDOWNEDIT"
                        oTrans(nColCount).Text = sVal
                    Case "SSSPIN", "NGEPMCSPINNER"
                        ' A blank value or one below the spinner's minvalue is shown as the
                        ' minvalue.
                        If sVal = String.Empty OrElse CInt(sVal) < CInt(oTrans(nColCount).minvalue) Then
                            oTrans(nColCount).Text = CStr(oTrans(nColCount).minvalue)
                        Else
                            oTrans(nColCount).Text = sVal
                        End If
                    Case "MASKEDBOX"
                        ' An empty value leaves the masked box's existing text unchanged.
                        If sVal <> String.Empty Then
                            oTrans(nColCount).Text = sVal
                        End If
                    Case "SITMEDIT"
                        If sVal = String.Empty Then
                            oTrans(nColCount).RawData = String.Empty
                        Else
                            oTrans(nColCount).RawData = sVal
                        End If
                    Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                        ' Finds the list item whose tag's first tab-separated field equals the raw
                        ' ID. If the loop finishes without a match, i ends at nListCount, which is
                        ' what the following test checks.
                        If Trim(sNum) <> String.Empty Then
                            nListCount = CShort(oTrans(nColCount).ListCount)
                            For i = 0 To nListCount - 1
                                If modODBC.String_parse(oTrans(nColCount).ListItems.Item(i).TagVariant, vbTab, 1, 1) = sNum Then
                                    oTrans(nColCount).ListIndex = i

                                    If oTrans(nColCount).Style = 0 Then
                                        oTrans(nColCount).Text = oTrans(nColCount).Text
                                    End If
                                    Exit For
                                End If
                            Next

                            If i = nListCount Then
                                oTrans(nColCount).ListIndex = -1
                                ' An unmatched ID with a code list is added as a new item, showing
                                ' its description with tag "ID<tab>Y", and that item is then
                                ' selected. Without a code list, only a style-0 combo shows the
                                ' raw value as text.
                                If Trim(cTrans.CodeListFile(nColCount)) <> String.Empty Then
                                    If Left(UCase(cTrans.CodeListFile(nColCount)), 2) = "MF" Or Left(UCase(cTrans.CodeListFile(nColCount)), 2) = "PM" Then
                                        oTrans(nColCount).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(nColCount), _
                                                                                           sNum, IIf(cTrans.CodeListFileFormat(nColCount) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(nColCount), cTrans.FormatCol(nColCount)), Nothing), , , , , , sNum & vbTab & "Y")
                                        oTrans(nColCount).ListIndex = oTrans(nColCount).ListCount - 1
                                    Else
                                        oTrans(nColCount).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(nColCount), _
                                                                                           sNum, IIf(cTrans.CodeListFileFormat(nColCount) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(nColCount), cTrans.FormatCol(nColCount)), Nothing), , , , , , sNum & vbTab & "Y")
                                        oTrans(nColCount).ListIndex = oTrans(nColCount).ListCount - 1
                                    End If

                                    If oTrans(nColCount).Style = 0 Then
                                        oTrans(nColCount).Text = oTrans(nColCount).Text
                                    End If
                                Else
                                    If oTrans(nColCount).Style = 0 Then
                                        oTrans(nColCount).Text = sVal
                                    End If
                                End If
                            End If
                        Else
                            ' A blank ID clears both the selection and the text.
                            nListCount = 0
                            oTrans(nColCount).ListIndex = -1
                            oTrans(nColCount).Text = String.Empty
                        End If
                    Case "CHECKBOX"
                        ' Only "Y", in any case, checks the box; every other value, including
                        ' empty, unchecks it.
                        If UCase(sVal) = "Y" Then
                            oTrans(nColCount).Checked = True
                        Else
                            oTrans(nColCount).Checked = False
                        End If
                    Case "IMAGE", "PICTUREBOX", "OLE"
                        ' For image, picture and OLE controls, the column value is passed to
                        ' ReadBinaryFromFile together with the control.
                        ReadBinaryFromFile(oTrans(nColCount), sVal)
                        On Error Resume Next
                        On Error GoTo 0
                End Select

            Next
        End If

        ' Reaching this point means nStatus is -1, so success is returned as -1.
        Return nStatus
    End Function
#End Region
End Class
