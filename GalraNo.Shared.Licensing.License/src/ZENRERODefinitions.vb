''' <summary>
''' Catalogue of licensable products, their limits and the supported database systems. The
''' constructor fills every entry, so a new instance is ready to read.
''' </summary>
Public Class ZENRERODefinitions
	''' <summary>
	''' Each count must be at least one more than the largest enum value used as an index into its
	''' array. If it is lower, an entry is left unallocated, or is out of range, and its With block
	''' in the Initialize methods throws.
	''' </summary>
	Public Const ngProductCount As Short = 48
	Public Const ngLimitCount As Short = 61
	Public Const ngDBMSCount As Short = 2

	''' <summary>
	''' VB sizes an array by its upper bound, so each array has count + 1 slots. The constructor
	''' allocates only 0 to count - 1, so the slot at index count stays Nothing.
	''' </summary>
	Private mobjProducts(ngProductCount) As ZENREROProduct
	Private mobjLimits(ngLimitCount) As ZENREROLimit
	Private mobjDBMS(ngDBMSCount) As NGCDBMS

	''' <summary>
	''' Returns the constant, not the number of entries that were given values. Products that no
	''' Initialize block touches still count.
	''' </summary>
	Public ReadOnly Property ProductCount() As Short
		Get
			ProductCount = ngProductCount
		End Get
	End Property

	Public ReadOnly Property LimitCount() As Short
		Get
			LimitCount = ngLimitCount
		End Get
	End Property

	Public ReadOnly Property DBMSCount() As Short
		Get
			DBMSCount = ngDBMSCount
		End Get
	End Property

	''' <summary>
	''' Default member, so definitions(Product.ngEMR) reads the same as
	''' definitions.Products(Product.ngEMR). The enum value is the array index, with no range or
	''' Nothing check.
	''' </summary>
	Default Public ReadOnly Property Products(ByVal eIndex As Product) As ZENREROProduct
		Get
			Products = mobjProducts(eIndex)
		End Get
	End Property

	''' <summary>
	''' The enum value is used directly as the index. An index at ngLimitCount returns Nothing
	''' rather than throwing.
	''' </summary>
	Public ReadOnly Property Limits(ByVal eIndex As Limit) As ZENREROLimit
		Get
			Limits = mobjLimits(eIndex)
		End Get
	End Property

	''' <summary>
	''' Only ngSQLServer and ngOracle are filled by InitializeDBMS. Any other index within bounds
	''' yields an object with no DBMSName set.
	''' </summary>
	Public ReadOnly Property DBMSs(ByVal eIndex As DBMS) As NGCDBMS
		Get
			DBMSs = mobjDBMS(eIndex)
		End Get
	End Property

	''' <summary>
	''' Sets ID, display name, limit list and, for add-ons, the parent product of each entry.
	''' Running it again sets the same values, so repeat calls are harmless. Products not named here
	''' keep the defaults that ZENREROProduct gives them.
	''' </summary>
	Public Sub InitializeProducts()

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngEPM)
			.ProductID = "EPM"
			.ProductName = "Practice Management"
			' The limit list is comma-separated with a comma at both ends. A search for ",2,"
			' therefore cannot match 12 or 22, and every number, including the first and last, can
			' be found the same way.
			.ProductLimits = ",0,1,2,3,12,19,22,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngEDR)
			.ProductID = "EDR"
			.ProductName = "Electronic Dental Records"
			' An empty list means this product carries no limits of its own.
			.ProductLimits = ""
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngEMR)
			.ProductID = "EMR"
			.ProductName = "Electronic Health Records"
			' EMREXP below repeats this exact list. A change here usually needs the same change
			' there.
			.ProductLimits = ",4,5,6,7,13,20,23,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngAuditReportingTool)
			.ProductID = "ART"
			.ProductName = "Audit Report Tool"
			.ProductLimits = ""
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngPDA)
			.ProductID = "PDA"
			.ProductName = "GalraNoPDA"
			' The numbers need not be in ascending order. Code reading this list must not rely on
			' the order.
			.ProductLimits = ",32,33,11,34,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngNextPenDesktop)
			' ProductLimits is not set, so it keeps whatever default ZENREROProduct gives it.
			.ProductID = "NEXTPEN"
			.ProductName = "NextPen Desktop"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngNextPenPrint)
			.ProductID = "NEXTPENPR"
			.ProductName = "NextPen Print"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngMedicalNecessity)
			.ProductID = "MEDNEC"
			.ProductName = "Medical Necessity"
			.ProductLimits = ",8,9,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngManagedCareServer)
			.ProductID = "RTS"
			.ProductName = "Real-time Transaction Server"
			.ProductLimits = ",24,25,26,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngPatientEducation)
			.ProductID = "PATED"
			.ProductName = "Patient Education"
			.ProductLimits = ",42,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngEAS)
			.ProductID = "EAS"
			.ProductName = "Enterprise Appointment Scheduling"
			.ProductLimits = ",14,15,16,17,18,21,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngZENDAVOConversionUtil)
			.ProductID = "NCSCONUTIL"
			' Products with no limits use "", vbNullString or Nothing. VB's = operator treats all
			' three as equal, but calling .Length or another String method on the vbNullString or
			' Nothing form throws.
			.ProductName = "ZENDAVO Conversion Util"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngNCSCONUTIL).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngNEXTMD)
			.ProductID = "NEXTMD"
			.ProductName = "Patient Portal"
			.ProductLimits = ",30,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngChangeOfAddressUpdate)
			' The ID differs from the display name. Anything that matches stored licence data must
			' use ProductID, not ProductName.
			.ProductID = "CHADDRUPD"
			.ProductName = "Fast Forward"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngFastFWD).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
			' This is the only product marked hidden here. All the others keep the ZENREROProduct
			' default.
			.Hide = True
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngCCIEDITS)
			.ProductID = "CCIEDITS"
			.ProductName = "CCI Edits"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngCCIEdits).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngBasicChartTracking)
			.ProductID = "BASICCT"
			.ProductName = "Basic Chart Tracking"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngBasicCT).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngAdvancedChartTracking)
			.ProductID = "ADVANCEDCT"
			.ProductName = "Advanced Chart Tracking"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngAdvancedCT).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngICS)
			.ProductID = "ICS"
			.ProductName = "Document Management"
			.ProductLimits = ",27,28,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngDashboard)
			.ProductID = "DASH"
			.ProductName = "Dashboard"
			.ProductLimits = ",47,53,56,57,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngICSBarcode)
			.ProductID = "ICSBAR"
			.ProductName = "Doc Mgmt Barcode Engine"
			.ProductLimits = ",45,49,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngICSOCR)
			.ProductID = "ICSOCR"
			.ProductName = "Doc Mgmt OCR Engine"
			.ProductLimits = ",50,51,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngOPTIK)
			.ProductID = "OPTIK"
			.ProductName = "Optical Management"
			.ProductLimits = ",29,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngICSRemoteScanning)
			.ProductID = "ICSRS"
			.ProductName = "Doc Mgmt Remote Scanning Server"
			.ProductLimits = ",31,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngGalraNoEMRExpress)
			.ProductID = "EMREXP"
			.ProductName = "EHR Express"
			' Same limit list as EMR. Both products therefore point at the same limit entries
			' rather than separate ones.
			.ProductLimits = ",4,5,6,7,13,20,23,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngDocumentFormat)
			.ProductID = "DOCFMT"
			.ProductName = "Document Format"
			' Add-on product. ParentProduct ties it to EMR, and most add-ons here set no
			' ProductLimits of their own.
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngDocumentImportExport)
			.ProductID = "DOCIE"
			.ProductName = "Document Import/Export"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngTemplateEditor)
			.ProductID = "TMPED"
			.ProductName = "Template Editor"
			' This is the only add-on that also lists a limit, shared with EMR's list above.
			.ProductLimits = ",7,"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngTemplateImportExport)
			.ProductID = "TMPIE"
			.ProductName = "Template Import/Export"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngFaxing)
			.ProductID = "FAX"
			.ProductName = "Faxing"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngFormularies)
			.ProductID = "FORM"
			.ProductName = "Formularies"
			' Unlike the EMR add-ons above, this product has its own limit and no ParentProduct.
			.ProductLimits = ",43,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngACPPIER)
			.ProductID = "ACPPR"
			.ProductName = "ACP/PIER"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngRTFFileMonitor)
			.ProductID = "RTFFM"
			.ProductName = "Document Monitor"
			.ProductLimits = ",44,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngImaging)
			.ProductID = "IMG"
			.ProductName = "EHR Imaging"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngRegionEditor)
			.ProductID = "REGED"
			.ProductName = "Region Editor"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngNoteMonitor)
			.ProductID = "NOTEM"
			.ProductName = "Note Monitor"
			.ParentProduct = Product.ngEMR
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngPatientSync)
			.ProductID = "PATSYNC"
			.ProductName = "Patient Sync"
			.ProductLimits = ",46,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngVisionWeb)
			.ProductID = "VISWEB"
			.ProductName = "Vision Web"
			'UPGRADE_WARNING: Couldn't resolve default property of object mobjProducts(ngVisWeb).ProductLimits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngExternal3MEditsLevel1) 'NGRealTimeEdits
			.ProductID = "EEDITS"
			.ProductName = "NG Real Time Edits"
			.ProductLimits = ",48,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngAuditReportingTool)
			' ngART was already filled earlier in this method. Because this block runs later, its
			' name and its vbNullString limit list are the values that remain. Edits to the
			' earlier ngART block have no effect.
			.ProductID = "ART"
			.ProductName = "Audit Reporting Tool"
			.ProductLimits = vbNullString
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngNextMDRTScheduling)
			.ProductID = "NEXTMDRTS"
			.ProductName = "Patient Portal RT Scheduling"
			.ProductLimits = ",52,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngMobile)
			.ProductID = "MOBILE"
			.ProductName = "Mobile"
			.ProductLimits = ",54,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngHWPatientInstructions)
			.ProductID = "HWPI"
			.ProductName = "Healthwise Patient Instructions"
			.ProductLimits = ",55,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngEMDPEDS)
			.ProductID = "EMDPEDS"
			.ProductName = "Extended Med Data – Pediatric"
			.ProductLimits = ",58,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngRTA)
			.ProductID = "RTA"
			.ProductName = "NG Real Time Claims"
			.ProductLimits = ",59,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngRHI)
			.ProductID = "RHI"
			.ProductName = "Rosetta Hosted Interfaces"
			' Nothing here, where most other entries use "" or vbNullString. See the note on the
			' empty forms above.
			.ProductLimits = Nothing
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngPopHealth)
			.ProductID = "POPHEALTH"
			.ProductName = "Population Health"
			.ProductLimits = ",60,"
		End With

		'UPGRADE_NOTE: Object mobjProducts() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjProducts(Product.ngPatReg)
			.ProductID = "PATREG"
			.ProductName = "Patient Management Hub"
			' Empty list. This is the last product set, so it is not overwritten later in this
			' method.
			.ProductLimits = ""
		End With
	End Sub

	''' <summary>
	''' Pass 1 gives each limit its ID, name and type. Pass 2, the loop at the end, derives NameSQL
	''' and ShortDescription from the type. Pass 2 has to run after pass 1, because it only reads
	''' the types already set.
	''' </summary>
	Public Sub InitializeLimits()

		' Short is enough for ngLimitCount (61) and matches the type of the constant.
		Dim i As Short

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMEnterprise)
			.LimitID = "EPMENT"
			.LimitName = "EPM Enterprises"
			' LimitType decides which lookup query and label the loop below attaches to this
			' limit.
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMPractice)
			.LimitID = "EPMPRAC"
			.LimitName = "EPM Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMProvider)
			.LimitID = "EPMPROV"
			.LimitName = "EPM Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMUser)
			.LimitID = "EPMUSER"
			.LimitName = "EPM Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMREnterprise)
			.LimitID = "EMRENT"
			.LimitName = "EHR Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRPractice)
			.LimitID = "EMRPRAC"
			.LimitName = "EHR Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRProvider)
			.LimitID = "EMRPROV"
			.LimitName = "EHR Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRUser)
			.LimitID = "EMRUSER"
			.LimitName = "EHR Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngMNEnterprise)
			.LimitID = "MEDNECENT"
			.LimitName = "MN Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngMNPractice)
			.LimitID = "MEDNECPRAC"
			.LimitName = "MN Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngMCConnection)
			.LimitID = "RTSCONN"
			' No LimitType is set, so this limit keeps the ZENREROLimit default. The loop below gives
			' it SQL and a description only if that default matches one of its Case branches.
			.LimitName = "RTS Connections"
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPDAEnterprise)
			.LimitID = "PDAENT"
			.LimitName = "PDA Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPDAPractice)
			.LimitID = "PDAPRAC"
			.LimitName = "PDA Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPDAProvider)
			.LimitID = "PDAPROV"
			.LimitName = "PDA Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPDAUser)
			.LimitID = "PDAUSER"
			.LimitName = "PDA Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMPartTimeProvider)
			.LimitID = "EPMPTPROV"
			.LimitName = "EPM Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			' Part-time and mid-level limits are hidden when their value is zero. All other limits
			' keep the ZENREROLimit default for ShowIfZero.
			.ShowIfZero = False
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRPartTimeProvider)
			.LimitID = "EMRPTPROV"
			.LimitName = "EHR Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			.ShowIfZero = False
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASEnterprise)
			.LimitID = "EASENT"
			.LimitName = "EAS Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASPractice)
			.LimitID = "EASPRAC"
			.LimitName = "EAS Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASProvider)
			.LimitID = "EASPROV"
			.LimitName = "EAS Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASUser)
			.LimitID = "EASUSER"
			.LimitName = "EAS Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASPartTimeProvider)
			.LimitID = "EASPTPROV"
			.LimitName = "EAS Part-time Providers"
			.LimitType = LimitType.ngPartTimeProvider
			.ShowIfZero = False
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMWorkstation)
			.LimitID = "EPMWS"
			.LimitName = "EPM Workstations"
			' Workstation limits get only a ShortDescription in the loop below, never a NameSQL.
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRWorkstation)
			.LimitID = "EMRWS"
			.LimitName = "EHR Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEASWorkstation)
			.LimitID = "EASWS"
			.LimitName = "EAS Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEPMMidLevelProvider)
			.LimitID = "EPMMLPROV"
			.LimitName = "EPM Mid-level Providers"
			.LimitType = LimitType.ngMidLevelProvider
			.ShowIfZero = False
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMRMidLevelProvider)
			.LimitID = "EMRMLPROV"
			.LimitName = "EHR Mid-level Providers"
			.LimitType = LimitType.ngMidLevelProvider
			.ShowIfZero = False
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		'UPGRADE_WARNING: Couldn't resolve default property of object mobjLimits(ngRTSENT).LimitType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		With mobjLimits(Limit.ngRTSEnterprise)
			.LimitID = "RTSENT"
			.LimitName = "RTS Enterprises"
			.LimitType = LimitType.ngEnterprise
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		'UPGRADE_WARNING: Couldn't resolve default property of object mobjLimits(ngRTSPRAC).LimitType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		With mobjLimits(Limit.ngRTSPractice)
			.LimitID = "RTSPRAC"
			.LimitName = "RTS Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		'UPGRADE_WARNING: Couldn't resolve default property of object mobjLimits(ngRTSPROV).LimitType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		With mobjLimits(Limit.ngRTSProvider)
			.LimitID = "RTSPROV"
			.LimitName = "RTS Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		with mobjLimits(Limit.ngDashboardUser)
			.LimitID = "DASHUSER"
			.LimitName = "Dashboard Users"
			.LimitType = LimitType.ngUser
		end with

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		with mobjLimits(Limit.ngDashboardProvider)
			.LimitID = "DASHPROV"
			.LimitName = "Dashboard Providers"
			.LimitType = LimitType.ngProvider
		end with

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		with mobjLimits(Limit.ngDashboardPartTimeProvider)
			.LimitID = "DASHPTPROV"
			.LimitName = "Dashboard Part-time Providers"
			' Typed as ngProvider, not ngPartTimeProvider. It therefore gets the "Provider" label
			' and keeps the default ShowIfZero, unlike EPMPTPROV and EMRPTPROV.
			.LimitType = LimitType.ngProvider
		end with

		with mobjLimits(Limit.ngDashboardMidLevelProvider)
			.LimitID = "DASHMLPROV"
			.LimitName = "Dashboard Mid-Level Providers"
			' Also typed as ngProvider rather than ngMidLevelProvider, with the same effect on its
			' label and ShowIfZero.
			.LimitType = LimitType.ngProvider
		end with

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSWorkstation)
			.LimitID = "ICSWS"
			.LimitName = "ICS Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSRemoteScanningWorkstation)
			.LimitID = "ICSRSWS"
			.LimitName = "ICS Remote Scanning Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSUser)
			.LimitID = "ICSUSER"
			.LimitName = "ICS Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSBAR)
			.LimitID = "ICSBAR"
			.LimitName = "ICS Barcode Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngOPTIKWorkstation)
			.LimitID = "OPTIKWS"
			.LimitName = "Optik Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngNEXTMDProvider)
			.LimitID = "NEXTMDPROV"
			.LimitName = "NextMD Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPATEDProvider)
			.LimitID = "PATEDPROV"
			.LimitName = "Patient Education Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngFORMProvider)
			.LimitID = "FORMPROV"
			.LimitName = "Formulary Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngRTFFMProvider)
			.LimitID = "RTFFMPROV"
			.LimitName = "Document Monitor Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPatientSyncProvider)
			.LimitID = "PATSYNUSER"
			.LimitName = "Patient Sync Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngExternalEditsPractice)
			.LimitID = "EEDITSPRAC"
			.LimitName = "NG Real Time Edits Practices"
			.LimitType = LimitType.ngPractice
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSBarcodeWorkstation)
			.LimitID = "ICSBARWS"
			.LimitName = "ICS Barcode Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSOCRUser)
			.LimitID = "ICSOCRUSER"
			.LimitName = "ICS OCR Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngICSOCRWorkstation)
			.LimitID = "ICSOCRWS"
			.LimitName = "ICS OCR Workstations"
			.LimitType = LimitType.ngWorkstation
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngNEXTMDRTSProvider)
			' The LimitID "NEXTRTPROV" does not follow the enum name. Code that matches stored
			' licence data must use the ID as written here.
			.LimitID = "NEXTRTPROV"
			.LimitName = "NextMD RT Scheduling Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngMobileUser)
			.LimitID = "MOBILEUSER"
			.LimitName = "Mobile Users"
			.LimitType = LimitType.ngUser
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngHWPatInstProvider)
			.LimitID = "HWPIPROV"
			.LimitName = "HW Patient Instructions Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngEMDPedsProvider)
			.LimitID = "EMDPPROV"
			.LimitName = "EMDPEDS Providers"
			.LimitType = LimitType.ngProvider
		End With

		'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngRTAPractice)
			.LimitID = "RTAPRAC"
			.LimitName = "NG Real Time Claims Practices"
			.LimitType = LimitType.ngPractice
		End With

			'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjLimits(Limit.ngPOPHProvider)
			.LimitID = "POPHPROV"
			.LimitName = "Pop Health Providers"
			.LimitType = LimitType.ngProvider
		End With

		' Covers indexes 0 to 60. The extra slot at index 61 is never visited, matching what the
		' constructor allocates.
		For i = 0 To ngLimitCount - 1

			'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
			With mobjLimits(i)

				'UPGRADE_WARNING: Couldn't resolve default property of object mobjLimits(i).LimitType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Select Case .LimitType
					Case LimitType.ngEnterprise
						' '$' is the placeholder for the ID, and the quotes around it make the ID
						' a string literal. A caller that substitutes 'ACME', for example, gets
						' WHERE enterprise_id = 'ACME'. Any quote inside the substituted value
						' ends the literal early.
						.NameSQL = "SELECT enterprise_name FROM enterprise WHERE enterprise_id = '$'"
						.ShortDescription = "Enterprise"

					Case LimitType.ngPractice
						.NameSQL = "SELECT practice_name FROM practice WHERE practice_id = '$'"
						.ShortDescription = "Practice"

					' Here $ is not quoted, so user_id is substituted as a bare value. Provider
					' IDs below are quoted.
					Case LimitType.ngUser
						' If gcODBC is Nothing when this runs, the user and provider limits get
						' neither NameSQL nor ShortDescription. The constructor runs this method,
						' so gcODBC must be set before ZENRERODefinitions is created, or
						' InitializeLimits must be called again once it is set.
						If gcODBC IsNot Nothing Then
							'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM user_mstr WHERE user_id = $"
							.ShortDescription = "User"
						End If

					' The concatenation operator comes from gcODBC.GetDBConcat(), so the template
					' follows the connected database's syntax. The query returns first and last
					' name joined by one space.
					Case LimitType.ngProvider
						If gcODBC IsNot Nothing Then
							'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Provider"
						End If

					' Same query as the provider case. Only the label differs.
					Case LimitType.ngPartTimeProvider
						If gcODBC IsNot Nothing Then
							'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Part-time Provider"
						End If

					' Same query as the provider case. Only the label differs.
					Case LimitType.ngMidLevelProvider
						If gcODBC IsNot Nothing Then
							'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							.NameSQL = "SELECT first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " last_name FROM provider_mstr WHERE provider_id = '$'"
							.ShortDescription = "Mid-level Provider"
						End If

					' There is no name lookup for workstations, so NameSQL keeps its ZENREROLimit
					' default.
					Case LimitType.ngWorkstation
						.ShortDescription = "Workstation"
				End Select
			End With
		Next
	End Sub

	''' <summary>
	''' Gives the two supported database systems their display names. The other slots within
	''' ngDBMSCount exist but have no name.
	''' </summary>
	Public Sub InitializeDBMS()

		'UPGRADE_NOTE: Object mobjDBMS() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjDBMS(DBMS.ngSQLServer)
			.DBMSName = "SQL Server"
		End With

		'UPGRADE_NOTE: Object mobjDBMS() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
		With mobjDBMS(DBMS.ngOracle)
			.DBMSName = "Oracle"
		End With
	End Sub

	''' <summary>
	''' Every slot from 0 to count - 1 is allocated before any Initialize method runs. The With
	''' blocks assume each element already exists and would throw NullReferenceException on an
	''' unallocated slot.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Dim i As Integer

		' The Integer loop variable is widened from the Short constant, so the bounds are
		' unaffected.
		For i = 0 To ngLimitCount - 1
			'UPGRADE_NOTE: Object mobjLimits() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
			mobjLimits(i) = New ZENREROLimit
		Next 

		For i = 0 To ngProductCount - 1
			mobjProducts(i) = New ZENREROProduct
		Next 

		For i = 0 To ngDBMSCount - 1
			'UPGRADE_NOTE: Object mobjDBMS() may not be destroyed until it is garbage collected. More Information: http://www.vbtonet.com/ewis/ewi1011.aspx
			mobjDBMS(i) = New NGCDBMS
		Next 

		' The three Initialize methods touch separate arrays, so their order relative to each
		' other does not matter. They must all follow the allocation loops above.
		InitializeLimits()
		InitializeProducts()
		InitializeDBMS()
	End Sub
End Class
