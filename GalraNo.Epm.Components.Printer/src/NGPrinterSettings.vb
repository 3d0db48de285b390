Public Class NGPrinterSettings


       ''' <summary>
       ''' Typed as Object, so any value can be stored here and nothing checks that it is a
       ''' printer.
       ''' </summary>
       Private moPrinter As Object
	Private miOrientation As Integer
	Private miCopies As Integer
	Private mbDuplex As Boolean
	''' <summary>
	''' Held as a Double, although the listed paper size codes are whole numbers.
	''' </summary>
	Private mdPaperSize As Double
	Private miPort As Integer
	Private miTwipsPerPixelX As Integer
	Private miTwipsPerPixelY As Integer
	Private mihDC As Integer
	Private mstrDeviceName As String
	Private mstrDriverName As String



	'Property Name: Win32Printer
	'
	'Summary
	'Returns the win32 printer object that the printersettingsobject currently represents
	'
	'Arguments:      void
	'
	'Returns:        Win32Printer: object
       Public Property Win32Printer() As Object
           Get
               Return moPrinter
           End Get
           Set(ByVal Value As Object)
               moPrinter = Value
           End Set
       End Property

       'Property Name: Orientation
	'
	'Summary
	'Sets and Gets the orientation of the print job
	'
	'Arguments:      void
	'
	'Returns:        Orientation: int
	Public Property Orientation() As Integer
		Get
			' Assigning to the property name sets the value that Get returns, the same as a
			' Return statement.
			Orientation = miOrientation
		End Get
		Set(ByVal Value As Integer)
			miOrientation = Value
		End Set
	End Property


	'Property Name: Copies
	'
	'Summary
	'Sets and Gets the number of copies for the print job
	'
	'Arguments:      void
	'
	'Returns:        Copies: int
	Public Property Copies() As Integer
		Get
			Copies = miCopies
		End Get
		Set(ByVal Value As Integer)
			' Zero or negative counts are stored without any check.
			miCopies = Value
		End Set
	End Property


	'Property Name: Duplex
	'
	'Summary
	'Sets and Gets whether back to back printing should take place: not supported in this version
	'
	'Arguments:      void
	'
	'Returns:        Duplex: boolean
	Public Property Duplex() As Boolean
		Get
			Duplex = mbDuplex
		End Get
		Set(ByVal Value As Boolean)
			' Stored only; nothing in this class reads the value.
			mbDuplex = Value
		End Set
	End Property


	'Property Name: PaperSize
	'
	'Summary
	'Gets and Sets the paper size valid values are as follows
	'
	'1      Letter 8 1/2 x 11 in
	'2      Letter Small 8 1/2 x 11 in
	'3      Tabloid 11 x 17 in
	'4      Ledger 17 x 11 in
	'5      Legal 8 1/2 x 14 in
	'6      Statement 5 1/2 x 8 1/2 in
	'7      Executive 7 1/4 x 10 1/2 in
	'8      A3 297 x 420 mm
	'9      A4 210 x 297 mm
	'10     A4 Small 210 x 297 mm
	'11     A5 148 x 210 mm
	'12     B4 250 x 354
	'13     B5 182 x 257 mm
	'14     Folio 8 1/2 x 13 in
	'15     Quarto 215 x 275 mm
	'16     10X14 10 x 14 in
	'
	'Arguments:      void
	'
	'Returns:        PaperSize: double
	Public Property PaperSize() As Double
		Get
			PaperSize = mdPaperSize
		End Get
		Set(ByVal Value As Double)
			' No range check is made, so a value outside the codes listed above is stored as
			' given.
			mdPaperSize = Value
		End Set
	End Property


	'Property Name: Port
	'
	'Summary
	'Gets and Sets the printer port
	'
	'Arguments:      void
	'
	'Returns:        Port: int
	Public Property Port() As Integer
		Get
			Port = miPort
		End Get
		Set(ByVal Value As Integer)
			miPort = Value
		End Set
	End Property


	'Property Name: TwipsPerPixelX
	'
	'Summary
	'Gets and Sets the twips per pixel for computation of the current printers x direction
	'
	'Arguments:      void
	'
	'Returns:        TwipsPerPixelX: int
	Public Property TwipsPerPixelX() As Integer
		Get
			TwipsPerPixelX = miTwipsPerPixelX
		End Get
		Set(ByVal Value As Integer)
			' Twips per pixel is 1440 divided by the device's dots per inch, for example 1440
			' / 96 = 15 on a 96 dpi screen. A 600 dpi printer gives 2.4, which this Integer
			' cannot hold exactly.
			miTwipsPerPixelX = Value
		End Set
	End Property


	'Property Name: TwipsPerPixelY
	'
	'Summary
	'Gets and Sets the twips per pixel for computation of the current printers y direction
	'
	'Arguments:      void
	'
	'Returns:        TwipsPerPixelY: int
	Public Property TwipsPerPixelY() As Integer
		Get
			TwipsPerPixelY = miTwipsPerPixelY
		End Get
		Set(ByVal Value As Integer)
			miTwipsPerPixelY = Value
		End Set
	End Property


	'Property Name: hDC
	'
	'Summary
	'Gets and Sets the Device Context Handle for the Current Printer
	'
	'Arguments:      void
	'
	'Returns:        hDC: int
	Public Property hDC() As Integer
		Get
			hDC = mihDC
		End Get
		Set(ByVal Value As Integer)
			' This class never creates or releases the handle, so whoever sets it keeps
			' ownership of it.
			mihDC = Value
		End Set
	End Property


	'Property Name: DeviceName
	'
	'Summary
	'Gets and Sets the Name of the current windows printer device
	'
	'Arguments:      void
	'
	'Returns:        DeviceName: string
	Public Property DeviceName() As String
		Get
			' Returns Nothing until a name has been set.
			DeviceName = mstrDeviceName
		End Get
		Set(ByVal Value As String)
			mstrDeviceName = Value
		End Set
	End Property


	'Property Name: DriverName
	'
	'Summary
	'Gets and Sets the driver name for the specified printer device
	'
	'Arguments:      void
	'
	'Returns:        DriverName: string
	Public Property DriverName() As String
		Get
			DriverName = mstrDriverName
		End Get
		Set(ByVal Value As String)
			mstrDriverName = Value
		End Set
	End Property


	'Method Name: Print
	'
	'Summary
	'Ends all compiled commands and sends the current print job to the printer for printing
	'will be implemented in a later version
	'
	'Arguments:      void
	'
	'Returns:        void
	Public Sub Print()

	End Sub


	'Method Name: NewPage
	'
	'Summary
	'Ends the current page and moves to a new page
	'will be implemented in a later version
	'
	'Arguments:      void
	'
	'Returns:        void
	Public Sub NewPage()

	End Sub


	'Method Name: EndDoc
	'
	'Summary
	'Signals the printer that the document is finished printing and to take other related actions
	'will be implemented in a later version
	'
	'Arguments:      void
	'
	'Returns:        void
	Public Sub EndDoc()

	End Sub
End Class
