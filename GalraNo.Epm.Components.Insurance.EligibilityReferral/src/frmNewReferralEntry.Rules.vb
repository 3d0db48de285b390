Imports System.Xml

Partial Class frmNewReferralEntry

    ''' <summary>
    ''' Reads the payer's data rules (CheckEligRefRules) into the skip flags GetAllData follows: a
    ''' loop node HL22 is the subscriber (2100C), HL23 the dependent (2000D/2100D) and HL21 the
    ''' information receiver (2100B). An element whose value is X is left out of the request, as
    ''' the batch form's benefits table marks it; a loop named with -X is left out whole. False when
    ''' there are no rules to read.
    ''' </summary>
    Private Function LoadRulesFromXML(ByVal oXMLDoc As XmlDocument, ByVal eType As TransactionType, ByVal oBatchInfo As Rts.MITAREXBatchInfo) As Boolean
        Dim oLoop As XmlNode
        Dim oElement As XmlNode
        Dim sLoop As String
        Dim bSkipLoop As Boolean
        Dim bSkip As Boolean

        mbSkip2100B_PER_All = False
        mbSkip2100C_NM103 = False : mbSkip2100C_NM104 = False : mbSkip2100C_NM105 = False
        mbSkip2100C_NM108 = False : mbSkip2100C_NM109 = False : mbSkip2100C_DMG02 = False
        mbSkip2100C_REF01 = False : mbSkip2100C_REF02 = False : mbSkip2100C_REF_All = False
        mbSkip2100C_INS_All = False : mbSkip2000D_All = False
        mbSkip2100D_NM108 = False : mbSkip2100D_NM109 = False
        mbSkip2100D_REF01 = False : mbSkip2100D_REF02 = False : mbSkip2100D_REF_All = False
        mbSkip2100D_INS_All = False

        If oXMLDoc Is Nothing OrElse oXMLDoc.DocumentElement Is Nothing Then
            mcMisc.ShowMessageBox("No data rules were returned for this payer.", MsgBoxStyle.Exclamation)
            Return False
        End If

        For Each oLoop In oXMLDoc.DocumentElement.ChildNodes
            If oLoop.NodeType <> XmlNodeType.Element Then Continue For
            sLoop = UCase(oLoop.Name)
            bSkipLoop = sLoop.EndsWith("-X")
            If sLoop.StartsWith("HL23") And bSkipLoop Then mbSkip2000D_All = True

            For Each oElement In oLoop.ChildNodes
                If oElement.NodeType <> XmlNodeType.Element Then Continue For
                bSkip = bSkipLoop OrElse UCase(Trim(FirstText(oElement))) = "X"
                If Not bSkip Then Continue For

                Select Case Microsoft.VisualBasic.Left(sLoop, 4) & ":" & UCase(oElement.Name)
                    Case "HL21:PER01", "HL21:PER"
                        mbSkip2100B_PER_All = True
                    Case "HL22:NM103" : mbSkip2100C_NM103 = True
                    Case "HL22:NM104" : mbSkip2100C_NM104 = True
                    Case "HL22:NM105" : mbSkip2100C_NM105 = True
                    Case "HL22:NM108" : mbSkip2100C_NM108 = True
                    Case "HL22:NM109" : mbSkip2100C_NM109 = True
                    Case "HL22:DMG02" : mbSkip2100C_DMG02 = True
                    Case "HL22:REF01" : mbSkip2100C_REF01 = True
                    Case "HL22:REF02" : mbSkip2100C_REF02 = True
                    Case "HL22:REF" : mbSkip2100C_REF_All = True
                    Case "HL22:INS" : mbSkip2100C_INS_All = True
                    Case "HL23:NM108" : mbSkip2100D_NM108 = True
                    Case "HL23:NM109" : mbSkip2100D_NM109 = True
                    Case "HL23:REF01" : mbSkip2100D_REF01 = True
                    Case "HL23:REF02" : mbSkip2100D_REF02 = True
                    Case "HL23:REF" : mbSkip2100D_REF_All = True
                    Case "HL23:INS" : mbSkip2100D_INS_All = True
                End Select
            Next
        Next

        Return True
    End Function

    ' The element's own text, without the text of child nodes such as VALUE.
    Private Shared Function FirstText(ByVal oNode As XmlNode) As String
        For Each oChild As XmlNode In oNode.ChildNodes
            If oChild.NodeType = XmlNodeType.Text Then Return oChild.Value
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Keeps the rows of laResults (columns by rows, 1-based) whose column iColumn is the chosen
    ''' person_payer_id (msNetworkPayerID), and sets llRowCount to their number. When no row
    ''' matches, or no person payer is chosen, the rows stay as they are.
    ''' </summary>
    Private Sub FilterByPersonPayerID(ByRef laResults As String(,), ByVal iColumn As Integer, ByRef llRowCount As Integer)
        Dim lRow As Integer
        Dim lKept As Integer
        Dim iCol As Integer
        Dim laKept As String(,)

        If laResults Is Nothing OrElse llRowCount < 2 OrElse String.IsNullOrEmpty(msNetworkPayerID) Then Exit Sub
        If iColumn > UBound(laResults, 1) Then Exit Sub

        ReDim laKept(UBound(laResults, 1), UBound(laResults, 2))
        For lRow = 1 To llRowCount
            If UCase(Trim(laResults(iColumn, lRow))) = UCase(Trim(msNetworkPayerID)) Then
                lKept += 1
                For iCol = 0 To UBound(laResults, 1)
                    laKept(iCol, lKept) = laResults(iCol, lRow)
                Next
            End If
        Next

        If lKept > 0 Then
            laResults = laKept
            llRowCount = lKept
        End If
    End Sub

End Class
