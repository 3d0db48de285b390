' Holds one patient report definition and turns its settings into XML that describes the active
' filters. The definition covers filter tabs and their columns, practices, templates, header,
' footer, properties, addendums and the output columns. SyncGlobalReport sets a report up: it
' loads practices, appends any missing standard tabs, adds each tab's standard columns, and copies
' tab SQL into the selected-SQL lists. Output columns are kept twice, as the 1-based array
' macColumns and as the collection mcRptColumns, and PopulateColumnCollection and
' PopulateColumnArray copy one into the other. ExtractReportFilters walks the dirty tabs in a
' fixed order, using AppendColumns, ReportFilterDefinition and ReportFilterDefinitionTab, and
' stores the result in XMLFiltersOutput. Clone round-trips the object through BinaryFormatter, so
' NonSerialized fields reach the copy only as SetColumns restores them or as lazy getters rebuild
' them.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Marked Serializable so Clone can pass it through BinaryFormatter. Every field not marked
''' NonSerialized travels with the copy, including the tab, table and practice collections. The
''' column array, header, footer, properties and addendums do not.
''' </summary>
<Serializable()> Public Class ZALRONIXReport

#Region " Member Variables "
	''' <summary>
	''' Starts as an empty string, and the Where setter maps Nothing to empty, so reading Where
	''' yields a string rather than Nothing.
	''' </summary>
	Private msWhere As String = String.Empty
	Private msOrderBy As String
	Private mcTables As ZALRONIXTables
	Private mcTabs As ZALRONIXTabs
	Private meTemplateType As TemplateType
	''' <summary>
	''' Set only through PatientDOB, and only with an 8-character value. msPatientAge is computed
	''' from it at the same moment, so the two stay in step.
	''' </summary>
	Private msPatientDOB As String
	Private msPatientAge As String
	''' <summary>
	''' Comparison sign chosen by AgeIndex: empty for 0, "&gt;" for 1, "&lt;" for 2.
	''' </summary>
	Private msPatientAgeBeforeAfter As String
	Private miAgeIndex As Short
	Private miGenderIndex As Short
	''' <summary>
	''' Gender code chosen by GenderIndex, read back through the read-only Gender property.
	''' </summary>
	Private msGender As String
	Private msEnterpriseID As String
	Private msEnterpriseName As String
	Private mbEnterpriseLevel As Boolean
	Private mcPractices As ZALRONIXPractices
	Private miParentIndex As Short
	Private msReportName As String
	Private miReportIndex As Short
	Private mlRecordCount As Integer
	Private msParentReportID As String
	Private msReportID As String
	''' <summary>
	''' 1-based array of output columns: SetColumns, GetColumns and PopulateColumnArray leave slot 0
	''' empty, and every loop over it starts at 1. It is NonSerialized, so Clone copies it
	''' separately through SetColumns.
	''' </summary>
	<NonSerialized(), System.Xml.Serialization.XmlIgnore()> Private macColumns As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
	Private mcTemplates As ZALRONIXTemplates
	''' <summary>
	''' Footer, header and properties are NonSerialized. On a cloned report they are Nothing until
	''' the RptFooter, RptHeader or RptProperties getter creates a fresh default object.
	''' </summary>
	<NonSerialized(), System.Xml.Serialization.XmlIgnore()> Private mcFooter As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
	<NonSerialized(), System.Xml.Serialization.XmlIgnore()> Private mcHeader As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
	<NonSerialized()> Private mcRptProps As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
	''' <summary>
	''' NonSerialized, so a clone starts with no addendums, and its RptAddendums getter returns an
	''' array with no elements.
	''' </summary>
	<NonSerialized(), System.Xml.Serialization.XmlIgnore()> Private mcRptAddendums As ZALRONIXRptAddendumC
	''' <summary>
	''' Collection form of the output columns. It matches macColumns only after
	''' PopulateColumnCollection or PopulateColumnArray has run.
	''' </summary>
	Private mcRptColumns As ZALRONIXReportColumnsC
	''' <summary>
	''' Filter fields behind RptFilterFields. They carry no NonSerialized mark, so they travel with
	''' a clone.
	''' </summary>
	Private mcRptFilterFields As ZALRONIXFilterFieldsC
	Private miSelectedItemsOnly As Short
	Private mbMakeXMLOutput As Boolean
	Private msXMLOutput As String
	Private mbMakeXMLFilterOutput As Boolean
	Private msXMLFiltersOutput As String
	Private mcLogicalGroups As NGLogicalGroups
	''' <summary>
	''' Helper used here for GetUpper on arrays and for ConvertStringToDate on 8-character date
	''' strings.
	''' </summary>
	Private mobjUtility As New Utility
	Private mcDBObjects As ZALRONIXDbObjects
	Private miMostRecentRecords As Short
	Private miConvertToNumeric As Short
	Private miPatientsNoOccurences As Short
	Private mbBBP As Boolean
	Private mbNotification As Boolean
#End Region
	
	''' <summary>
	''' The numeric values are fixed explicitly, so adding or reordering members does not change
	''' what a stored value means.
	''' </summary>
	Public Enum TemplateType
		AllTemplates = 0
		Demographic = 1
		Medical = 2
		PatientTables = 3
		NoTemplate = 4
		Mrpopup_Extended = 5   'Extended Table if the patient has more than one Address
		Mr_popup = 6  'Used if the patient has one address.
		Dm_popup_Extended = 7
	End Enum
	
	''' <summary>
	''' Setting the index also sets PatientAgeBeforeAfter: 0 clears it, 1 gives "&gt;" and 2 gives
	''' "&lt;". Any other value is stored in the index but leaves the previous sign in place, so
	''' index 3 set after index 1 still reads "&gt;".
	''' </summary>
	Property AgeIndex() As Short
		Get
			AgeIndex = miAgeIndex
		End Get
		Set(ByVal Value As Short)
			miAgeIndex = Value
			If miAgeIndex = 0 Then
				msPatientAgeBeforeAfter = vbNullString
			ElseIf miAgeIndex = 1 Then 
				msPatientAgeBeforeAfter = ">"
			ElseIf miAgeIndex = 2 Then 
				msPatientAgeBeforeAfter = "<"
			End If
		End Set
	End Property
	
	''' <summary>
	''' Read-only; AgeIndex is the only way to change it.
	''' </summary>
	ReadOnly Property PatientAgeBeforeAfter() As String
		Get
			PatientAgeBeforeAfter = msPatientAgeBeforeAfter
		End Get
	End Property
	
	''' <summary>
	''' Read-only. The PatientDOB setter computes it, and it stays empty until an 8-character birth
	''' date has been set.
	''' </summary>
	ReadOnly Property PatientAge() As String
		Get
			PatientAge = msPatientAge
		End Get
	End Property
	
	''' <summary>
	''' Same pattern as AgeIndex: 0 clears Gender, 1 gives "F", 2 gives "M", and any other value
	''' keeps the last code.
	''' </summary>
	Property GenderIndex() As Short
		Get
			GenderIndex = miGenderIndex
		End Get
		Set(ByVal Value As Short)
			miGenderIndex = Value
			If miGenderIndex = 0 Then
				msGender = vbNullString
			ElseIf miGenderIndex = 1 Then 
				msGender = "F"
			ElseIf miGenderIndex = 2 Then 
				msGender = "M"
			End If
		End Set
	End Property
	
	ReadOnly Property Gender() As String
		Get
			Gender = msGender
		End Get
	End Property
	
	''' <summary>
	''' Accepts only values exactly 8 characters long. Anything else, including Nothing or a date
	''' written with separators, is ignored and leaves both the birth date and PatientAge unchanged.
	''' </summary>
	Property PatientDOB() As String
		Get
			PatientDOB = msPatientDOB
		End Get
		Set(ByVal Value As String)
			If Len(Value) = 8 Then
				msPatientDOB = Value
				' Age is the current year minus the first four characters read as a number. It is
				' therefore a difference in calendar years, regardless of month and day. CShort
				' raises an error if those four characters are not numeric.
				msPatientAge = DatePart(Microsoft.VisualBasic.DateInterval.Year, Now) - CShort(Mid(msPatientDOB, 1, 4))
			End If
		End Set
	End Property
	
	Property Where() As String
		Get
			Where = msWhere
		End Get
		Set(ByVal Value As String)
			' Nothing becomes an empty string, so callers can concatenate or measure Where without
			' checking for Nothing.
			If Value Is Nothing Then
				Value = String.Empty
			End If
			msWhere = Value
		End Set
	End Property
	
	Property OrderBy() As String
		Get
			OrderBy = msOrderBy
		End Get
		Set(ByVal Value As String)
			msOrderBy = Value
		End Set
	End Property
	
	''' <summary>
	''' Tables, Practices, LogicalGroups, Tabs, Templates and DbObjects are each replaced wholesale
	''' by their setters. The constructor creates all of them, so they are Nothing only if a caller
	''' assigns Nothing.
	''' </summary>
	Property Tables() As ZALRONIXTables
		Get
			Tables = mcTables
		End Get
		Set(ByVal Value As ZALRONIXTables)
			mcTables = Value
		End Set
	End Property
	
	Property Practices() As ZALRONIXPractices
		Get
			Practices = mcPractices
		End Get
		Set(ByVal Value As ZALRONIXPractices)
			mcPractices = Value
		End Set
	End Property
	
	Property LogicalGroups() As NGLogicalGroups
		Get
			LogicalGroups = mcLogicalGroups
		End Get
		Set(ByVal Value As NGLogicalGroups)
			mcLogicalGroups = Value
		End Set
	End Property
	
	Property Tabs() As ZALRONIXTabs
		Get
			Tabs = mcTabs
		End Get
		Set(ByVal Value As ZALRONIXTabs)
			mcTabs = Value
		End Set
	End Property
	
	Property Templates() As ZALRONIXTemplates
		Get
			Templates = mcTemplates
		End Get
		Set(ByVal Value As ZALRONIXTemplates)
			mcTemplates = Value
		End Set
	End Property
	
	Property TemplateType_Renamed() As TemplateType
		Get
			TemplateType_Renamed = meTemplateType
		End Get
		Set(ByVal Value As TemplateType)
			meTemplateType = Value
		End Set
	End Property
	
	Property DbObjects() As ZALRONIXDbObjects
		Get
			DbObjects = mcDBObjects
		End Get
		Set(ByVal Value As ZALRONIXDbObjects)
			mcDBObjects = Value
		End Set
	End Property
	
	''' <summary>
	''' Stores msEnterpriseID only. Load_Practices reads the global gsEnterpriseID, not this value.
	''' </summary>
	Property EnterpriceID() As String
		Get
			EnterpriceID = msEnterpriseID
		End Get
		Set(ByVal Value As String)
			msEnterpriseID = Value
		End Set
	End Property
	
	Property EnterpriseName() As String
		Get
			EnterpriseName = msEnterpriseName
		End Get
		Set(ByVal Value As String)
			msEnterpriseName = Value
		End Set
	End Property
	
	''' <summary>
	''' Read by Load_Practices. When False, the practice list is emptied before loading. When True,
	''' existing practices are kept, and no query runs if any are present.
	''' </summary>
	Property EnterpriseLevel() As Boolean
		Get
			EnterpriseLevel = mbEnterpriseLevel
		End Get
		Set(ByVal Value As Boolean)
			mbEnterpriseLevel = Value
		End Set
	End Property
	
	Property ParentIndex() As Short
		Get
			ParentIndex = miParentIndex
		End Get
		Set(ByVal Value As Short)
			miParentIndex = Value
		End Set
	End Property
	
	Property ReportName() As String
		Get
			ReportName = msReportName
		End Get
		Set(ByVal Value As String)
			msReportName = Value
		End Set
	End Property

	Property ReportIndex() As Short
		Get
			ReportIndex = miReportIndex
		End Get
		Set(ByVal Value As Short)
			miReportIndex = Value
		End Set
	End Property

	Property RecordCount() As Integer
		Get
			RecordCount = mlRecordCount
		End Get
		Set(ByVal Value As Integer)
			mlRecordCount = Value
		End Set
	End Property

	Property ParentReportID() As String
		Get
			ParentReportID = msParentReportID
		End Get
		Set(ByVal Value As String)
			msParentReportID = Value
		End Set
	End Property
	
	''' <summary>
	''' Also read through Key, which fills this ID from the report name when it is empty.
	''' </summary>
	Property ReportID() As String
		Get
			ReportID = msReportID
		End Get
		Set(ByVal Value As String)
			msReportID = Value
		End Set
	End Property
	
	''' <summary>
	''' Returns a copy made by VB6.CopyArray, so resizing the result leaves the stored array alone.
	''' ExtractReportFilters calls it once per index access, building a fresh copy each time.
	''' </summary>
	ReadOnly Property Columns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
		Get
			Columns = VB6.CopyArray(macColumns)
		End Get
	End Property

    Public Property RptFooter() As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
        Get
            ' Created on first read because the field is NonSerialized and is Nothing on a cloned
            ' report.
            If mcFooter Is Nothing Then
                mcFooter = New GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
            End If
            RptFooter = mcFooter
        End Get
        Set(value As GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter)
            mcFooter = value
        End Set

    End Property

	Public Property RptHeader() As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
		Get
			' Created lazily for the same reason as the footer.
			If mcHeader Is Nothing Then
                mcHeader = New GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
			End If
			RptHeader = mcHeader
		End Get
		Set(ByVal Value As GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader)
			mcHeader = Value
		End Set
	End Property

	Public Property RptProperties() As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
		Get
			If mcRptProps Is Nothing Then
				mcRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
			End If

            ' A report at level NotApplicable is raised to Patient whenever the properties are
            ' read. A read can therefore change the stored object, and this getter never hands out
            ' NotApplicable.
            If mcRptProps.ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.NotApplicable Then
                mcRptProps.ReportLevel = Epm.Components.Reports.Properties.ReportLevelOfDetail.Patient
			End If

			RptProperties = mcRptProps
		End Get
		Set(ByVal value As GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
			mcRptProps = value
		End Set
	End Property

    ''' <summary>
    ''' Builds a 1-based array from the collection: with three addendums the array has slots 0 to 3,
    ''' and slot 0 is Nothing. If the collection is Nothing, the result has no elements at all.
    ''' </summary>
    Public Property RptAddendums() As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum()
		Get
			Dim x As Short
            Dim arr(-1) As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum
            Dim cAddendum As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum
            Dim arrRet As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum()
			If Not mcRptAddendums Is Nothing Then
				ReDim arr(mcRptAddendums.Count)
				For Each cAddendum In mcRptAddendums
					x = x + 1
					arr(x) = cAddendum
				Next
				cAddendum = Nothing
			End If
			arrRet = VB6.CopyArray(arr)
			Return arrRet
		End Get
		Set(ByVal value As GalraNo.Epm.Components.Reports.Addendum.MITAREXRptAddendum())
			' Replaces the whole collection: it is cleared, then elements 1 to GetUpper(value) are
			' added in order. Element 0 of the incoming array is never read, which matches the
			' getter's layout.
			If mcRptAddendums Is Nothing Then
				mcRptAddendums = New ZALRONIXRptAddendumC
			End If
			mcRptAddendums.Clear()
			Dim x As Short
			For x = 1 To mobjUtility.GetUpper(value)
				mcRptAddendums.Add(value(x))
			Next
		End Set
	End Property

    ''' <summary>
    ''' Same 1-based layout as RptAddendums, built from mcRptColumns, but the local array is
    ''' returned directly rather than through CopyArray. Read-only; the collection itself is
    ''' replaced through ZALRONIXReportColumnsC.
    ''' </summary>
    Public ReadOnly Property RptColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
		Get
			Dim x As Integer
            Dim arr(-1) As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            Dim cColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            Dim arrRet() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			If Not mcRptColumns Is Nothing Then
				ReDim arr(mcRptColumns.Count)
				For Each cColumn In mcRptColumns
					x = x + 1
					arr(x) = cColumn
				Next
				cColumn = Nothing
			End If
			arrRet = arr
			Return arrRet
		End Get
	End Property

    ''' <summary>
    ''' Read and write use the 1-based layout of RptAddendums: slot 0 is empty on read and ignored
    ''' on write. A write clears the existing filter fields before adding the new ones.
    ''' </summary>
    Public Property RptFilterFields() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields()
		Get
			Dim x As Short
            Dim arr(-1) As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            Dim cFilter As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            Dim arrRet As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields()
			If Not mcRptFilterFields Is Nothing Then
				ReDim arr(mcRptFilterFields.Count())
				For Each cFilter In mcRptFilterFields
					x = x + 1
					arr(x) = cFilter
				Next
				cFilter = Nothing
			End If
			arrRet = VB6.CopyArray(arr)
			Return arrRet
		End Get
		Set(ByVal value As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields())
			If mcRptFilterFields Is Nothing Then
				mcRptFilterFields = New ZALRONIXFilterFieldsC
			End If
			mcRptFilterFields.Clear()
			Dim x As Short
			For x = 1 To mobjUtility.GetUpper(value)
				mcRptFilterFields.Add(value(x))
			Next
		End Set
	End Property

	''' <summary>
	''' Falls back to the report name when the ID is empty, and writes that name into msReportID, so
	''' after the first read ReportID returns the name too. Nothing counts as empty here, because VB
	''' string comparison treats Nothing and "" as equal.
	''' </summary>
	ReadOnly Property Key() As String
		Get
			If msReportID = "" Then
				msReportID = msReportName
			End If
			Key = msReportID
		End Get
	End Property

	'Report column is now changed into a collection from array.  Col is now changed from an array to ReportColumn Collection object.  Implemented 4/25/2004
	Property ZALRONIXReportColumnsC() As ZALRONIXReportColumnsC
		Get
			' Hands over the same collection object that RptColumns enumerates and
			' PopulateColumnArray copies from. Assigning a new collection does not update
			' macColumns until PopulateColumnArray runs.
			ZALRONIXReportColumnsC = mcRptColumns
		End Get
		Set(ByVal Value As ZALRONIXReportColumnsC)
			mcRptColumns = Value
		End Set
	End Property

	Property TemplateSelectedItemsOnly() As Short
		Get
			TemplateSelectedItemsOnly = miSelectedItemsOnly
		End Get
		Set(ByVal Value As Short)
			miSelectedItemsOnly = Value
		End Set
	End Property

	Public Property MakeXMLOutput() As Boolean
		Get
			MakeXMLOutput = mbMakeXMLOutput
		End Get
		Set(ByVal Value As Boolean)
			mbMakeXMLOutput = Value
		End Set
	End Property

	Public Property XMLOutput() As String
		Get
			XMLOutput = msXMLOutput
		End Get
		Set(ByVal Value As String)
			msXMLOutput = Value
		End Set
	End Property

	Public Property MakeXMLFilterOutput() As Boolean
		Get
			MakeXMLFilterOutput = mbMakeXMLFilterOutput
		End Get
		Set(ByVal Value As Boolean)
			mbMakeXMLFilterOutput = Value
		End Set
	End Property

	''' <summary>
	''' Overwritten by every call to ExtractReportFilters with the complete filter document.
	''' </summary>
	Public Property XMLFiltersOutput() As String
		Get
			XMLFiltersOutput = msXMLFiltersOutput
		End Get
		Set(ByVal Value As String)
			msXMLFiltersOutput = Value
		End Set
	End Property

	Public Property BBPReport() As Boolean
		Get
			BBPReport = mbBBP
		End Get
		Set(ByVal Value As Boolean)
			mbBBP = Value
		End Set
	End Property

	Public Property NotificationReport() As Boolean
		Get
			Return mbNotification
		End Get
		Set(ByVal value As Boolean)
			mbNotification = value
		End Set
	End Property

	''' <summary>
	''' Creates every collection plus the header, footer and properties, so a new report is usable
	''' at once. BinaryFormatter does not run this constructor when Clone deserializes, which is why
	''' NonSerialized members are restored or lazily created afterwards.
	''' </summary>
	Public Sub New()
		mcTables = New ZALRONIXTables
		mcTabs = New ZALRONIXTabs
		mcPractices = New ZALRONIXPractices
		mcTemplates = New ZALRONIXTemplates
		mcLogicalGroups = New NGLogicalGroups
		mcDBObjects = New ZALRONIXDbObjects
		mcFooter = New GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter
		mcHeader = New GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader
		mcRptProps = New GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties
		mcRptAddendums = New ZALRONIXRptAddendumC
		mcRptColumns = New ZALRONIXReportColumnsC
		mcRptFilterFields = New ZALRONIXFilterFieldsC
		mbBBP = False
		mbNotification = False
	End Sub

	'This use to be in modODBC and moved over into ZALRONIXReport class
	Public Sub Load_Practices()
		' Loads the practices of the enterprise in the global gsEnterpriseID, over the global ODBC
		' connection string, into Practices. At non-enterprise level the list always starts empty;
		' at enterprise level a list that already holds practices is kept as is. Errors are
		' logged, the reader and connection are closed, and the method returns without raising.
		On Error GoTo Error_Renamed
		Dim lngCount As Short
		Dim cmdPractice As Odbc.OdbcCommand
		Dim cnnPractice As Odbc.OdbcConnection
		Dim rdData As Odbc.OdbcDataReader
		Dim strSQL As String

		If Not EnterpriseLevel Then
			' Deletes from the last index down to 0, so each removal does not shift the positions
			' still to be deleted: with 3 practices it deletes 2, then 1, then 0.
			For lngCount = Practices.Count() - 1 To 0 Step -1
				Practices.Delete(lngCount)
			Next
		End If
		
		' With no enterprise ID there is nothing to query. The list stays as left above: empty at
		' non-enterprise level, unchanged at enterprise level.
		If Len(gsEnterpriseID) < 1 Then Exit Sub
		
		' Only an empty list is loaded, so at enterprise level a list that already holds practices
		' skips the query entirely.
		If Practices.Count() <= 0 Then
			strSQL = "        SELECT practice_id, practice_name "
			strSQL = strSQL & " FROM practice "
            ' ODBC parameters are positional: the "?" is bound by order, and the name given to
            ' AddWithValue below only labels it.
            strSQL = strSQL & " WHERE enterprise_id = ?"
            strSQL = strSQL & " AND delete_ind = 'N' "
            strSQL = strSQL & " ORDER BY practice_name asc"

            cnnPractice = New System.Data.Odbc.OdbcConnection(gsADOConnString)
            cmdPractice = New System.Data.Odbc.OdbcCommand(strSQL, cnnPractice)
            cmdPractice.Parameters.AddWithValue("@enterprise_id", gsEnterpriseID)
            cnnPractice.Open()
            rdData = cmdPractice.ExecuteReader()
            Do While rdData.Read()
                ' Each row adds the ID, the trimmed name, and a flag that is True for rows whose
                ' ID equals the global gsPracticeID. Rows come in ascending practice_name order
                ' from the query.
                Practices.Add(rdData("practice_id").ToString, Trim(rdData("practice_name").ToString), rdData("practice_id").ToString = gsPracticeID)
            Loop
            ' Closed here on success. The error handler below closes them on failure, since
            ' neither object is wrapped in a Using block.
            rdData.Close()
            cnnPractice.Close()
        End If

error_exit:

        Exit Sub

Error_Renamed:

		Err.Source = "ZALRONIXReport.Load_Practices"
		WriteErrorLog(Err, "")
		' Either object may still be Nothing if the failure came before it was created.
		If Not rdData Is Nothing Then rdData.Close()
		If Not cnnPractice Is Nothing Then cnnPractice.Close()
		
		Resume error_exit
	End Sub

	''' <summary>
	''' Ensures the Patients tab carries its standard columns, adding only names that ColumnExists
	''' does not find, so running it again adds nothing. Each new column is placed at the current
	''' count, so appended columns follow the order of the checks below. If the tab is missing or
	''' any call fails, the error is logged and the remaining checks are skipped.
	''' </summary>
	Private Sub SyncPatientsColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Patients")
			' The check receives only the column name and the tab's columns. The table name is
			' supplied only when adding.
			If Not modPatient.ColumnExists("last_name", .Columns) Then
				.Columns.Add("person", "last_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("middle_name", .Columns) Then
				.Columns.Add("person", "middle_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("first_name", .Columns) Then
				.Columns.Add("person", "first_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("sex", .Columns) Then
				.Columns.Add("person", "sex", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("date_of_birth", .Columns) Then
				.Columns.Add("person", "date_of_birth", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("age", .Columns) Then
				.Columns.Add("person", "age", ZALRONIXColumn.FieldType.Age_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("race", .Columns) Then
				.Columns.Add("person", "race", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ethnicity", .Columns) Then
				.Columns.Add("person", "ethnicity", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("expired_ind", .Columns) Then
				.Columns.Add("person", "expired_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("address_line_1", .Columns) Then
				.Columns.Add("person", "address_line_1", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("address_line_2", .Columns) Then
				.Columns.Add("person", "address_line_2", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("city", .Columns) Then
				.Columns.Add("person", "city", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("state", .Columns) Then
				.Columns.Add("person", "state", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("zip", .Columns) Then
				.Columns.Add("person", "zip", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("home_phone", .Columns) Then
				.Columns.Add("person", "home_phone", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("person_nbr", .Columns) Then
				.Columns.Add("person", "person_nbr", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("practice_name", .Columns) Then
				.Columns.Add("person", "practice_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("payer_name", .Columns) Then
				.Columns.Add("person", "payer_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("patient_status_id", .Columns) Then
				.Columns.Add("person", "patient_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("contact_pref_id", .Columns) Then
				.Columns.Add("person", "contact_pref_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("risk_level", .Columns) Then
				.Columns.Add("person", "risk_level", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("enrollment_status", .Columns) Then
				' enrollment_status is the one Patients column bound to ngweb_enrollments rather
				' than person.
				.Columns.Add("ngweb_enrollments", "enrollment_status", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

        End With
		
error_exit:

		Exit Sub
		
Error_Renamed: 
		
		Err.Source = "ZALRONIXReport.SyncPatientsColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Same append-if-missing pattern for the Diagnosis tab, mostly from patient_diagnosis. A
	''' missing tab or failing call is logged and ends the method early.
	''' </summary>
	Private Sub SyncDiagnosisColumns()
		On Error GoTo Error_Renamed

		With Tabs.Item("Diagnosis")

			If Not modPatient.ColumnExists("icd9cm_code_id", .Columns) Then
				.Columns.Add("patient_diagnosis", "icd9cm_code_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("description", .Columns) Then
				.Columns.Add("patient_diagnosis", "description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_onset_sympt", .Columns) Then
                .Columns.Add("patient_diagnosis", "date_onset_sympt", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_diagnosed", .Columns) Then
                .Columns.Add("patient_diagnosis", "date_diagnosed", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_resolved", .Columns) Then
                .Columns.Add("patient_diagnosis", "date_resolved", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("note", .Columns) Then
				.Columns.Add("patient_diagnosis", "note", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("chronic_ind", .Columns) Then
				.Columns.Add("patient_diagnosis", "chronic_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("severity_description", .Columns) Then
				.Columns.Add("patient_diagnosis", "severity_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("status_description", .Columns) Then
				.Columns.Add("patient_diagnosis", "status_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("no_active_problems", .Columns) Then
				' no_active_problems is bound to person rather than patient_diagnosis, but is
				' checked by name like the others.
				.Columns.Add("person", "no_active_problems", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("create_timestamp", .Columns) Then
				' create_timestamp is typed DateTime_Field here, while the date columns above use
				' Date_Field.
				.Columns.Add("patient_diagnosis", "create_timestamp", ZALRONIXColumn.FieldType.DateTime_Field, .Columns.Count)
			End If

		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncDiagnosisColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub

	''' <summary>
	''' Same append-if-missing pattern for the Problems tab. It works only once SyncGlobalReport has
	''' made sure that tab exists.
	''' </summary>
	Private Sub SyncProblemsColumns()
		On Error GoTo Error_Renamed

		With Tabs.Item("Problems")
			If Not modPatient.ColumnExists("chronic_ind", .Columns) Then
				.Columns.Add("patient_problems", "chronic_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("clinical_status_id", .Columns) Then
				.Columns.Add("patient_problems", "clinical_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("description", .Columns) Then
				.Columns.Add("patient_problems", "description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("onset_date", .Columns) Then
                .Columns.Add("patient_problems", "onset_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("resolved_by", .Columns) Then
				.Columns.Add("patient_problems", "resolved_by", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("resolved_date", .Columns) Then
                .Columns.Add("patient_problems", "resolved_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("resolved_reason", .Columns) Then
				.Columns.Add("patient_problems", "resolved_reason", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("secondary_condition_ind", .Columns) Then
				.Columns.Add("patient_problems", "secondary_condition_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("side_id", .Columns) Then
				.Columns.Add("patient_problems", "side_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("site", .Columns) Then
				.Columns.Add("patient_problems", "site", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("problem_status_id", .Columns) Then
				' problem_status_id and user_data are bound to person, not patient_problems.
				.Columns.Add("person", "problem_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("user_data", .Columns) Then
				.Columns.Add("person", "user_data", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("create_timestamp", .Columns) Then
				.Columns.Add("patient_problems", "create_timestamp", ZALRONIXColumn.FieldType.DateTime_Field, .Columns.Count)
			End If

		End With

error_exit:

		Exit Sub

Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncDiagnosisColumns"
		WriteErrorLog(Err, "")

		GoTo error_exit

	End Sub

	''' <summary>
	''' Appends any missing Procedure columns from patient_procedure, then gives the two indicator
	''' columns a default filter value.
	''' </summary>
	Private Sub SyncProcedureColumns()
		On Error GoTo Error_Renamed

		With Tabs.Item("Procedure")

			If Not modPatient.ColumnExists("location_name", .Columns) Then
				.Columns.Add("patient_procedure", "location_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("cpt4_code_id", .Columns) Then
				.Columns.Add("patient_procedure", "cpt4_code_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("service_item_desc", .Columns) Then
				.Columns.Add("patient_procedure", "service_item_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("service_date", .Columns) Then
                .Columns.Add("patient_procedure", "service_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_resolved", .Columns) Then
                .Columns.Add("patient_procedure", "date_resolved", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("place_of_service", .Columns) Then
				.Columns.Add("patient_procedure", "place_of_service", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("note", .Columns) Then
				.Columns.Add("patient_procedure", "note", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("amount", .Columns) Then
				.Columns.Add("patient_procedure", "amount", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("referring_provider_name", .Columns) Then
				.Columns.Add("patient_procedure", "referring_provider_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("accept_assign_ind", .Columns) Then
				.Columns.Add("patient_procedure", "accept_assign_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("suppress_billing_ind", .Columns) Then
				.Columns.Add("patient_procedure", "suppress_billing_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("provider_description", .Columns) Then
				.Columns.Add("patient_procedure", "provider_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("modifier_description", .Columns) Then
				.Columns.Add("patient_procedure", "modifier_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("diagnosis_code", .Columns) Then
				.Columns.Add("patient_procedure", "diagnosis_code", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("payer_name", .Columns) Then
				.Columns.Add("patient_procedure", "payer_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("create_timestamp", .Columns) Then
				' In this tab create_timestamp is a Date_Field, whereas the Diagnosis, Problems,
				' Allergy and Medication tabs add it as DateTime_Field.
				.Columns.Add("patient_procedure", "create_timestamp", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			' An empty accept_assign_ind or suppress_billing_ind value becomes "N", and non-empty
			' values are kept. These lookups by name depend on the columns added above, so this
			' step must stay after them.
			If .Columns.Item("accept_assign_ind").FieldValue = "" Then
				.Columns.Item("accept_assign_ind").FieldValue = "N"
			End If

			If .Columns.Item("suppress_billing_ind").FieldValue = "" Then
				.Columns.Item("suppress_billing_ind").FieldValue = "N"
			End If
		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncProcedureColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Append-if-missing for the Allergy tab: no_unresolved_allergies_ind comes from person, and
	''' the rest from patient_allergy.
	''' </summary>
	Private Sub SyncAllergyColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Allergy")
			If Not modPatient.ColumnExists("date_onset", .Columns) Then
                .Columns.Add("patient_allergy", "date_onset", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_resolved", .Columns) Then
                .Columns.Add("patient_allergy", "date_resolved", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("allergy_comment", .Columns) Then
				.Columns.Add("patient_allergy", "allergy_comment", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("rxn_desc", .Columns) Then
				.Columns.Add("patient_allergy", "rxn_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("allergy_description", .Columns) Then
				.Columns.Add("patient_allergy", "allergy_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("allergy_type", .Columns) Then
				.Columns.Add("patient_allergy", "allergy_type", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("no_unresolved_allergies_ind", .Columns) Then
				.Columns.Add("person", "no_unresolved_allergies_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("create_timestamp", .Columns) Then
				.Columns.Add("patient_allergy", "create_timestamp", ZALRONIXColumn.FieldType.DateTime_Field, .Columns.Count)
			End If
		End With
		
error_exit:

		Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncAllergyColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Append-if-missing for the Medication tab. Names are matched exactly as spelled here, so
	''' renaming one of these strings makes the next sync append a new column beside any column
	''' stored under the old name.
	''' </summary>
	Private Sub SyncMedicationColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Medication")
			If Not modPatient.ColumnExists("brand_name", .Columns) Then
				.Columns.Add("patient_medication", "brand_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("generic_name", .Columns) Then
                .Columns.Add("patient_medication", "generic_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("dose", .Columns) Then
				.Columns.Add("patient_medication", "dose", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("dose_form_desc", .Columns) Then
				.Columns.Add("patient_medication", "dose_form_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("route_desc", .Columns) Then
				.Columns.Add("patient_medication", "route_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("med_cat_class_desc", .Columns) Then
				.Columns.Add("patient_medication", "med_cat_class_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("start_date", .Columns) Then
                .Columns.Add("patient_medication", "start_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_stopped", .Columns) Then
                .Columns.Add("patient_medication", "date_stopped", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("date_last_refilled", .Columns) Then
                .Columns.Add("patient_medication", "date_last_refilled", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("rx_quanity", .Columns) Then
				.Columns.Add("patient_medication", "rx_quanity", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("sig_desc", .Columns) Then
				.Columns.Add("patient_medication", "sig_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("lot_number", .Columns) Then
				.Columns.Add("patient_medication", "lot_number", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("prescribed_else_location", .Columns) Then
				.Columns.Add("patient_medication", "prescribed_else_location", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("diagnosis_code", .Columns) Then
				.Columns.Add("patient_medication", "diagnosis_code", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("diagnosis_description", .Columns) Then
				.Columns.Add("patient_medication", "diagnosis_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("location_name", .Columns) Then
				.Columns.Add("patient_medication", "location_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("dea_id", .Columns) Then
				.Columns.Add("patient_medication", "dea_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("provider_description", .Columns) Then
				.Columns.Add("patient_medication", "provider_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("no_active_medications_ind", .Columns) Then
				' no_active_medications_ind is bound to person; all other Medication columns come
				' from patient_medication.
				.Columns.Add("person", "no_active_medications_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("prn_reason", .Columns) Then
				.Columns.Add("patient_medication", "prn_reason", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("expiration_date", .Columns) Then
                .Columns.Add("patient_medication", "expiration_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("rx_units", .Columns) Then
				.Columns.Add("patient_medication", "rx_units", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("rx_refills", .Columns) Then
				.Columns.Add("patient_medication", "rx_refills", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("last_audit_type", .Columns) Then
				.Columns.Add("patient_medication", "last_audit_type", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("duration", .Columns) Then
				.Columns.Add("patient_medication", "duration", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("prn_ind", .Columns) Then
				.Columns.Add("patient_medication", "prn_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("samples_ind", .Columns) Then
				.Columns.Add("patient_medication", "samples_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("refill_limit", .Columns) Then
				.Columns.Add("patient_medication", "refill_limit", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("prescribed_else_ind", .Columns) Then
				.Columns.Add("patient_medication", "prescribed_else_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("prior_auth_ind", .Columns) Then
				.Columns.Add("patient_medication", "prior_auth_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("dispense_as_writtn_ind", .Columns) Then
				.Columns.Add("patient_medication", "dispense_as_writtn_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("create_timestamp", .Columns) Then
				.Columns.Add("patient_medication", "create_timestamp", ZALRONIXColumn.FieldType.DateTime_Field, .Columns.Count)
			End If

		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncMedicationColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Appends missing Laboratory columns. The tab combines lab_nor result fields with immunization
	''' fields from imm_nor, imm_order_vaccines, imm_registry_vfc_xref and imm_vaccine_waste.
	''' </summary>
	Private Sub SyncLaboratoryColumns()
		
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Laboratory")
			If Not modPatient.ColumnExists("coll_date_time", .Columns) Then
                .Columns.Add("lab_nor", "coll_date_time", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("obs_date_time", .Columns) Then
                .Columns.Add("lab_nor", "obs_date_time", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("observ_value", .Columns) Then
				.Columns.Add("lab_nor", "observ_value", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			' observ_value1 to observ_value3 are aliases over the same lab_nor.observ_value field.
			' The tab therefore holds four columns over one field, told apart by the alias name
			' that ColumnExists checks. result_desc and abnorm_flags below follow the same scheme.
			If Not modPatient.ColumnExists("observ_value1", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "observ_value", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "observ_value1")
			End If
			If Not modPatient.ColumnExists("observ_value2", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "observ_value", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "observ_value2")
			End If
			If Not modPatient.ColumnExists("observ_value3", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "observ_value", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "observ_value3")
			End If
			If Not modPatient.ColumnExists("result_desc", .Columns) Then
				.Columns.Add("lab_nor", "result_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("result_desc1", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "result_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "result_desc1")
			End If

			If Not modPatient.ColumnExists("result_desc2", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "result_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "result_desc2")
			End If
			If Not modPatient.ColumnExists("result_desc3", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "result_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "result_desc3")
			End If

			If Not modPatient.ColumnExists("abnorm_flags", .Columns) Then
				.Columns.Add("lab_nor", "abnorm_flags", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("abnorm_flags1", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "abnorm_flags", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "abnorm_flags1")
			End If

			If Not modPatient.ColumnExists("abnorm_flags2", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "abnorm_flags", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "abnorm_flags2")
			End If
			If Not modPatient.ColumnExists("abnorm_flags3", .Columns) Then
				.Columns.AddColumnAliase("lab_nor", "abnorm_flags", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count, False, False, "abnorm_flags3")
			End If
			If Not modPatient.ColumnExists("lab_id", .Columns) Then
				.Columns.Add("lab_nor", "lab_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("ordering_provider", .Columns) Then
				.Columns.Add("lab_nor", "ordering_provider", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("test_desc", .Columns) Then
				.Columns.Add("lab_nor", "test_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("units", .Columns) Then
				.Columns.Add("lab_nor", "units", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("ref_range", .Columns) Then
				.Columns.Add("lab_nor", "ref_range", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("provider_description", .Columns) Then
				.Columns.Add("lab_nor", "provider_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("external_system_name", .Columns) Then
				.Columns.Add("lab_nor", "external_system_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("ordered_elsewhere_ind", .Columns) Then
				.Columns.Add("lab_nor", "ordered_elsewhere_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("ngn_status", .Columns) Then
				.Columns.Add("lab_nor", "ngn_status", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("test_status", .Columns) Then
				.Columns.Add("lab_nor", "test_status", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("order_date", .Columns) Then
				.Columns.Add("imm_nor", "order_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("vaccine_desc", .Columns) Then
				.Columns.Add("imm_order_vaccines", "vaccine_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("vaccine_status", .Columns) Then
				.Columns.Add("imm_order_vaccines", "vaccine_status", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("verbal_order_ind", .Columns) Then
				.Columns.Add("imm_nor", "verbal_order_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("error_ind", .Columns) Then
				.Columns.Add("imm_order_vaccines", "error_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("administer_by", .Columns) Then
				' administer_by is a Numeric_Field. ExtractReportFilters reads its legend through
				' the user_data field name.
				.Columns.Add("imm_order_vaccines", "administer_by", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("completion_date", .Columns) Then
				.Columns.Add("imm_order_vaccines", "completion_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			' Administration month, day and year are kept as three numeric columns rather than one
			' date column.
			If Not modPatient.ColumnExists("administer_month", .Columns) Then
				.Columns.Add("imm_order_vaccines", "administer_month", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("administer_day", .Columns) Then
				.Columns.Add("imm_order_vaccines", "administer_day", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("administer_year", .Columns) Then
				.Columns.Add("imm_order_vaccines", "administer_year", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("vfc_desc", .Columns) Then
				.Columns.Add("imm_registry_vfc_xref", "vfc_desc", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("manufacturer_name", .Columns) Then
				.Columns.Add("imm_order_vaccines", "manufacturer_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("lot_num", .Columns) Then
				.Columns.Add("imm_order_vaccines", "lot_num", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("expiration_date", .Columns) Then
				.Columns.Add("imm_order_vaccines", "expiration_date", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("vfc_code", .Columns) Then
				.Columns.Add("imm_order_vaccines", "vfc_code", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("wasted_reason", .Columns) Then
				.Columns.Add("imm_vaccine_waste", "wasted_reason", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("wasted_date", .Columns) Then
				.Columns.Add("imm_vaccine_waste", "wasted_date", ZALRONIXColumn.FieldType.DateTime_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("vfc_ind", .Columns) Then
				.Columns.Add("imm_order_vaccines", "vfc_ind", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("site", .Columns) Then
				.Columns.Add("imm_order_vaccines", "site", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("ndc_id", .Columns) Then
				.Columns.Add("imm_order_vaccines", "ndc_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("ageofpatient", .Columns) Then
				.Columns.Add("imm_order_vaccines", "ageofpatient", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncLaboratoryColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Append-if-missing for the Providers tab. Every column is added with Providers as its table
	''' name.
	''' </summary>
	Private Sub SyncProviderColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Providers")
			If Not modPatient.ColumnExists("enc_timestamp", .Columns) Then
                .Columns.Add("Providers", "enc_timestamp", ZALRONIXColumn.FieldType.Date_Field, .Columns.Count)
			End If

			If Not modPatient.ColumnExists("enc_nbr", .Columns) Then
				.Columns.Add("Providers", "enc_nbr", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("rendering_provider_id", .Columns) Then
				.Columns.Add("Providers", "rendering_provider_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("rendering_description", .Columns) Then
				.Columns.Add("Providers", "rendering_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("rendering_phone", .Columns) Then
				.Columns.Add("Providers", "rendering_phone", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("refer_provider_id", .Columns) Then
				.Columns.Add("Providers", "refer_provider_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("refer_description", .Columns) Then
				.Columns.Add("Providers", "refer_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("refer_phone", .Columns) Then
				.Columns.Add("Providers", "refer_phone", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("provider_type", .Columns) Then
				.Columns.Add("Providers", "provider_type", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("location_id", .Columns) Then
				.Columns.Add("Providers", "location_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("location_name", .Columns) Then
				.Columns.Add("Providers", "location_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("primarycare_prov_id", .Columns) Then
				.Columns.Add("Providers", "primarycare_prov_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("pcp_description", .Columns) Then
				.Columns.Add("Providers", "pcp_description", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
			If Not modPatient.ColumnExists("pcp_phone", .Columns) Then
				.Columns.Add("Providers", "pcp_phone", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count)
			End If
		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncProviderColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Brings a new or loaded report up to the standard layout: practices, eleven tabs, their
	''' columns, and the first selected SQL of four tabs. The steps run in this order because the
	''' column and SQL syncs look tabs up by name. If a tab is missing, they log the error and skip
	''' it.
	''' </summary>
	Public Sub SyncGlobalReport()
		On Error GoTo Error_Renamed
		Load_Practices()
		
		With Tabs
			' Tabs are added by count, not by name: a report that already has k tabs gains only
			' the tabs from position k+1 on. A report saved with 9 tabs, for example, gains
			' PatientChart and Problems. This relies on existing tabs following the same order.
			If .Count < 1 Then
				.Add("Diagnosis")
			End If
			If .Count < 2 Then
				.Add("Procedure")
			End If
			If .Count < 3 Then
				.Add("Allergy")
			End If
			If .Count < 4 Then
				.Add("Medication")
			End If
			If .Count < 5 Then
				.Add("Laboratory")
			End If
			If .Count < 6 Then
				.Add("Patients")
			End If
			If .Count < 7 Then
				.Add("Providers")
			End If
			If .Count < 8 Then
				.Add("Payers")
			End If
			If .Count < 9 Then
				.Add("StorProc")
			End If
			If .Count < 10 Then
				.Add("PatientChart")
			End If
			If .Count < 11 Then
				.Add("Problems")
			End If
		End With
		
		' Each column sync has its own error handler, so a failure in one is logged and the next
		' still runs. StorProc gets no column sync.
		SyncAllergyColumns()
		SyncProcedureColumns()
		SyncDiagnosisColumns()
		SyncMedicationColumns()
		SyncLaboratoryColumns()
		SyncPatientsColumns()
		SyncProviderColumns()
		SyncPayerColumns()
		SyncPatientChartColumns()
		SyncProblemsColumns()
		' Only these four tabs have their first selected SQL entry refreshed from the tab's
		' current SQL.
		SyncTabSQL("Diagnosis")
		SyncTabSQL("Procedure")
		SyncTabSQL("Medication")
		SyncTabSQL("Problems")
		
error_exit:

        Exit Sub
		
Error_Renamed:
		
		Err.Source = "ZALRONIXReport.SyncGlobalReport"
		WriteErrorLog(Err, "")
		
		Resume error_exit
		
	End Sub
	
	''' <summary>
	''' Copies the report by serializing it to memory and reading it back with a BinaryFormatter in
	''' the Clone streaming context. Any failure is wrapped in ReportLibraryException with the
	''' original as the inner exception, and the stream is closed either way.
	''' </summary>
	Public Function Clone() As ZALRONIXReport
		Dim stream As New System.IO.MemoryStream
		Try
            Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter(Nothing, New System.Runtime.Serialization.StreamingContext(System.Runtime.Serialization.StreamingContextStates.Clone))
			formatter.Serialize(stream, Me)
			stream.Seek(0, IO.SeekOrigin.Begin)
			Dim newRep As ZALRONIXReport = DirectCast(formatter.Deserialize(stream), ZALRONIXReport)
			' NonSerialized columns are not in the stream, so SetColumns builds new column objects
			' for the copy. If the original's upper bound is below 1, nothing is copied and the
			' clone has no column array. Because the array is passed ByRef and edited in place,
			' the original's date_of_birth and home_phone entries also get their FormatCol values
			' set.
			newRep.SetColumns(macColumns)
			Return newRep
		Catch ex As System.Exception
            Throw New ReportLibraryException("NGEMRReportLibrary.NGEMRReport.Clone - source.", ex)
		Finally
			stream.Close()
		End Try
    End Function

    ''' <summary>
    ''' Fills the caller's array with new column objects copied property by property, in the same
    ''' 1-based layout, with slot 0 left Nothing. With an upper bound of 0 the caller gets a
    ''' one-slot array holding only Nothing. With a negative bound the caller's array is left
    ''' untouched.
    ''' </summary>
    Public Sub GetColumns(ByRef cColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
		Dim x As Short
		Dim y As Short
        Dim cColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns

		On Error GoTo Error_Renamed
		
		y = mobjUtility.GetUpper(macColumns)
		
		If y >= 0 Then
            ReDim cColumns(y)
			For x = 1 To y
                cColumns(x) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
                cColumn = cColumns(x)
                ' These adjustments are written to the stored columns before copying, so each call
                ' also changes macColumns. date_of_birth and home_phone get fixed FormatCol
                ' values, and icd9cm_code_id gets the display name " ICD Code", leading space
                ' included.
                If macColumns(x).ReportColumnName = "date_of_birth" Then
                    macColumns(x).FormatCol = 13
                End If
                If macColumns(x).ReportColumnName = "home_phone" Then
                    macColumns(x).FormatCol = 5
                End If
                If macColumns(x).ReportColumnName = "icd9cm_code_id" Then
                    macColumns(x).ColumnName = " ICD Code"
                End If
                ' Every property is copied one by one. A property added to MITAREXReportColumns
                ' must also be added here and in SetColumns, or copies and clones will drop it.
                cColumn.ANDOR = macColumns(x).ANDOR
                cColumn.AggregateCountColumn = macColumns(x).AggregateCountColumn
                cColumn.CalcColumn = macColumns(x).CalcColumn
                cColumn.Checked = macColumns(x).Checked
                cColumn.ColumnAlign = macColumns(x).ColumnAlign
                cColumn.ColumnCount = macColumns(x).ColumnCount
                cColumn.ColumnDateType = macColumns(x).ColumnDateType
                cColumn.ColumnFormat = macColumns(x).ColumnFormat
                cColumn.ColumnGroupBy = macColumns(x).ColumnGroupBy
                cColumn.ColumnGroupByName = macColumns(x).ColumnGroupByName
                cColumn.ColumnName = macColumns(x).ColumnName
                cColumn.ColumnType = macColumns(x).ColumnType
                cColumn.ColumnWidth = macColumns(x).ColumnWidth
                cColumn.DataColumn = macColumns(x).DataColumn
                cColumn.DayAgo = macColumns(x).DayAgo
                cColumn.DrillColumn = macColumns(x).DrillColumn
                cColumn.EmptyText = macColumns(x).EmptyText
                cColumn.EntryFilter = macColumns(x).EntryFilter
                cColumn.EntryFilterData = macColumns(x).EntryFilterData
                cColumn.FilterColumn = macColumns(x).FilterColumn
                cColumn.FilterData = macColumns(x).FilterData
                cColumn.FilterExp = macColumns(x).FilterExp
                cColumn.FilterType = macColumns(x).FilterType
                cColumn.FormatCol = macColumns(x).FormatCol
                cColumn.MonthAgo = macColumns(x).MonthAgo
                cColumn.MonthEntries = macColumns(x).MonthEntries
                cColumn.NumberEntries = macColumns(x).NumberEntries
                cColumn.OrigColumnName = macColumns(x).OrigColumnName
                cColumn.PageBreak = macColumns(x).PageBreak
                cColumn.RepeatColumn = macColumns(x).RepeatColumn
                cColumn.ReportColumnName = macColumns(x).ReportColumnName
                cColumn.ReportTotal = macColumns(x).ReportTotal
                cColumn.ReportTotalType = macColumns(x).ReportTotalType
                cColumn.SelectedEntry = macColumns(x).SelectedEntry
                cColumn.SequenceNumber = macColumns(x).SequenceNumber
                cColumn.SkipLine = macColumns(x).SkipLine
                cColumn.SortAsc = macColumns(x).SortAsc
                cColumn.SortOrder = macColumns(x).SortOrder
                cColumn.SubTotal = macColumns(x).SubTotal
                cColumn.SubTotalType = macColumns(x).SubTotalType
                cColumn.TableName = macColumns(x).TableName
                cColumn.TabName = macColumns(x).TabName
                cColumn.YearAgo = macColumns(x).YearAgo
                cColumn.YearEntries = macColumns(x).YearEntries
                cColumn = Nothing
            Next
		End If
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
    ''' <summary>
    ''' Replaces macColumns with new objects copied from the caller's entries 1 to its upper bound.
    ''' It requires an upper bound above 0, so passing an empty or one-slot array keeps the current
    ''' columns. The FormatCol adjustments are written into the caller's array; icd9cm_code_id is
    ''' not renamed on this path.
    ''' </summary>
    Public Sub SetColumns(ByRef cColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
		Dim x As Short
		Dim y As Short
        Dim cColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
		
		On Error GoTo Error_Renamed
		
		y = mobjUtility.GetUpper(cColumns)
		
		If y > 0 Then
            ReDim macColumns(y)
			For x = 1 To y
                macColumns(x) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
                cColumn = macColumns(x)
                If cColumns(x).ReportColumnName = "date_of_birth" Then
                    cColumns(x).FormatCol = 13
                End If
                If cColumns(x).ReportColumnName = "home_phone" Then
                    cColumns(x).FormatCol = 5
                End If
                cColumn.AggregateCountColumn = cColumns(x).AggregateCountColumn
                cColumn.ANDOR = cColumns(x).ANDOR
                cColumn.CalcColumn = cColumns(x).CalcColumn
                cColumn.Checked = cColumns(x).Checked
                cColumn.ColumnAlign = cColumns(x).ColumnAlign
                cColumn.ColumnCount = cColumns(x).ColumnCount
                cColumn.ColumnDateType = cColumns(x).ColumnDateType
                cColumn.ColumnFormat = cColumns(x).ColumnFormat
                cColumn.ColumnGroupBy = cColumns(x).ColumnGroupBy
                cColumn.ColumnGroupByName = cColumns(x).ColumnGroupByName
                cColumn.ColumnName = cColumns(x).ColumnName
                cColumn.ColumnType = cColumns(x).ColumnType
                cColumn.ColumnWidth = cColumns(x).ColumnWidth
                cColumn.DataColumn = cColumns(x).DataColumn
                cColumn.DayAgo = cColumns(x).DayAgo
                cColumn.DrillColumn = cColumns(x).DrillColumn
                cColumn.EmptyText = cColumns(x).EmptyText
                cColumn.EntryFilter = cColumns(x).EntryFilter
                cColumn.EntryFilterData = cColumns(x).EntryFilterData
                cColumn.FilterColumn = cColumns(x).FilterColumn
                cColumn.FilterData = cColumns(x).FilterData
                cColumn.FilterExp = cColumns(x).FilterExp
                cColumn.FilterType = cColumns(x).FilterType
                cColumn.FormatCol = cColumns(x).FormatCol
                cColumn.MonthAgo = cColumns(x).MonthAgo
                cColumn.MonthEntries = cColumns(x).MonthEntries
                cColumn.NumberEntries = cColumns(x).NumberEntries
                cColumn.OrigColumnName = cColumns(x).OrigColumnName
                cColumn.PageBreak = cColumns(x).PageBreak
                cColumn.RepeatColumn = cColumns(x).RepeatColumn
                cColumn.ReportColumnName = cColumns(x).ReportColumnName
                cColumn.ReportTotal = cColumns(x).ReportTotal
                cColumn.ReportTotalType = cColumns(x).ReportTotalType
                cColumn.SelectedEntry = cColumns(x).SelectedEntry
                cColumn.SequenceNumber = cColumns(x).SequenceNumber
                cColumn.SkipLine = cColumns(x).SkipLine
                cColumn.SortAsc = cColumns(x).SortAsc
                cColumn.SortOrder = cColumns(x).SortOrder
                cColumn.SubTotal = cColumns(x).SubTotal
                cColumn.SubTotalType = cColumns(x).SubTotalType
                cColumn.TableName = cColumns(x).TableName
                cColumn.TabName = cColumns(x).TabName
                cColumn.YearAgo = cColumns(x).YearAgo
                cColumn.YearEntries = cColumns(x).YearEntries
                cColumn = Nothing
            Next
		End If
		
error_exit:

        Exit Sub
		
Error_Renamed:
		
		Err.Source = "ZALRONIXReport.SetColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub

	''' <summary>
	''' Makes a tab's first selected SQL entry mirror the tab's own SQL, XML and restore SQL. An
	''' empty list gets one new entry with both trailing flags True. An existing list has only entry
	''' 0 overwritten, and later entries stay as they were. TabName is ByRef but only read.
	''' </summary>
	Private Sub SyncTabSQL(ByRef TabName As String)
		On Error GoTo Error_Renamed

		With Tabs.Item(TabName)
			If IsNothing(.SelectedSQLs) Then
				.SelectedSQLs = New ZALRONIXSelectedSQLs
			End If
			If .SelectedSQLs.Count() < 1 Then
				.SelectedSQLs.Add(.TabSQL, .TabXML, .TabRestoreSQL, True, True)
			Else
				.SelectedSQLs(0).SQL = .TabSQL
				.SelectedSQLs(0).XML = .TabXML
				.SelectedSQLs(0).RestoreSQL = .TabRestoreSQL
			End If
		End With
error_exit:

        Exit Sub
		
Error_Renamed:
		
		Err.Source = "ZALRONIXReport.SyncTabSQL"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Copies filter settings from output columns back onto template-checked table columns. A match
	''' needs the output ColumnName to equal the table name, a dot and the column name: table person
	''' with column sex matches "person.sex". If several output columns match, the last in the array
	''' wins. Unchecked columns are never changed.
	''' </summary>
	Public Sub SyncTemplateColumns()
		Dim x As Short
		Dim tbl As ZALRONIXTable
		Dim col As ZALRONIXColumn
		
		On Error GoTo Error_Renamed
		
		For	Each tbl In Tables
			For Each col In tbl.Columns
				If col.CheckedTemplateColumn Then
					For x = 1 To mobjUtility.GetUpper(macColumns)
						If tbl.TableName & "." & col.ColumnName = macColumns(x).ColumnName Then
							' FilterType becomes the column's DataType, FilterData its FieldValue,
							' and ANDOR is copied as is.
							col.DataType = macColumns(x).FilterType
							col.FieldValue = macColumns(x).FilterData
							col.ANDOR = macColumns(x).ANDOR
						End If
					Next 
				End If
			Next col
			col = Nothing
		Next tbl
		tbl = Nothing
		
		
error_exit:

		Exit Sub
		
Error_Renamed:
		
		Err.Source = "ZALRONIXReport.SyncTemplateColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit

    End Sub
	
	''' <summary>
	''' Rebuilds mcRptColumns from macColumns entries 1 to the upper bound, discarding what the
	''' collection held. The error handler only sets Err.Source and resumes at the next statement,
	''' so a failing entry is skipped without being logged and the loop continues.
	''' </summary>
	Public Sub PopulateColumnCollection()
		Dim x As Short
		
		On Error GoTo Error_Renamed
		mcRptColumns = New ZALRONIXReportColumnsC
		For x = 1 To mobjUtility.GetUpper(macColumns)
			mcRptColumns.Add(macColumns(x))
		Next 
		Exit Sub

Error_Renamed:

		Err.Source = "ZALRONIXReport.PopulateColumnCollection"
		Resume Next
	End Sub
	
	''' <summary>
	''' Reverse of PopulateColumnCollection: macColumns is resized to Count + 1 and filled at
	''' 1..Count in enumeration order, with slot 0 empty. With no collection the array is left
	''' unchanged. There is no error handler, so a failure reaches the caller.
	''' </summary>
	Public Sub PopulateColumnArray()
		Dim x As Short
		Dim cColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
		If Not mcRptColumns Is Nothing Then
			ReDim macColumns(mcRptColumns.Count)
			For	Each cColumn In mcRptColumns
				x = x + 1
				macColumns(x) = cColumn
			Next 
			cColumn = Nothing
		End If
	End Sub
	
	''' <summary>
	''' Append-if-missing for the Payers tab. Every column is added with Payers as its table name
	''' and Count + 1 as its position.
	''' </summary>
	Private Sub SyncPayerColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("Payers")
			If Not modPatient.ColumnExists("payer_id", .Columns) Then
				.Columns.Add("Payers", "payer_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("payer_name", .Columns) Then
				.Columns.Add("Payers", "payer_name", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("payer_city", .Columns) Then
				.Columns.Add("Payers", "payer_city", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("payer_state", .Columns) Then
				.Columns.Add("Payers", "payer_state", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("payer_zip", .Columns) Then
				.Columns.Add("Payers", "payer_zip", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
		End With
		
error_exit:

        Exit Sub
		
Error_Renamed:

		Err.Source = "ZALRONIXReport.SyncPayerColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	''' <summary>
	''' Append-if-missing for the PatientChart tab, all with table name PatientChart and position
	''' Count + 1. Most are text IDs; family_size_nbr is numeric, and family_annual_income and
	''' PovertyPrcnt are decimal.
	''' </summary>
	Private Sub SyncPatientChartColumns()
		On Error GoTo Error_Renamed
		
		With Tabs.Item("PatientChart")
			If Not modPatient.ColumnExists("uds_homeless_status_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_homeless_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_migrant_worker_status_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_migrant_worker_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_language_barrier_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_language_barrier_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_pub_hsng_pri_care_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_pub_hsng_pri_care_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_school_hlth_ctr_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_school_hlth_ctr_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_tribal_affiliation_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_tribal_affiliation_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_blood_quantum_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_blood_quantum_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_ihs_elig_status_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_ihs_elig_status_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_tribal_class_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_tribal_class_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_decendancy_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_decendancy_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("community_code_id", .Columns) Then
				.Columns.Add("PatientChart", "community_code_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("uds_primary_med_coverage_id", .Columns) Then
				.Columns.Add("PatientChart", "uds_primary_med_coverage_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo1_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo1_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo2_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo2_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo3_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo3_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo4_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo4_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo5_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo5_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo6_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo6_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo7_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo7_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo8_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo8_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo9_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo9_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo10_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo10_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo11_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo11_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo12_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo12_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo13_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo13_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("ud_demo14_id", .Columns) Then
				.Columns.Add("PatientChart", "ud_demo14_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("sliding_fee_id", .Columns) Then
				.Columns.Add("PatientChart", "sliding_fee_id", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("family_size_nbr", .Columns) Then
				.Columns.Add("PatientChart", "family_size_nbr", ZALRONIXColumn.FieldType.Numeric_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("family_annual_income", .Columns) Then
				.Columns.Add("PatientChart", "family_annual_income", ZALRONIXColumn.FieldType.Decimal_Field, .Columns.Count + 1)
			End If
			If Not modPatient.ColumnExists("PovertyPrcnt", .Columns) Then
				.Columns.Add("PatientChart", "PovertyPrcnt", ZALRONIXColumn.FieldType.Decimal_Field, .Columns.Count + 1)
			End If

			If Not modPatient.ColumnExists("uds_veteran_status", .Columns) Then
				.Columns.Add("PatientChart", "uds_veteran_status", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If

			If Not modPatient.ColumnExists("patient_pov_cat", .Columns) Then
				.Columns.Add("PatientChart", "patient_pov_cat", ZALRONIXColumn.FieldType.Text_Field, .Columns.Count + 1)
			End If

		End With
		
error_exit:

		Exit Sub
		
Error_Renamed:
		
		Err.Source = "ZALRONIXReport.SyncPatientChartColumns"
		WriteErrorLog(Err, "")
		
		GoTo error_exit
		
	End Sub
	
	Public Property MostRecentRecords() As Short
		Get
			MostRecentRecords = miMostRecentRecords
		End Get
		Set(ByVal Value As Short)
			miMostRecentRecords = Value
		End Set
	End Property
	
	Public Property ConvertToNumeric() As Short
		Get
			ConvertToNumeric = miConvertToNumeric
		End Get
		Set(ByVal Value As Short)
			miConvertToNumeric = Value
		End Set
	End Property
	
	Public Property PatientsNoOccurences() As Short
		Get
			PatientsNoOccurences = miPatientsNoOccurences
		End Get
		Set(ByVal Value As Short)
			miPatientsNoOccurences = Value
		End Set
	End Property
	
	''' <summary>
	''' Writes one Filter element for each column that has a date filter or a plain filter, holding
	''' the column name and a readable value. The date filter is checked first, so a column with
	''' both reports only that one. Columns with neither are skipped.
	''' </summary>
	Private Sub AppendColumns(ByVal sb As System.Text.StringBuilder, ByVal objColumns As ZALRONIXColumns)
		Dim col As ZALRONIXColumn
		Dim X As String = ""
		Dim strDateFrom As String = ""
		Dim strDateTo As String = ""
		Dim dateTemp As String = ""

		For	Each col In objColumns
			If col.FieldFilterDate_Renamed > 0 Then
				' The operator text depends on the column's DataType as well as the index, because
				' ColumnFilterExpByWords numbers operators differently for each type.
				X = Me.ColumnFilterExpByWords(col.FieldFilterDate_Renamed, col.DataType)
				If col.FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.Between_Filter Then
					' An 8-character From value is treated as a compact date, and both ends are
					' converted. To is converted on the strength of From's length alone. Other
					' values are written as typed, giving the operator, From, AND and To.
					If col.FieldValueFrom.Length = 8 Then
						strDateFrom = mobjUtility.ConvertStringToDate(col.FieldValueFrom)
						strDateTo = mobjUtility.ConvertStringToDate(col.FieldValueTo)
						X = ConvertXMLCharacters(X & " " & strDateFrom & " AND " & strDateTo)
					Else
						X = ConvertXMLCharacters(X & " " & col.FieldValueFrom & " AND " & col.FieldValueTo)
					End If
				Else
					If col.FieldValue.Length = 8 Then
						dateTemp = mobjUtility.ConvertStringToDate(col.FieldValue)
						X = ConvertXMLCharacters(X & " " & dateTemp)
					Else
						X = ConvertXMLCharacters(X & " " & col.FieldValue)
					End If
				End If
				' Only the value passes through ConvertXMLCharacters; the name is written from the
				' column name as it stands.
				sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & X & "</Value>")
				sb.Append("</Filter>")
			ElseIf col.FieldFilter_Renamed > 0 Then 
				' For a plain filter, the value is the column's SQLWhere text with every
				' occurrence of the column name removed. If SQLWhere returned name = 'x', the
				' Value would hold = 'x'. Occurrences of the name inside the value are removed as
				' well.
				X = col.SQLWhere()
				X = X.Replace(col.ColumnName, "")
				X = ConvertXMLCharacters(X)
				sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & X & "</Value>")
				sb.Append("</Filter>")
			End If
		Next col
		col = Nothing
	End Sub
	
	''' <summary>
	''' Maps a tab's Active setting to a label: 0 All, 1 Active, 2 Inactive, 3 Pending, and anything
	''' else an empty string. The callers here pass only values above 0.
	''' </summary>
	Private Function Status(ByVal intActive As Short) As String
		Dim strText As String = ""
		If intActive = 0 Then
			strText = "All"
		ElseIf intActive = 1 Then 
			strText = "Active"
		ElseIf intActive = 2 Then 
			strText = "Inactive"
		ElseIf intActive = 3 Then 
			strText = "Pending"
		End If
		Status = strText
	End Function
	
	''' <summary>
	''' Builds the filter summary: an XML declaration, then ReportingFilters/Sections with one
	''' Section per dirty tab. The order is fixed: Patient, Diagnosis, Problems, Procedures,
	''' Allergy, Medication, Laboratory, Providers, and Template last. Tabs that are not Dirty add
	''' nothing. Each tab is looked up by name, so all must exist, as SyncGlobalReport ensures. The
	''' finished text is stored in XMLFiltersOutput and also returned.
	''' </summary>
	Public Function ExtractReportFilters() As String
		Dim objReportDB As New ZALRONIXReportDB
		Dim strStatus As String
		Dim strLegend As String
        Dim strOutMRReportFilters As String = "<?xml version=""1.0"" encoding=""UTF-8""?>"
		Dim strInsert As String
		Dim X As String
		Dim col As ZALRONIXColumn
		Dim i As Integer
		Dim bTemplateFilters As Boolean
		Dim objRptC As ZALRONIXReport

		'Add report header
		strOutMRReportFilters &= "<ReportingFilters><Sections>"
        ' The builder starts with the declaration and opening tags. The capacity of 100 only sizes
        ' the initial buffer, which grows as needed.
        Dim sb As New System.Text.StringBuilder(strOutMRReportFilters, 100)
		With  Tabs.Item("Patients")
			If .Dirty Then
				sb.Append("<Section><Name>Patient</Name>")
				sb.Append("<Filters>")
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					' A column whose SQL holds a lookup query gets an extra Filter element with
					' the query's result, read through LoadSQLResult with the field name given.
					' AppendColumns may already have written a Filter for the same column. In this
					' section every lookup reads the data field.
					If col.ColumnName = "sex" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "zip" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "ethnicity" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "patient_status_id" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "contact_pref_id" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				col = Nothing
				sb.Append("</Filters>")
				sb.Append("</Section>")
			End If
		End With

		'Extract diagnosis filters 
		With Tabs.Item("Diagnosis")
			If .Dirty Then
				sb.Append("<Section><Name>Diagnosis</Name>")
				sb.Append("<Filters>")
				' A Number of Diagnosis filter is written only when NumberOfTimesFilterIndex is
				' above 0, with NumberOfTimes as its value. The Problems, Procedure, Allergy and
				' Medication sections apply the same rule.
				If .NumberOfTimesFilterIndex > 0 Then
					sb.Append("<Filter><Name>Number of Diagnosis</Name>").Append("<Value>" & CType(.NumberOfTimes, String) & "</Value>").Append("</Filter>")
				End If
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "severity_description" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "status_description" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				col = Nothing
				sb.Append("</Filters>")
				' After the Filters element, the tab's selected SQL entries are rendered as
				' SubSections inside the same Section.
				strInsert = ReportFilterDefinition(.SelectedSQLs, "Diagnosis")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Problems filters 

		With Tabs.Item("Problems")
			If .Dirty Then
				sb.Append("<Section><Name>Problems</Name>")
				sb.Append("<Filters>")
				If .NumberOfTimesFilterIndex > 0 Then
					sb.Append("<Filter><Name>Number of Problems</Name>").Append("<Value>" & CType(.NumberOfTimes, String) & "</Value>").Append("</Filter>")
				End If
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "clinical_status_id" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "resolved_by" And Len(col.SQL) > 0 Then
						' resolved_by reads the user_data field instead of data.
						strStatus = objReportDB.LoadSQLResult(col.SQL, "user_data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				col = Nothing
				sb.Append("</Filters>")
				strInsert = ReportFilterDefinition(.SelectedSQLs, "Problems")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Procedure filters 
		With Tabs.Item("Procedure")
			If .Dirty Then
				sb.Append("<Section><Name>Procedures</Name>")
				sb.Append("<Filters>")
				If .NumberOfTimesFilterIndex > 0 Then
					sb.Append("<Filter><Name>Number of Procedures</Name>").Append("<Value>" & CType(.NumberOfTimes, String) & "</Value>").Append("</Filter>")
				End If
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "provider_description" And col.SQL.Length > 0 Then
						' In this tab provider_description reads the description field. The
						' Medication tab reads prov_data for a column of the same name.
						strStatus = objReportDB.LoadSQLResult(col.SQL, "description")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "modifier_description" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "diagnosis_code" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "payer_name" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				col = Nothing
				sb.Append("</Filters>")
				strInsert = ReportFilterDefinition(.SelectedSQLs, "Procedure")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Allergy filters 
		With Tabs.Item("Allergy")
			If .Dirty Then
				sb.Append("<Section><Name>Allergy</Name>")
				sb.Append("<Filters>")
				If .NumberOfTimesFilterIndex > 0 Then
					sb.Append("<Filter><Name>Number of Allergies</Name>").Append("<Value>" & CType(.NumberOfTimes, String) & "</Value>").Append("</Filter>")
				End If
				' An Active value above 0 adds an Active Allergy filter labelled by Status. At 0,
				' which Status would call All, nothing is added.
				If .Active > 0 Then
					strLegend = Status(.Active)
					sb.Append("<Filter><Name>Active Allergy</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
				End If
				AppendColumns(sb, .Columns)
				sb.Append("</Filters>")
				' Allergy takes its subsection from the tab's own settings, not from SelectedSQLs,
				' so it gets exactly one SubSection unless an error empties it.
				strInsert = ReportFilterDefinitionTab(Tabs.Item("Allergy"), "Allergy")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Medication filters 
		With Tabs.Item("Medication")
			If .Dirty Then
				sb.Append("<Section><Name>Medication</Name>")
				sb.Append("<Filters>")
				If .NumberOfTimesFilterIndex > 0 Then
					sb.Append("<Filter><Name>Number of Medications</Name>").Append("<Value>" & CType(.NumberOfTimes, String) & "</Value>").Append("</Filter>")
				End If
				If .Active > 0 Then
					strLegend = Status(.Active)
					sb.Append("<Filter><Name>Active Medication</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
				End If
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "provider_description" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "prov_data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "dea_id" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "location_name" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "diagnosis_code" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				col = Nothing
				sb.Append("</Filters>")
				strInsert = ReportFilterDefinition(.SelectedSQLs, "Medication")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Laboratory filters 

		With Tabs.Item("Laboratory")
			If .Dirty Then
				sb.Append("<Section><Name>Laboratory</Name>")
				sb.Append("<Filters>")
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "lab_id" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "ordering_provider" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "description")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "provider_description" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "description")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "external_system_name" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If

					If col.ColumnName = "vaccine_desc" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If

					If col.ColumnName = "vfc_desc" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If

					If col.ColumnName = "administer_by" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "user_data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If

				Next col
				col = Nothing
				sb.Append("</Filters>")
				' Laboratory also uses the tab-based subsection, which for this tab alone adds
				' cross-reference codes from TabSQL_XREF.
				strInsert = ReportFilterDefinitionTab(Tabs.Item("Laboratory"), "Laboratory")
				sb.Append(strInsert)
				sb.Append("</Section>")
			End If
		End With
		
		'Extract Provider filters 
		With Tabs.Item("Providers")
			' The Providers section carries filters only; no SubSections are added for it.
			If .Dirty Then
				sb.Append("<Section><Name>Providers</Name>")
				sb.Append("<Filters>")
				AppendColumns(sb, .Columns)
				For	Each col In .Columns
					If col.ColumnName = "rendering_provider_id" And col.SQL.Length > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "prov_data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "refer_provider_id" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "prov_data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
					If col.ColumnName = "location_id" And Len(col.SQL) > 0 Then
						strStatus = objReportDB.LoadSQLResult(col.SQL, "data")
						strLegend = ConvertXMLCharacters(strStatus)
						sb.Append("<Filter><Name>" & col.ColumnName.ToString & "</Name>").Append("<Value>" & strLegend & "</Value>").Append("</Filter>")
					End If
				Next col
				sb.Append("</Filters>")
				sb.Append("</Section>")
			End If
		End With
		
		' Template filters come from the output columns, not from a tab. A column is listed if its
		' TabName is "template" in any letter case and it has an operator or filter data. The
		' Section opens on the first such column and is closed after the loop only if one was
		' found.
		For i = 1 To mobjUtility.GetUpper(macColumns)
			If LCase(Columns(i).TabName) = "template" Then
				If Columns(i).FilterExp > 0 Or Columns(i).FilterData <> "" Then
					If Not bTemplateFilters Then
						sb.Append("<Section><Name>Template</Name>")
						sb.Append("<Filters>")
						bTemplateFilters = True
					End If
					sb.Append("<Filter><Name>" & Columns(i).ColumnName.ToString & "</Name>")
					' The Value is the ColumnFilterExp operator followed directly by the filter
					' data, with no space: an Is filter with data 5 gives =5 before escaping. Each
					' Columns(i) call copies the whole array, so each listed column costs several
					' copies.
					sb.Append("<Value>" & ConvertXMLCharacters(ColumnFilterExp(Columns(i).FilterExp))).Append(ConvertXMLCharacters(Columns(i).FilterData) & "</Value>")
					sb.Append("</Filter>")
				End If
			End If
		Next 
		If bTemplateFilters Then
			sb.Append("</Filters>")
			sb.Append("</Section>")
		End If
		
		objRptC = Nothing

		X = sb.ToString()
		strOutMRReportFilters = X

		strOutMRReportFilters &= "</Sections></ReportingFilters>"
		XMLFiltersOutput = strOutMRReportFilters
		ExtractReportFilters = strOutMRReportFilters
	End Function
	''' <summary>
	''' Renders a tab's selected SQL entries as SubSections, one per entry in list order. Each holds
	''' Include or Exclude, optional codes, three Checked/Unchecked flags and an optional date part.
	''' An empty list still yields the opening and closing SubSections tags.
	''' </summary>
	Private Function ReportFilterDefinition(ByVal SelectedSQLs As ZALRONIXSelectedSQLs, ByVal strTabName As String) As String
		Dim objSQL As ZALRONIXSelectedSQL

		Dim strXMLTabTitle As String = Nothing
		Dim strFilterField As String = Nothing
		Dim intMaxCode As Integer
		Dim strCodeResults As String = String.Empty
		'Define filter codes and before after dates
		Dim strReportDateFilterOperator As String = String.Empty
		Dim strFilterDateFrom As String = String.Empty
		Dim strFilterDateTo As String = String.Empty

		Try
			' The tab name picks the field read from each code query: icd9cm_code_id for
			' Diagnosis, ndc_id for Medication, cpt4_code_id for Procedure. Any other name,
			' including the Problems tab passed by ExtractReportFilters, leaves the field Nothing
			' when LoadSQLResult runs.
			Select Case strTabName
				Case "Diagnosis"
					strXMLTabTitle = "ICD code "
					strFilterField = "icd9cm_code_id"
					intMaxCode = 20
				Case "Medication"
					strXMLTabTitle = "NDC code "
					strFilterField = "ndc_id"
					intMaxCode = 10
				Case "Procedure"
					strXMLTabTitle = "CPT4 code "
					strFilterField = "cpt4_code_id"
					intMaxCode = 20
			End Select

			'start define subsection for diagosis, procecedure and medication
			strCodeResults &= "<SubSections>"

            For Each objSQL In SelectedSQLs
                strCodeResults &= "<SubSection>"
                'Define include/exclude codes
				strCodeResults &= "<Inclusion>" & IIf(objSQL.Include, "INCLUDE", "EXCLUDE") & "</Inclusion>"
				'Define sql result codes, using LoadSQLResult(strSQL, strFieldName) 
				If objSQL.SQL.Length > 0 Then
					Dim objRptDB As New ZALRONIXReportDB
					' The query result is also stored on the entry's SQLResult, so building the
					' XML changes the tab's selected SQL objects.
					objSQL.SQLResult = objRptDB.LoadSQLResult(objSQL.SQL, strFilterField)
					strCodeResults &= "<Codes>" & ConvertXMLCharacters(objSQL.SQLResult) & "</Codes>"
				End If
				'Define date settings
				If objSQL.PatientHaveHad Then
					strCodeResults &= "<PatientHaveHad>Checked</PatientHaveHad>"
				Else
					strCodeResults &= "<PatientHaveHad>Unchecked</PatientHaveHad>"
				End If
				If objSQL.PatientHaveNotHad Then
					strCodeResults &= "<PatientHaveNotHad>Checked</PatientHaveNotHad>"
				Else
					strCodeResults &= "<PatientHaveNotHad>Unchecked</PatientHaveNotHad>"
				End If
				If objSQL.PatientHaveNeverHad Then
					strCodeResults &= "<PatientHaveNeverHad>Checked</PatientHaveNeverHad>"
				Else
					strCodeResults &= "<PatientHaveNeverHad>Unchecked</PatientHaveNeverHad>"
				End If

				'Define date range
				If objSQL.BeforeAfterIndex > 0 Then
					strCodeResults &= "<DateOperator>"
					If objSQL.BeforeAfterIndex = 1 Then
						strCodeResults &= "After"
					ElseIf objSQL.BeforeAfterIndex = 2 Then 
						strCodeResults &= "Before"
					ElseIf objSQL.BeforeAfterIndex = 3 Then
                        strCodeResults &= "Between"
                    End If
                    strCodeResults &= "</DateOperator>"

                    strCodeResults &= "<DateRange>"
                    ' From and To are written when non-empty, with 8-character values converted as
                    ' compact dates and To preceded by AND. Relative amounts follow with singular
                    ' or plural units. YearAgo 2 and MonthAgo 1 append " 2 Years " then " 1 Month
                    ' ", giving " 2 Years  1 Month " with a double space.
                    If objSQL.DateFrom.Length > 0 Then
                        If objSQL.DateFrom.Length = 8 Then
                            strFilterDateFrom = mobjUtility.ConvertStringToDate(objSQL.DateFrom)
                            strCodeResults = strCodeResults & " " & strFilterDateFrom & " "
                        Else
                            strCodeResults = strCodeResults & " " & objSQL.DateFrom & " "
                        End If
                    End If
                    If objSQL.DateTo.Length > 0 Then
                        If objSQL.DateTo.Length = 8 Then
                            strFilterDateTo = mobjUtility.ConvertStringToDate(objSQL.DateTo)
                            strCodeResults = strCodeResults & " AND " & strFilterDateTo & " "
                        Else
                            strCodeResults = strCodeResults & " AND " & objSQL.DateTo & " "
                        End If
                    End If
                    If objSQL.YearAgo > 1 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.YearAgo) & " Years "
                    ElseIf objSQL.YearAgo > 0 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.YearAgo) & " Year "
                    End If
                    'Months
                    If objSQL.MonthAgo > 1 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.MonthAgo) & " Months "
                    ElseIf objSQL.MonthAgo > 0 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.MonthAgo) & " Month "
                    End If
                    'Days
                    If objSQL.DayAgo > 1 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.DayAgo) & " Days "
                    ElseIf objSQL.DayAgo > 0 Then
                        strCodeResults = strCodeResults & " " & CStr(objSQL.DayAgo) & " Day "
                    End If
                    strCodeResults = strCodeResults & "</DateRange>"
				End If
				strCodeResults &= "</SubSection>"
			Next
            strCodeResults &= "</SubSections>"

        Catch
			Err.Source = "ZALRONIXReport.ReportFilterDefinition"
			WriteErrorLog(Err, "")
			strCodeResults = String.Empty
		End Try
		' Any exception is logged, and an empty string is returned.
		ReportFilterDefinition = strCodeResults
	End Function
	
	''' <summary>
	''' Renders a single SubSection from the tab's own settings instead of a selected SQL list, and
	''' the Inclusion is always INCLUDE. An error logs and returns an empty string.
	''' </summary>
	Private Function ReportFilterDefinitionTab(ByVal objTab As ZALRONIXTab, ByVal strTabName As String) As String
		Dim intMaxCode As Integer
		Dim strXMLTabTitle As String = Nothing
		Dim strFilterField As String = Nothing
		Dim strCodeResults As String = String.Empty

		Try
			' The field passed to LoadSQLResult is description for Allergy, data for Laboratory
			' and name for Providers. Any other tab name leaves it Nothing.
			Select Case strTabName
				Case "Allergy"
					strXMLTabTitle = "Allergy "
					strFilterField = "description"
					intMaxCode = 5
				Case "Laboratory"
					strXMLTabTitle = "Lab Test "
					strFilterField = "data"
					intMaxCode = 2
				Case "Providers"
					strXMLTabTitle = "Rendering Provider "
					strFilterField = "name"
					intMaxCode = 1
			End Select

			strCodeResults = "<SubSections><SubSection>"
			'Define include/exclude codes, always include for Tabname except Medication
			strCodeResults &= "<Inclusion>INCLUDE</Inclusion>"
			With objTab
				'Define sql result codes, using LoadSQLResult(strSQL, strFieldName) 
				If Not String.IsNullOrEmpty(.TabSQL) AndAlso .TabSQL.Length > 0 Then
					Dim objRptDB As New ZALRONIXReportDB
					Dim strCodeResults1 As String = Nothing
					strCodeResults1 = objRptDB.LoadSQLResult(.TabSQL, strFilterField)
					strCodeResults &= "<Codes>" & ConvertXMLCharacters(strCodeResults1) & "</Codes>"
				End If
				'Added for Laboratory Cross-Ref Search.
				If strTabName = "Laboratory" Then
					If Not String.IsNullOrEmpty(.TabSQL_XREF) AndAlso .TabSQL_XREF.Length > 0 Then
						Dim objRptDB As New ZALRONIXReportDB
						Dim strCodeResults2 As String = Nothing
						strCodeResults2 = objRptDB.LoadSQLResult(.TabSQL_XREF, strFilterField)
						strCodeResults &= "<Codes>" & ConvertXMLCharacters(strCodeResults2) & "</Codes>"
					End If
				End If

				If .PatientHaveHad Then
					strCodeResults &= "<PatientHaveHad>Checked</PatientHaveHad>"
				Else
					strCodeResults &= "<PatientHaveHad>Unchecked</PatientHaveHad>"
				End If

				If .PatientHaveNotHad Then
					strCodeResults &= "<PatientHaveNotHad>Checked</PatientHaveNotHad>"
				Else
					strCodeResults &= "<PatientHaveNotHad>Unchecked</PatientHaveNotHad>"
				End If

				If .PatientHaveNeverHad Then
					strCodeResults &= "<PatientHaveNeverHad>Checked</PatientHaveNeverHad>"
				Else
					strCodeResults &= "<PatientHaveNeverHad>Unchecked</PatientHaveNeverHad>"
				End If

				'Define date range
				If .BeforeAfterIndex > 0 Then
					' Only index 1 gives After; every other positive value, 3 included, gives
					' Before. The range lists only relative amounts, with units right after the
					' number and no trailing space: YearAgo 1 and DayAgo 3 give " 1 Year 3 Days".
					strCodeResults &= "<DateOperator>" & IIf(.BeforeAfterIndex = 1, "After", "Before") & "</DateOperator>"
					strCodeResults &= "<DateRange>"
					If .YearAgo > 1 Then
						strCodeResults = strCodeResults & " " & CStr(.YearAgo) & " Years"
					ElseIf .YearAgo > 0 Then 
						strCodeResults = strCodeResults & " " & CStr(.YearAgo) & " Year"
					End If
					If .MonthAgo > 1 Then
						strCodeResults = strCodeResults & " " & CStr(.MonthAgo) & " Months"
					ElseIf .MonthAgo > 0 Then 
						strCodeResults = strCodeResults & " " & CStr(.MonthAgo) & " Month"
					End If
					If .DayAgo > 1 Then
						strCodeResults = strCodeResults & " " & CStr(.DayAgo) & " Days"
					ElseIf .DayAgo > 0 Then 
						strCodeResults = strCodeResults & " " & CStr(.DayAgo) & " Day"
					End If
					strCodeResults &= "</DateRange>"
				End If

			End With

			strCodeResults &= "</SubSection></SubSections>"

		Catch
			Err.Source = "ZALRONIXReport.ReportFilterDefinitionTab"
			WriteErrorLog(Err, "")
			strCodeResults = String.Empty
		End Try

		' Errors caught above are logged, and an empty string is returned.
		ReportFilterDefinitionTab = strCodeResults

	End Function
	
	''' <summary>
	''' Maps a FieldFilter value to the operator text used for template filters. None_Filter and any
	''' value not listed return Nothing.
	''' </summary>
	Public Function ColumnFilterExp(ByVal i As Integer) As String
		ColumnFilterExp = Nothing
		Select Case i
			Case ZALRONIXColumn.FieldFilter.None_Filter ' Is
				ColumnFilterExp = Nothing
			Case ZALRONIXColumn.FieldFilter.Is_Filter ' Is
				ColumnFilterExp = "="
			Case ZALRONIXColumn.FieldFilter.Is_Not_Filter ' Is Not
				ColumnFilterExp = "<>"
			Case ZALRONIXColumn.FieldFilter.Greater_Filter ' Greater Than
				ColumnFilterExp = ">"
			Case ZALRONIXColumn.FieldFilter.Less_Filter ' Less Than
				ColumnFilterExp = "<"
			Case ZALRONIXColumn.FieldFilter.Like_Filter ' Like
				ColumnFilterExp = "Like"
			Case ZALRONIXColumn.FieldFilter.More_Equal_Filter
				ColumnFilterExp = ">="
			Case ZALRONIXColumn.FieldFilter.Less_Equal_Filter
				ColumnFilterExp = "<="
			Case ZALRONIXColumn.FieldFilter.Between_Filter
				ColumnFilterExp = "Between"
            Case ZALRONIXColumn.FieldFilter.IN_Filter
                ColumnFilterExp = "IN"
            Case ZALRONIXColumn.FieldFilter.NOT_IN_Filter
                ColumnFilterExp = "NOT IN"
            Case ZALRONIXColumn.FieldFilter.Contains_Filter
                ColumnFilterExp = "Contains"
        End Select

        Return ColumnFilterExp
    End Function

    ''' <summary>
    ''' Maps a filter index to operator text, and what each index means depends on the column type.
    ''' Index 3 is Like for character columns but &gt; for every other type. Index 5 is IN for
    ''' character columns, &gt;= for numeric, age, money and date, and empty for other types. Index
    ''' 0 returns Nothing, while an index with no case for the type returns an empty string, such as
    ''' 7 for a character column.
    ''' </summary>
    Private Function ColumnFilterExpByWords(ByVal i As Integer, ByRef FilterType As GalraNo.Epm.Components.Reports.Misc.ReportFilterType) As String
        Dim strResult As String = ""
        ' Character columns: 1 =, 2 <>, 3 Like, 4 Contains, 5 IN, 6 NOT IN.
        If FilterType = Epm.Components.Reports.Misc.ReportFilterType.mmReportCharType Then
            Select Case i
                Case 0 ' None
                    strResult = Nothing
                Case 1 ' Is
                    strResult = "="
                Case 2 ' Is Not
                    strResult = "<>"
                Case 3 ' Like
                    strResult = "Like"
                Case 4 ' Contains
                    strResult = "Contains"
                Case 5 ' In
                    strResult = "IN"
                Case 6 ' Not In
                    strResult = "NOT IN"
            End Select
        ElseIf FilterType = Epm.Components.Reports.Misc.ReportFilterType.Age Or FilterType = Epm.Components.Reports.Misc.ReportFilterType.mmReportNumericType Then
            Select Case i
                Case 0 ' None
                    strResult = Nothing
                Case 1 ' Is
                    strResult = "="
                Case 2 ' Is Not
                    strResult = "<>"
                Case 3 ' Greater Than
                    strResult = ">"
                Case 4 ' Less Than
                    strResult = "<"
                Case 5 ' Greater Than or Equal
                    strResult = ">="
                Case 6 ' Less Than or Equal
                    strResult = "<="
                Case 7 ' In
                    strResult = "IN"
                Case 8 ' Not In
                    strResult = "NOT IN"
            End Select

        ElseIf FilterType = Epm.Components.Reports.Misc.ReportFilterType.mmReportMoneyType Or FilterType = Epm.Components.Reports.Misc.ReportFilterType.mmReportDateType Then
            Select Case i
                Case 0 ' None
                    strResult = Nothing
                Case 1 ' Is
                    strResult = "="
                Case 2 ' Is Not
                    strResult = "<>"
                Case 3 ' Greater Than
                    strResult = ">"
                Case 4 ' Less Than
                    strResult = "<"
                Case 5 ' Greater Than or Equal
                    strResult = ">="
                Case 6 ' Less Than or Equal
                    strResult = "<="
                Case 7 ' Between
                    strResult = "Between"
            End Select

        Else
            ' Any other type knows only indexes 0 to 4.
            Select Case i
                Case 0 ' None
                    strResult = Nothing
                Case 1 ' Is
                    strResult = "="
                Case 2 ' Is Not
                    strResult = "<>"
                Case 3 ' Greater Than
                    strResult = ">"
                Case 4 ' Less Than
                    strResult = "<"
            End Select


        End If

        Return strResult
    End Function
End Class
