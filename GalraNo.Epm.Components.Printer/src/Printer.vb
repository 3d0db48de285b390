' Wraps System.Drawing printing in a printer object whose properties read and write page and
' printer settings as Short codes, and which prints a bitmap across as many pages as its height
' needs. Every settings and printing member calls CheckLoaded first; it lazily builds one
' PrinterSettings, PrintDocument and PageSettings and keeps the printer name in step with
' DeviceName. PaintPicture copies or crops an image into mimg and starts printing, and
' pd_PrintPage then prints the top slice of mimg per page, replacing mimg with what is left until
' nothing remains.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing

Public Class Printer
    Private moSettings As PrinterSettings
    Private moPageSettings As PageSettings
    Private moDoc As PrintDocument
    Private moPrintController As PrintController
    Private mbLoaded As Boolean = False
    Private mstrDriverName As String
    Private mstrDeviceName As String = String.Empty
    Private miPort As Integer = -1
    Private mimg As Image = Nothing
    ''' <summary>
    ''' When DeviceName is empty, the loop probes installed printers until one reports being the
    ''' default and records its name; if none does, mstrDeviceName stays empty and the settings keep
    ''' the last probed name.
    ''' </summary>
    Private Sub LoadPrinter()

        moSettings = New PrinterSettings()
        moSettings.PrinterName = DeviceName
        moDoc = New PrintDocument
        AddHandler moDoc.PrintPage, AddressOf pd_PrintPage
        moDoc.PrinterSettings = moSettings
        moPageSettings = moDoc.DefaultPageSettings
        moPrintController = moDoc.PrintController
        If String.IsNullOrEmpty(mstrDeviceName) Then
            For Each sPrinterName As String In PrinterSettings.InstalledPrinters
                moSettings.PrinterName = sPrinterName
                If moSettings.IsDefaultPrinter Then
                    mstrDeviceName = sPrinterName
                    Exit For
                End If
            Next
        End If

        mbLoaded = True

    End Sub
    Friend Sub CheckLoaded()
        'Checks to see if the printer has been referenced at all by some other
        'property. If it hasn't then it finds the default one and use that.
        If mbLoaded = False Then
            LoadPrinter()
        ElseIf moSettings.PrinterName.Equals(DeviceName) = False Then
            moSettings.PrinterName = DeviceName
        End If
    End Sub
    Public Property PaperBin() As Short
        Get
            CheckLoaded()
            Return moPageSettings.PaperSource.RawKind
        End Get
        Set(ByVal Value As Short)
            Dim pct As New System.Drawing.Printing.PaperSource
            Try
                CheckLoaded()
                ' RawKind takes the driver's numeric bin code; any exception in this Try is caught
                ' and ignored, leaving the earlier paper source in place.
                pct.RawKind = Value
                moPageSettings.PaperSource = pct
            Catch ex As Exception
            Finally
                pct = Nothing
            End Try
        End Set
    End Property
    Public Property Orientation() As Short
        Get
            CheckLoaded()
            ' Landscape maps to 1 and portrait to 0; the setter treats any nonzero value as
            ' landscape.
            Return IIf(moPageSettings.Landscape, 1, 0)
        End Get
        Set(ByVal Value As Short)
            CheckLoaded()
            moPageSettings.Landscape = Value
        End Set
    End Property
    Public Property Copies() As Short
        Get
            CheckLoaded()
            Return moPageSettings.PrinterSettings.Copies
        End Get
        Set(ByVal Value As Short)
            CheckLoaded()
            moPageSettings.PrinterSettings.Copies = Value
        End Set
    End Property
    Public Property Duplex() As Short
        Get
            CheckLoaded()
            Return moPageSettings.PrinterSettings.Duplex

        End Get
        Set(ByVal Value As Short)
            CheckLoaded()
            moPageSettings.PrinterSettings.Duplex = Value
        End Set
    End Property
    Public Property PaperSize() As Short
        Get
            CheckLoaded()
            Return moPageSettings.PaperSize.RawKind

        End Get
        Set(ByVal Value As Short)
            Dim pct As New System.Drawing.Printing.PaperSize
            Try
                pct.RawKind = Value
                CheckLoaded()
                ' Prefers the printer's own PaperSize with the requested RawKind, which carries
                ' its real dimensions; if none matches, the new PaperSize with only RawKind set is
                ' used.
                For Each ps As System.Drawing.Printing.PaperSize In moSettings.PaperSizes
                    If ps.RawKind = Value Then
                        pct = ps
                        Exit For
                    End If
                Next
                moPageSettings.PaperSize = pct
            Catch ex As Exception
            Finally
                pct = Nothing
            End Try
        End Set
    End Property
    Public ReadOnly Property Width() As Integer
        Get
            CheckLoaded()
            ' Printable width is the page bounds less the left and right margins, in hundredths of
            ' an inch: a portrait Letter page of 850 with default margins of 100 gives 650.
            Return moPageSettings.Bounds.Width - moPageSettings.Margins.Right - moPageSettings.Margins.Left

        End Get
    End Property
    Public ReadOnly Property Height() As Integer
        Get
            CheckLoaded()
            Return moPageSettings.Bounds.Height - moPageSettings.Margins.Bottom - moPageSettings.Margins.Top

        End Get
    End Property
    Public ReadOnly Property TwipsPerPixelX() As Single
        Get
            CheckLoaded()
            ' Returns a fixed 15 whatever the printer; CheckLoaded still runs, so reading it loads
            ' the printer on first use.
            Return 15
        End Get
    End Property
    Public ReadOnly Property TwipsPerPixelY() As Single
        Get
            CheckLoaded()
            Return 15
        End Get
    End Property
    Public Property DeviceName() As String
        Get
            Return mstrDeviceName
        End Get
        Set(ByVal Value As String)
            mstrDeviceName = Value
        End Set
    End Property
    Public ReadOnly Property DriverName() As String
        Get
            Return mstrDriverName
        End Get
    End Property
    Public Property Port() As Integer
        Get
            Return miPort
        End Get
        Set(ByVal Value As Integer)
            miPort = Value
        End Set
    End Property
    Public Sub NewPage()
        CheckLoaded()

    End Sub
    Public Sub EndDoc()
        CheckLoaded()

    End Sub
    Public Sub Print()
        CheckLoaded()
        If Not mimg Is Nothing Then moDoc.Print()
    End Sub
    Public Sub PaintPicture(ByVal img As Image)
        CheckLoaded()
        ' Copies the image so the caller keeps its own; pd_PrintPage disposes this copy as the
        ' pages are printed.
        mimg = New Bitmap(img)
        moDoc.Print()
    End Sub
    Public Sub PaintPicture(ByVal img As Image, ByVal iLeft As Integer, ByVal iTop As Integer, ByVal dWidth As Double, ByVal dHeight As Double)
        CheckLoaded()
        ' Crops a dWidth by dHeight region whose top-left corner sits at iLeft, iTop in img; both
        ' sizes are rounded by CInt.
        Dim bTmp As New Bitmap(CInt(dWidth), CInt(dHeight))
        Dim g As Graphics = Graphics.FromImage(bTmp)
        Dim rDist As New Rectangle(0, 0, CInt(dWidth), CInt(dHeight))
        g.DrawImage(img, rDist, iLeft, iTop, rDist.Width, rDist.Height, GraphicsUnit.Pixel)
        g.Dispose()
        mimg = bTmp
        moDoc.Print()
    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim rImg As Rectangle = ev.MarginBounds
        ' Each page gets a margin-sized canvas; mimg is drawn onto it at full size, so only its
        ' top-left part fits, and the canvas is then drawn at the page graphics origin.
        Dim bPrint As New Bitmap(rImg.Width, ev.MarginBounds.Height)
        Dim g2 As Graphics = Graphics.FromImage(bPrint)
        Dim iRemainder As Integer
        g2.DrawImage(mimg, 0, 0, mimg.Width, mimg.Height)
        ev.Graphics.DrawImage(bPrint, 0, 0, ev.MarginBounds.Width, ev.MarginBounds.Height)
        g2.Dispose()
        ' Example: with margin bounds 650 by 900 and a 650 by 2000 image, the first page leaves
        ' 1100 rows and the second leaves 200; the third gives 200 - 900, which is negative, so
        ' mimg becomes Nothing and HasMorePages turns False after three pages.
        iRemainder = mimg.Height - bPrint.Height
        'Make an image for the remainder.

        Dim bRemain As Bitmap
        If iRemainder > 0 Then
            bRemain = New Bitmap(mimg.Width, mimg.Height - bPrint.Height)
            g2 = Graphics.FromImage(bRemain)
            ' Drawing at -bPrint.Height shifts the image up, so the rows below the printed slice
            ' land at the top of the new bitmap.
            g2.DrawImage(mimg, 0, -bPrint.Height, mimg.Width, mimg.Height)
            g2.Dispose()
            mimg.Dispose()
            mimg = bRemain
        Else
            mimg.Dispose()
            mimg = Nothing
        End If
        bPrint.Dispose()

        If Not mimg Is Nothing Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
        End If

    End Sub
    Public Sub New()
    End Sub

End Class
