Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields

Partial Friend Class frmReportFilter
    Inherits Epm.Base.NGEPMBaseForm
#Region "   DECLARATIONS"

	'**********************************************************************
	'   DECLARATIONS
	'**********************************************************************
    'Messages

	'Report Builder Columns and Number of Old Code Custom Filter Fields

    'Class object where report filters can be retrieved

    'Report column object

#End Region


#Region "   SETUP"

	'**********************************************************************
	'   SETUP
	'**********************************************************************

	Private Sub MMSetupCustomFilterFields()

		'Because of Load problems, check for columns before loading
		If Not MMCheckCustomFilter() Then Exit Sub

		'Declare variables
		Dim miCounter As Short
        Dim miFilter As Short
        Dim miText As Short
		Dim miDate As Short
		Dim miTotal As Short
		Dim nText As Short
		Dim nDate As Short
		Dim miNum As Short
		Dim miNextAvailable As Short

        'miFilter = Filter counter
        'miText = ODBC Text counter
        'miDate = ODBC Date counter
        'miTotal = Total column counter
        'nText = New Report Text counter
        'nDate = New Report Date counter
        'miNum = Number counter
        'miNextAvailable = Next available line on screen for custom filter
        miFilter = 0
        miText = 0
        miDate = 0
        miTotal = 0
        nText = 0
        ' miCustomFields is class-level, so it is reset here so that each setup numbers fields
        ' from 1.
        miCustomFields = 0
        miNum = 0
        nDate = 0
        miNextAvailable = 0

        'Build FILTER CUSTOM FIELDS
        For miCounter = 1 To miColumns
            ' This pass must run before the layout loop: a negative ColumnWidth forces FilterType
            ' 1, so that column gets no filter field.
            If macColumns(miCounter).ColumnWidth < 0 Then macColumns(miCounter).FilterType = 1
        Next miCounter

		' Columns are 1-based; index 0 is never read.
		For miCounter = 1 To miColumns 'Old column number
			Select Case macColumns(miCounter).FilterType

				Case 1
					'Do nothing

				Case 2

					'Increment counters
					miFilter = miFilter + 1
					' The per-type counter goes in zero-based, while miCustomFields is a 1-based
					' count across all types.
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, miFilter - 1, miCustomFields, 2, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 3

				Case 9

					'Increment counters
					miTotal = miTotal + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, miTotal - 1, miCustomFields, 9, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 2

				Case 3

					'Increment counters
					miText = miText + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, miText - 1, miCustomFields, 3, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 3

				Case 7

					'Increment counters
					miNum = miNum + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, miNum - 1, miCustomFields, 7, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 3

				Case 6

					'Increment counters
					miDate = miDate + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, miDate - 1, miCustomFields, 6, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 3

                Case 5

					'Increment counters
					nText = nText + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, nText - 1, miCustomFields, 5, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 3

				Case 4

					'Increment counters
					nDate = nDate + 1
					miCustomFields = miCustomFields + 1

					'Format custom filter screen
					MMFormatCustomFilter(miCounter, nDate - 1, miCustomFields, 4, miNextAvailable)

					'Increment line
					miNextAvailable = miNextAvailable + 2

				Case Else
                    ' An unknown type shows the message and the loop carries on without counting
                    ' it or using a screen line.
                    mcMisc.ShowMessageBox(mmMsgCustomFilterError, MsgBoxStyle.Exclamation, "")

			End Select
		Next miCounter

		On Error GoTo 0

	End Sub

#End Region
    Private Function MMEnableStandardFilter() As Boolean

        'Declare Variables
        Dim i As Short
        Dim bDateFields As Boolean

        'Initialize function
        bDateFields = False
        MMEnableStandardFilter = False

        'Check to see if any standard filters exists. If not exit function
        If UBound(macFilterFields) < 1 Then Exit Function

        'Check all standard filters to see if non-date filters exist
        For i = 1 To UBound(macFilterFields)
            ' The flag is set by any filter whose DataType is not 21, so the result is True only
            ' if at least one such filter exists.
            If macFilterFields(i).DataType <> 21 Then
                bDateFields = True
            End If
        Next i

        'Select enable standard function based on date filter values
        If bDateFields Then MMEnableStandardFilter = True
    End Function
    Private Function MMCheckTabFilter() As Boolean

        'Declare Variables
        Dim i As Short

        'Initialize function
        MMCheckTabFilter = False

        'Check for custom date filter
        If UBound(macFilterFields) < 1 Then Exit Function
        For i = 1 To UBound(macFilterFields)
            ' This returns True at the first filter with DataType 21. A mixed list makes both this
            ' and MMEnableStandardFilter True.
            If macFilterFields(i).DataType = 21 Then
                MMCheckTabFilter = True
                Exit For
            End If
        Next i

    End Function

End Class
