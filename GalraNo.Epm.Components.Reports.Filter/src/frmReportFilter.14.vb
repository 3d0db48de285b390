' Prepares one of 38 temporary-table filter list boxes on the report filter form by index.
' MMSetupFilterListbox first has MMSetupFilterListColumns define columns on the matching
' lstTempTable element. It then copies those columns, plus the form's shared mcMisc and mcODBC
' objects, onto the mclstTempTable wrapper with the same index. It finishes with a fixed sequence
' of header, extent and clear calls. Each wrapper is a separate field, so the Select Case maps a
' one-based table number to a zero-based field suffix.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Takes a one-based table number in iTable, so table 1 uses lstTempTable(0) and
    ''' mclstTempTable0. yType is never read here and only passes through to
    ''' MMSetupFilterListColumns. Both parameters are ByRef, so a change the callee makes to them is
    ''' visible to this method and to its caller. The method returns nothing, so callers cannot tell
    ''' whether a wrapper was configured.
    ''' </summary>
    Private Sub MMSetupFilterListbox(ByRef yType As Byte, ByRef iTable As Short)

        ' This is the only early exit. When column setup reports failure, no wrapper is touched
        ' and the matching mclstTempTable keeps whatever columns, header and rows it already had.
        ' lstTempTable is indexed with iTable - 1 here, before any range check, so the element for
        ' that index must exist.
        If Not MMSetupFilterListColumns(yType, lstTempTable(iTable - 1), iTable) Then
            Exit Sub
        End If

        'In runtime, the listbox doesn't run MMListboxInitialize() and RecalcHorizExtent(), so we have to call it here
        Select Case iTable - 1
            ' The Select reads iTable after MMSetupFilterListColumns returns, so it uses whatever
            ' value iTable holds then. Only indexes 0 to 37 have a case. For iTable = 39 the
            ' columns are set on lstTempTable(38) but no wrapper is configured, and no error is
            ' raised here.
            Case 0
                ' For iTable = 1 this branch runs, and the wrapper gets the columns just built on
                ' lstTempTable(0).
                With mclstTempTable0
                    ' Every case gives its wrapper the same mcMisc and mcODBC instances, so all 38
                    ' wrappers share these form-level objects.
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    ' Columns come from the lstTempTable element that MMSetupFilterListColumns
                    ' just filled. They are assigned before SetHeader and RecalcHorizontalExtent,
                    ' so both calls work on the new column set rather than on the previous one.
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    ' The header is rebuilt on each call, so calling again with a different yType
                    ' replaces the columns shown for the same table.
                    .SetHeader()
                    ' The extent is recalculated after the header, so it reflects the column
                    ' widths just assigned.
                    .RecalcHorizontalExtent()
                    ' AutoRespond is turned off on each setup, before the rows are cleared.
                    .AutoRespond = False
                    ' Clear runs last, so the wrapper leaves setup with the new header and no
                    ' rows. Rows loaded before this call are discarded, so callers should load
                    ' data only after this method returns.
                    .Clear()
                End With

            ' Each remaining case follows the same seven steps in the same order, changing only
            ' the wrapper field. A change to the sequence must be made in every case, or tables
            ' will behave differently depending on their number.
            Case 1
                With mclstTempTable1
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 2
                With mclstTempTable2
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 3
                With mclstTempTable3
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' For iTable = 5 the index is 4, so this branch pairs lstTempTable(4) with
            ' mclstTempTable4.
            Case 4
                With mclstTempTable4
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 5
                With mclstTempTable5
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 6
                With mclstTempTable6
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 7
                With mclstTempTable7
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 8
                With mclstTempTable8
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 9
                With mclstTempTable9
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' For iTable = 11 the index is 10. The wrapper suffix always equals iTable - 1, never
            ' iTable itself.
            Case 10
                With mclstTempTable10
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 11
                With mclstTempTable11
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 12
                With mclstTempTable12
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 13
                With mclstTempTable13
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 14
                With mclstTempTable14
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 15
                With mclstTempTable15
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 16
                With mclstTempTable16
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' Table numbers 18 and above land in this part of the Select. A wrong table number
            ' fails silently only above 38; below that, the wrong wrapper is set up instead.
            Case 17
                With mclstTempTable17
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 18
                With mclstTempTable18
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 19
                With mclstTempTable19
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 20
                With mclstTempTable20
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 21
                With mclstTempTable21
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 22
                With mclstTempTable22
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 23
                With mclstTempTable23
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' For iTable = 25 this branch runs, and lstTempTable(24) supplies the columns.
            Case 24
                With mclstTempTable24
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 25
                With mclstTempTable25
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 26
                With mclstTempTable26
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 27
                With mclstTempTable27
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 28
                With mclstTempTable28
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 29
                With mclstTempTable29
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 30
                With mclstTempTable30
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' As in every branch, mcMisc and mcODBC are assigned before Columns and before the
            ' header and extent calls.
            Case 31
                With mclstTempTable31
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 32
                With mclstTempTable32
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 33
                With mclstTempTable33
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 34
                With mclstTempTable34
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With
            ' For iTable = 36 the index is 35. This branch and the two below it cover the last
            ' three wrappers.
            Case 35
                With mclstTempTable35
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            Case 36
                With mclstTempTable36
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

            ' This is the highest index handled, reached when iTable = 38. Supporting another
            ' table needs a new mclstTempTable field and a Case 38 branch with the same steps,
            ' plus an lstTempTable element at index 38.
            Case 37
                With mclstTempTable37
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Columns = lstTempTable(CInt(iTable - 1)).Columns
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                    .Clear()
                End With

        End Select
    End Sub


End Class
