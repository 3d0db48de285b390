''' <summary>
''' Holds how a report run sends its output: a printer flag with the printer name, orientation,
''' tray, paper size and copy count; an export-file flag with format, file name, overwrite code,
''' Excel process code and an email recipient string; and a snapshot flag with a description. Every
''' property is a plain stored value with no checks and no link to any other property. For example,
''' setting IsOutputToPrinter to False leaves PrinterName unchanged. The constructor sets the string
''' fields to empty and the snapshot flag to False. The integer codes start at zero and the other
''' flags start at False.
''' </summary>
Public Class NGCBBPReportSettings
	Private mbIsOutputToPrinter As Boolean
	Public Property IsOutputToPrinter() As Boolean
		Get
			IsOutputToPrinter = mbIsOutputToPrinter
		End Get
		Set(ByVal Value As Boolean)
			mbIsOutputToPrinter = Value
		End Set
	End Property

	Private msPrinterName As String
	Public Property PrinterName() As String
		Get
			PrinterName = msPrinterName
		End Get
		Set(ByVal Value As String)
			msPrinterName = Value
		End Set
	End Property

	Private miPrinterOrientation As Integer
	Public Property PrinterOrientation() As Integer
		Get
			PrinterOrientation = miPrinterOrientation
		End Get
		Set(ByVal Value As Integer)
			miPrinterOrientation = Value
		End Set
	End Property

	Private miPrinterTray As Integer
	Public Property PrinterTray() As Integer
		Get
			PrinterTray = miPrinterTray
		End Get
		Set(ByVal Value As Integer)
			miPrinterTray = Value
		End Set
	End Property

	Private miPrinterSize As Integer
	Public Property PrinterSize() As Integer
		Get
			PrinterSize = miPrinterSize
		End Get
		Set(ByVal Value As Integer)
			miPrinterSize = Value
		End Set
	End Property

	Private miPrinterCopies As Integer
	Public Property PrinterCopies() As Integer
		Get
			PrinterCopies = miPrinterCopies
		End Get
		Set(ByVal Value As Integer)
			miPrinterCopies = Value
		End Set
	End Property

	Private mbIsOutputToExportFile As Boolean
	Public Property IsOutputToExportFile() As Boolean
		Get
			IsOutputToExportFile = mbIsOutputToExportFile
		End Get
		Set(ByVal Value As Boolean)
			mbIsOutputToExportFile = Value
		End Set
	End Property

	Private msExportFormat As String
	Public Property ExportFormat() As String
		Get
			ExportFormat = msExportFormat
		End Get
		Set(ByVal Value As String)
			msExportFormat = Value
		End Set
	End Property

	Private msExportFileName As String
	Public Property ExportFileName() As String
		Get
			ExportFileName = msExportFileName
		End Get
		Set(ByVal Value As String)
			msExportFileName = Value
		End Set
	End Property

	Private miExportOverwriteCode As Integer
	Public Property ExportOverwriteCode() As Integer
		Get
			ExportOverwriteCode = miExportOverwriteCode
		End Get
		Set(ByVal Value As Integer)
			miExportOverwriteCode = Value
		End Set
	End Property

	Private miExcelExportProcessCode As Integer
	Public Property ExcelExportProcessCode() As Integer
		Get
			ExcelExportProcessCode = miExcelExportProcessCode
		End Get
		Set(ByVal Value As Integer)
			miExcelExportProcessCode = Value
		End Set
	End Property

	Private msEmailExportFileTo As String
	Public Property EmailExportFileTo() As String
		Get
			EmailExportFileTo = msEmailExportFileTo
		End Get
		Set(ByVal Value As String)
			msEmailExportFileTo = Value
		End Set
	End Property

	Private mbIsSaveSnapshot As Boolean
	Public Property IsSaveSnapshot() As Boolean
		Get
			IsSaveSnapshot = mbIsSaveSnapshot
		End Get
		Set(ByVal Value As Boolean)
			mbIsSaveSnapshot = Value
		End Set
	End Property

	Private msSnapsnapDescription As String
	Public Property SnapsnapDescription() As String
		Get
			SnapsnapDescription = msSnapsnapDescription
		End Get
		Set(ByVal Value As String)
			msSnapsnapDescription = Value
		End Set
	End Property

	Public Sub New()

		' initialize property variables
		msPrinterName = String.Empty
		msExportFormat = String.Empty
		msExportFileName = String.Empty
		msEmailExportFileTo = String.Empty
		mbIsSaveSnapshot = False
		msSnapsnapDescription = String.Empty

	End Sub

End Class
