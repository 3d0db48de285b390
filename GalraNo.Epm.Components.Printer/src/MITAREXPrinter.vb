' Wraps one selected Printer from a Printers collection, exposing its paper, orientation, copy and
' duplex settings and a print dialog that copies the user's choices back. Per-document printing
' preferences are cached as an XML string of DocumentN elements under a Documents root.
' GetPrintingPreferences fills it from the printer preference tables, and SetupPrinterForDocument
' applies the best match to the printer. UpdatePrinterPreferences writes the printer's state back
' and flags records Dirty, and SavePrintingPreferences turns Dirty records into updates or
' inserts. InitVars must have created Printer and Printers before printer members run, and a true
' PrinterDirty makes the next SetupPrinterForDocument reload the cache.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports System.Xml

Public Class MITAREXPrinter
    Private mcMisc As MITAREXMisc 'To access the NGEPMMisc.dll
    Private mcODBC As NGEPMCDB 'To access the database
    Private mbCancelled As Boolean 'Whether the dialog box is cancelled
    Private miNumPages As Short 'Number of pages in the document you are printing
    Private miStartPage As Short 'The start page you choose in the printer dialog
    Private miEndPage As Short 'The end page you choose in the printer dialog
    Private miNumCopies As Int16 'Number of copies you set on the printer
    Private mbCollate As Boolean 'Whether you set page collation on or off
    ''' <summary>
    ''' True only after a PrinterName assignment, ResetPrinter or a caller has matched a device.
    ''' PaperSource, PrinterOrientation, PrinterCopies and PaperSize leave the Printer untouched
    ''' while it is False.
    ''' </summary>
    Private mbPrinterInstalled As Boolean
    Private mbAnyPrinterInstalled As Boolean
    ''' <summary>
    ''' Preference cache: a Documents root holding DocumentN elements with one child per field.
    ''' Lookups read child 1 as SpecificDocumentId and child 10 as PreferenceType by position. Both
    ''' record builders here keep those two fields at those indexes, even though their other fields
    ''' differ in order.
    ''' </summary>
    Private msXmlPrinterPrefs As String
    Private mbPrintingPrefsLoaded As Boolean
    ''' <summary>
    ''' SetupPrinterForDocument fills this from the matched record. DeletePrinterPreference and
    ''' UpdatePrinterPreferences replace an empty value with the standard document id, and that
    ''' replacement stays for later calls.
    ''' </summary>
    Private msSpecificDocumentId As String
    Private miDocTypeID As Int16
    ''' <summary>
    ''' One descriptor is reused for every select, update, insert and delete. Each use begins with
    ''' Init() so the table, where text and Vars of the previous statement do not carry over.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    Private moTrans() As Object
    ''' <summary>
    ''' Suffix for the next DocumentN element name. SetupPrinterForDocument resets it to 1 before a
    ''' reload, and GetPrintingPreferences and UpdatePrinterPreferences advance it after use, so
    ''' element names within one cache stay distinct.
    ''' </summary>
    Private mlMaxDocNbr As Integer
    Private msPreferenceType As String
    ''' <summary>
    ''' When True, SetupPrinterForDocument discards the cache and reloads it from the database.
    ''' ShowPrinter, DeletePrinterPreference and the fallback tiers of SetupPrinterForDocument set
    ''' it.
    ''' </summary>
    Private mbPrinterDirty As Boolean
    Private mbPrinterDeleted As Boolean
    Private msDefaultPrinter As String
    Private msDebugMsg As String
    ''' <summary>
    ''' When True, SetupPrinterForDocument passes -97 as the user id to GetPrintingPreferences in
    ''' place of mcMisc.User.
    ''' </summary>
    Private mbDefaultUserPrefMode As Boolean

    ''' <summary>
    ''' Both are created in InitVars. When the constructor defers that to a thread, members that
    ''' read Printer or Printers depend on the thread having finished.
    ''' </summary>
    Private Printer As Printer
    Private Printers As Printers

    ''' <summary>
    ''' Name cache behind PrinterName. String.Empty makes the getter derive the name again from
    ''' Printer.DeviceName or the system default printer.
    ''' </summary>
    Private msPrinterName As String = String.Empty

    ''' <summary>
    ''' Fixed document id strings exposed for callers; no method in this class reads these five.
    ''' </summary>
    Public ReadOnly Property HCFA1500DocID() As String
        Get
            HCFA1500DocID = "ECADE19A-7F0A-41CD-8EE1-FDC1810A2A91"
        End Get
    End Property

    Public ReadOnly Property CMS1500DocID() As String
        Get
            CMS1500DocID = "C1B9D128-BE64-45C2-8037-E653C745925D"
        End Get
    End Property

    Public ReadOnly Property UB92DocID() As String
        Get
            UB92DocID = "9840993A-46BF-4CDD-911D-9143D3BCF952"
        End Get
    End Property

    Public ReadOnly Property UB04DocID() As String
        Get
            UB04DocID = "540D1D69-4F11-4E01-8A70-EE06364E7D6F"
        End Get
    End Property

    Public ReadOnly Property ADADocID() As String
        Get
            ADADocID = "A524C29C-18CC-4DCE-9795-7654E6745413"
        End Get
    End Property

    ''' <summary>
    ''' Creates the Printer and Printers pair that the PrinterName setter, ResetPrinter, Init and
    ''' ShowPrinter search; the PrinterName setter can also add entries to the collection.
    ''' </summary>
    Private Sub InitVars()
        Printer = New Printer
        Printers = New Printers
        LoadPrinters()

    End Sub

    ''' <summary>
    ''' The misc and database objects are stored before InitVars runs because later members use
    ''' them. Delayed loading starts InitVars on a new thread and returns at once. In SilentMode it
    ''' runs inline instead, as it does without delay, so a silent caller always gets built printer
    ''' objects on return.
    ''' </summary>
    Public Sub New( _
  ByVal oMisc As MITAREXMisc, _
  ByVal oODBC As NGEPMCDB, _
  Optional ByVal bDelayPrinterLoad As Boolean = False)

        mcMisc = oMisc
        mcODBC = oODBC


        If (bDelayPrinterLoad) Then
            If Not (mcMisc.SilentMode) Then
                Dim x As New System.Threading.Thread(AddressOf InitVars)
                x.Start()
            Else
                InitVars()
            End If
        Else
            InitVars()
        End If

    End Sub

    '*****************
    'Interface
    'Set/Get the misc and database objects
    'Input: the objects (filled in from calling prog)
    'Output: N/A
    Public Property MMMisc() As MITAREXMisc
        Get
            MMMisc = mcMisc
        End Get
        Set(ByVal Value As MITAREXMisc)
            mcMisc = Value
        End Set
    End Property
    Public Property MMODBC() As NGEPMCDB
        Get
            MMODBC = mcODBC
        End Get
        Set(ByVal Value As NGEPMCDB)
            mcODBC = Value
        End Set
    End Property
    Public WriteOnly Property DefaultUserPrefMode() As Boolean
        Set(ByVal Value As Boolean)
            mbDefaultUserPrefMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the cache as is. SetupPrinterForDocument rebuilds it only when it is empty or
    ''' PrinterDirty is True, so a string assigned here is what the next lookup searches.
    ''' </summary>
    Public Property XmlPrefs() As String
        Get
            XmlPrefs = msXmlPrinterPrefs
        End Get
        Set(ByVal Value As String)
            msXmlPrinterPrefs = Value
        End Set
    End Property
    ''' <summary>
    ''' DeletePrinterPreference and UpdatePrinterPreferences read this to pick the record;
    ''' SetupPrinterForDocument overwrites it from the matched record.
    ''' </summary>
    Public Property DocTypeId() As Int16
        Get
            DocTypeId = miDocTypeID
        End Get
        Set(ByVal Value As Int16)
            miDocTypeID = Value
        End Set
    End Property
    Public Property SpecificDocumentId() As String
        Get
            SpecificDocumentId = msSpecificDocumentId
        End Get
        Set(ByVal Value As String)
            msSpecificDocumentId = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: The Value of Yes or No if the indicates if the printer has been deleted
    'Output: N/A
    Public Property PrinterDeleted() As Boolean
        Get
            PrinterDeleted = mbPrinterDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbPrinterDeleted = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: the collate value
    Public ReadOnly Property CollateReport() As Boolean
        Get
            ' Holds the Collate choice from the last confirmed ShowPrinter; Init resets it to
            ' False.
            CollateReport = mbCollate
        End Get
    End Property

    Public ReadOnly Property StandardDocumentGuid() As String
        Get
            ' The same literal is the fallback specific document id in DeletePrinterPreference,
            ' UpdatePrinterPreferences, SavePrintingPreferences, GetPrintingPreferences and
            ' SetupPrinterForDocument. Those methods use the literal, not this property, so the
            ' two must be kept equal.
            StandardDocumentGuid = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
        End Get
    End Property

    '*****************
    'Interface
    'Property
    'Input: the number of copies
    'Output: the number of copies
    Public Property NumCopies() As Short
        Get
            ' Shares miNumCopies with PrinterCopies, but setting it here leaves Printer.Copies
            ' unchanged.
            NumCopies = miNumCopies
        End Get
        Set(ByVal Value As Short)
            miNumCopies = Value
        End Set
    End Property

    '*****************
    '*****************
    'Interface
    'Property
    'Input: The value of how the paper will feed into the printer
    'Output: N/A
    Public Property PaperSource() As String
        Get
            ' Printer.PaperBin is read through an Object and converted to String by late binding.
            ' There is no handler, so a failing read reaches the caller.
            Dim msTempSource As Object
            ' Get the paper source
            msTempSource = Printer.PaperBin
            PaperSource = msTempSource
        End Get
        Set(ByVal Value As String)
            'sets the value of the paper source
            'variables potential inputs: 1, 2, 4, 5
            On Error GoTo setPaperSourceErr
            ' A rejected or non-numeric bin is swallowed by the handler, leaving the old bin.
            ' Nothing is written when no printer was matched.
            If PrinterInstalled Then
                Printer.PaperBin = Value
            End If
setPaperSourceExit:
            Exit Property

setPaperSourceErr:
            GoTo setPaperSourceExit
        End Set
    End Property


    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: The value if the printer is FALSE = portrait = 0, TRUE = landscape = 1
    Public Property PrinterOrientation() As String
        Get
            ' The Orientation value comes back as text, for example 1 becomes '1'.
            ' UpdatePrinterPreferences stores it in the XML as that text.
            Dim msTempOrientation As Object
            Dim iIndex As Integer

            ' Get the orientation value
            msTempOrientation = Printer.Orientation
            For iIndex = 1 To 5 'For Something to do to get rid of the error!
            Next

            PrinterOrientation = msTempOrientation
        End Get
        Set(ByVal Value As String)
            On Error GoTo setPrinterOrientationErr
            'sets the value of how the printer orientation, which determines if it will be landscape or portrait


            If PrinterInstalled Then
                ' Only a matched printer is changed. A value that fails conversion or is rejected
                ' jumps to the handler and is dropped.
                Printer.Orientation = Value
            End If
            Dim iIndex As Integer
            For iIndex = 1 To 5 'For Something to do to get rid of the error!
            Next
setPrinterOrientationExit:
            Exit Property

setPrinterOrientationErr:
            GoTo setPrinterOrientationExit
        End Set
    End Property


    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: THe value of the number of copies the printer will make
    Public Property PrinterCopies() As String
        Get
            ' Returns the stored count, not Printer.Copies, so it reflects the last value set
            ' through here, NumCopies, Init or ShowPrinter.
            Dim msTempCopies As Object
            ' Get the number of copies

            msTempCopies = miNumCopies
            PrinterCopies = msTempCopies
        End Get
        Set(ByVal Value As String)
            'Sets the initial number of copies
            On Error GoTo setPrinterCopiesErr

            ' The device and miNumCopies change together and only for a matched printer. A
            ' non-numeric string raises a conversion error that the handler swallows before either
            ' is written.
            If PrinterInstalled Then
                Printer.Copies = Value
                miNumCopies = Value
            End If

setPrinterCopiesExit:

            Exit Property

setPrinterCopiesErr:

            GoTo setPrinterCopiesExit

        End Set
    End Property

    Public Property PrinterDirty() As Boolean
        Get
            PrinterDirty = mbPrinterDirty
        End Get
        Set(ByVal Value As Boolean)
            mbPrinterDirty = Value
        End Set
    End Property

    Public Property PrinterDuplex() As String
        Get
            ' A failing read ends in the handler before the result is assigned, so the property
            ' returns Nothing instead of raising.
            On Error GoTo GetPrinterDuplexErr

            Dim msTempDuplex As String
            ' Get the duplex setting
            msTempDuplex = Printer.Duplex
            PrinterDuplex = msTempDuplex

GetPrinterDuplexExit:
            Exit Property

GetPrinterDuplexErr:
            GoTo GetPrinterDuplexExit
        End Get
        Set(ByVal value As String)
            'Sets the duplex setting
            If Me.PrinterInstalled Then
                ' Unlike the getter, this has no handler, so an invalid value raises to the
                ' caller. ShowPrinter sets it inside its own handler.
                Me.Printer.Duplex = value
            End If
        End Set
    End Property
    Public Property PaperSize() As Short
        Get
            Dim msTempSize As Object
            Dim iIndex As Integer
            ' A failing read returns 0, the Short default, because the handler exits before the
            ' result is assigned.
            On Error GoTo retrievePaperSizeErr

            ' Get the paper size value
            msTempSize = Printer.PaperSize
            For iIndex = 1 To 5 'For Something to do to get rid of the error!
            Next

            PaperSize = msTempSize
retrievePaperSizeExit:
            Exit Property

retrievePaperSizeErr:
            GoTo retrievePaperSizeExit
        End Get
        Set(ByVal Value As Short)
            Dim iIndex As Integer
            On Error GoTo setPaperSizeErr

            If PrinterInstalled Then
                ' Writes only on a change, so setting the same size again leaves the device
                ' untouched.
                If Not (Printer.PaperSize = Value) Then
                    Printer.PaperSize = Value
                End If

                For iIndex = 1 To 5 'For Something to do to get rid of the error!
                Next
            End If
setPaperSizeExit:
            Exit Property

setPaperSizeErr:
            GoTo setPaperSizeExit
        End Set
    End Property

    '*****************
    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: Provides the printer object
    Public Property PrinterObject() As Object
        Get
            'Gets the printer object
            PrinterObject = Printer
        End Get

        Set(ByVal Value As Object)
            'set the printer object
            Printer = Value

        End Set
    End Property


    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: The port of the printer
    Public ReadOnly Property PrinterPort() As String
        Get
            PrinterPort = Printer.Port
        End Get
    End Property

    Public ReadOnly Property PrinterHDC() As String
        Get
            ' Always the string '0': the Integer literal is converted to String, and no device
            ' context is read.
            PrinterHDC = 0
        End Get
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: how many pixels are in this printer
    Public ReadOnly Property PrinterTwipsPerPixelX() As Integer
        Get
            PrinterTwipsPerPixelX = Printer.TwipsPerPixelX
        End Get
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: how many pixels are in this printer
    Public ReadOnly Property PrinterTwipsPerPixelY() As Integer
        Get
            PrinterTwipsPerPixelY = Printer.TwipsPerPixelY
        End Get
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: the drive name
    Public ReadOnly Property PrinterDriverName() As String
        Get
            PrinterDriverName = Printer.DriverName
        End Get
    End Property

    '*****************
    'Interface
    'Property
    'Input: whether the selected printer is installed
    'Output: N/A
    Public Property PrinterInstalled() As Boolean
        Get
            PrinterInstalled = mbPrinterInstalled
        End Get
        Set(ByVal Value As Boolean)
            ' Callers may set this directly. Setting it True without a match lets the setting
            ' properties write to whatever Printer currently holds.
            mbPrinterInstalled = Value
        End Set
    End Property

    Public Property AnyPrinterInstalled() As Boolean
        Get
            ' Init sets this from whether Printers holds any entry.
            AnyPrinterInstalled = mbAnyPrinterInstalled
        End Get
        Set(ByVal Value As Boolean)
            mbAnyPrinterInstalled = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: N/A
    Public Property PrinterName() As String
        Get
            ' With no cached name, the getter uses the device name of the current Printer. When
            ' that is empty too, it uses the name from a new PrinterSettings, which is the system
            ' default printer. The result is cached, so later changes of Printer.DeviceName are
            ' not seen until the cache is cleared.
            If String.IsNullOrEmpty(msPrinterName) Then
                If System.String.IsNullOrEmpty(Printer.DeviceName) Then
                    Dim settings As System.Drawing.Printing.PrinterSettings = New System.Drawing.Printing.PrinterSettings()
                    msPrinterName = settings.PrinterName
                    settings = Nothing
                Else
                    msPrinterName = Printer.DeviceName
                End If
            End If
            PrinterName = msPrinterName
        End Get
        Set(ByVal Value As String)
            ' Resolves a name to a Printer in up to four passes, each run only when the earlier
            ' ones failed. The passes are an exact match in Printers, a match against a
            ' \\computer\device form, a prefix match, and finally the system's installed printer
            ' list. The matched entry becomes Printer.
            On Error GoTo SetPrinterNameErr

            Dim IsPrinterInstalled As Printer
            Dim sComputerName As String
            Dim tmpPrinter As Printer


            'We added this becuase when opening the report tab it sets the value to blank
            'returned values: mbPrinterInstalled - boolean value to determine
            'if the printer is installed

            'Set the PrinterInstalled false before we loop through to find the printer
            'This way we know if we found it during the loop
            If mbPrinterInstalled AndAlso value.ToLower().Equals(msPrinterName.ToLower) AndAlso Mid(UCase(Printer.DeviceName), 1, Len(value)) = UCase(value) Then 'same printer
                ' Reached when a printer is already matched, the new name equals the cached one
                ' ignoring case, and it is a prefix of the current device name. For example,
                ' cached 'Laser', device 'LASER' and value 'laser' leave everything as is and skip
                ' the search.
                Exit Property
            End If


            ' The requested name is cached before the search and the flag is cleared, so each
            ' later pass can test whether an earlier one matched.
            msPrinterName = value
            mbPrinterInstalled = False
            'Check the Printers collection for a local printer first.
            For Each IsPrinterInstalled In Printers
                ' Exact match ignoring case: the leading part of the device name, as long as
                ' value, must equal value, and the lengths must agree. 'Not value = Nothing' is
                ' also False for an empty string, so an empty name never matches. The first match
                ' wins.
                If Mid(UCase(IsPrinterInstalled.DeviceName), 1, Len(value)) = UCase(value) And Not value = Nothing And Len(value) = Len(IsPrinterInstalled.DeviceName) Then
                    Printer = IsPrinterInstalled
                    mbPrinterInstalled = True
                    Exit For
                End If
            Next IsPrinterInstalled

            'If we cannot find a local printer, check for a network printer.
            If Not mbPrinterInstalled Then
                sComputerName = System.Windows.Forms.SystemInformation.ComputerName
                For Each IsPrinterInstalled In Printers
                    ' Matches names given in \\computer\device form against local devices, for
                    ' example computer 'PC1', device 'LASER' and value '\\PC1\LASER'. Only value
                    ' is upper-cased, so the computer name must already be in that case. There is
                    ' no Exit For, so the last matching entry wins, and a shorter value matches
                    ' every device whose built form starts with it.
                    If Mid("\\" & sComputerName & "\" & UCase(IsPrinterInstalled.DeviceName), 1, Len(value)) = UCase(value) And Not value = Nothing Then
                        Printer = IsPrinterInstalled
                        mbPrinterInstalled = True
                    End If
                Next IsPrinterInstalled
            End If

            'If we cannot find a local or network printer, check all printers
            If Not mbPrinterInstalled Then
                For Each IsPrinterInstalled In Printers
                    ' Prefix match with no length check, so 'LASER' also matches 'LASER 2'. The
                    ' last matching entry wins.
                    If Mid(UCase(IsPrinterInstalled.DeviceName), 1, Len(value)) = UCase(value) And Not value = Nothing Then
                        Printer = IsPrinterInstalled
                        mbPrinterInstalled = True
                    End If
                Next IsPrinterInstalled
            End If

            ' When no pass matched a non-empty name and the collection has entries, the name is
            ' dropped from the cache, so the getter later derives the name from the device
            ' instead.
            If Not mbPrinterInstalled And Not value = Nothing Then
                If Me.Printers.Count > 0 Then
                    Me.PrinterInstalled = False
                    msPrinterName = String.Empty
                End If
            End If


            If Not mbPrinterInstalled And Not value = Nothing Then
                ' Last resort: the name must equal an installed printer name exactly, including
                ' case. A new Printer is created, added to Printers so the first pass finds it
                ' next time, and selected. The cache stays empty when it was cleared above, so the
                ' getter then reports the new device's name.
                For Each strInstalledPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters()
                    If strInstalledPrinter = value Then
                        'We get the information on the port it is connected to
                        'This now allows us to install a printer not physically
                        'linked to this computer
                        tmpPrinter = New Printer
                        tmpPrinter.DeviceName = strInstalledPrinter
                        tmpPrinter.CheckLoaded()
                        Me.Printers.Add(tmpPrinter)
                        Me.Printer = tmpPrinter
                        mbPrinterInstalled = True
                        Exit For
                    End If
                Next
            End If


SetPrinterNameExit:
            IsPrinterInstalled = Nothing
            Exit Property

SetPrinterNameErr:
            ' Errors are logged and the setter exits, keeping whatever name, flag and Printer were
            ' set before the error.
            mcMisc.MMErrorMsg(Err, "Printer.dll", "PrinterName")
            GoTo SetPrinterNameExit

        End Set
    End Property

    Public Property DefaultPrinter() As String
        Get
            ' Stored only; ResetPrinter and SetupPrinterForDocument read mcMisc.DefaultPrinter,
            ' not this value.
            DefaultPrinter = msDefaultPrinter
        End Get

        Set(ByVal Value As String)
            msDefaultPrinter = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: prints the starting page that you choose in the printer dialog
    Public Property StartPageNum() As Short
        Get
            ' Seeds the dialog's FromPage in ShowPrinter, which writes the confirmed range back.
            ' Init resets both ends to 1.
            StartPageNum = miStartPage
        End Get
        Set(ByVal Value As Short)
            miStartPage = Value
        End Set
    End Property

    Public Property EndPageNum() As Short
        Get
            EndPageNum = miEndPage
        End Get
        Set(ByVal Value As Short)
            miEndPage = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: Number of pages
    Public WriteOnly Property NumPages() As Short
        Set(ByVal Value As Short)
            miNumPages = Value
        End Set
    End Property

    Public Property PreferenceType() As String
        Get
            ' Holds 'U' or 'P', the two types the queries and lookups here handle.
            ' UpdatePrinterPreferences uses 'U' when it is empty.
            PreferenceType = msPreferenceType
        End Get
        Set(ByVal Value As String)
            msPreferenceType = Value
        End Set
    End Property

    '*****************
    'Interface
    'Property
    'Input: N/A
    'Output: T/F if the printer dialog has been cancelled
    Public ReadOnly Property Cancelled() As Boolean
        Get
            ' ShowPrinter sets this True before opening the dialog and clears it only when the
            ' dialog is confirmed. Init clears it only when printers exist.
            Cancelled = mbCancelled
        End Get
    End Property

    '*****************
    'Interface
    'Sub
    'Input: N/A
    'Output: selects the default printer from the installed printers
    Public Sub ResetPrinter()
        ' Selects the Printers entry whose device name equals mcMisc.DefaultPrinter exactly,
        ' including case; with no Exit For, the last such entry wins. When none matches, Printer
        ' and the installed flag keep their values. msPrinterName is not touched either way, so
        ' PrinterName keeps returning its cached name.
        Dim IsPrinterInstalled As Printer

        'Looks for the default printer among the printers installed on the
        'client machine
        For Each IsPrinterInstalled In Printers
            If IsPrinterInstalled.DeviceName = mcMisc.DefaultPrinter Then
                Printer = IsPrinterInstalled
                mbPrinterInstalled = True
            End If
        Next IsPrinterInstalled
        IsPrinterInstalled = Nothing
    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: PrinterPrint()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Interfaces the Standard Printer.Print() Method
    '*****************************************************************************
    Public Sub PrinterPrint()

        ' Delegates to Printer with no installed check; PrinterEndDoc and PrinterNewPage below
        ' work the same way.
        Printer.Print()

    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: PrinterEndDoc()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Interfaces the Standard Printer.EndDoc() Method
    '*****************************************************************************
    Public Sub PrinterEndDoc()

        Printer.EndDoc()

    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: PrinterNewPage()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Interfaces the Standard Printer.NewPage() Method
    '*****************************************************************************
    Public Sub PrinterNewPage()

        Printer.NewPage()

    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: Init()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Initializes the object.
    '*****************************************************************************
    Public Sub Init()
        ' Resets the copy, page and collation state, then checks the collection. With no entries,
        ' a message is shown and printing is marked unavailable. Errors are swallowed without a
        ' message.
        On Error GoTo Init_Err

        mbCollate = False 'Set collation to OFF as an initial setting
        miNumCopies = 1 '>Set the number of copies
        miNumPages = 1 '>Set the Number of Pages
        miStartPage = 1 '>Set the Start Page
        miEndPage = 1 '>Set the End Page

        If Printers.Count = 0 Then 'there are no printers installed, we cannot print

            mcMisc.ShowMessageBox("No printers were found installed on this computer, you will not be able to print in the application.", MsgBoxStyle.Exclamation, "")
            AnyPrinterInstalled = False
        Else  'there are printers here
            ' Assigning the device name through the setter recomputes mbPrinterInstalled and the
            ' name cache for the Printer chosen at construction, unless the setter's same-printer
            ' check exits early.
            If Not String.IsNullOrEmpty(Printer.DeviceName) Then
                PrinterName = Printer.DeviceName
            End If

            AnyPrinterInstalled = True
            mbCancelled = False
        End If

Init_Exit:

        Exit Sub

Init_Err:
        GoTo Init_Exit
    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: DeletePrinterPreference()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: This sub is used to delete the printer preference setting that is selected form the Tool Pad
    '*****************************************************************************
    Public Sub DeletePrinterPreference(ByRef sPrefType As String)
        Dim iError As Short
        Dim sStationId As String
        Dim iStationFinder As Short

        On Error GoTo DeletePrinterPreference_Err

        ' A StationID containing ':' is replaced by the computer name, so 'HOST:3' becomes
        ' mcMisc.ComputerName while 'WS12' is used as is. SavePrintingPreferences and
        ' GetPrintingPreferences apply the same rule, so user records are written and found under
        ' the same station.
        iStationFinder = InStr(1, mcMisc.StationID, ":", CompareMethod.Text)
        If iStationFinder > 0 Then
            sStationId = mcMisc.ComputerName
        Else
            sStationId = mcMisc.StationID
        End If

        ' Nothing is deleted unless the user answers Yes; answering No clears PrinterDeleted.
        If mcMisc.ShowMessageBox("Are you sure you want to delete this printer setting?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Printer Settings") = MsgBoxResult.Yes Then
            With mcTrans
                .Init()

                .Trans = "delete"
                .Table = "printer_preference_detail"
                ' Values pass through SqlText before being quoted. A 'U' type narrows the delete
                ' to this station and user. Any other type removes that type's record for the
                ' whole practice and enterprise.
                .Where = "where practice_id = '" & SqlText(mcMisc.PracticeID) & "' and " & _
                         "enterprise_id = '" & SqlText(mcMisc.EnterpriseID) & "' and " & _
                         "doc_type_id = " & miDocTypeID
                If sPrefType = "U" Then
                    .Where = .Where & " and station_id='" & SqlText(sStationId) & "'" & _
                                      "and user_id = '" & SqlText(mcMisc.User) & "' and preference_type='" & SqlText(sPrefType) & "'"
                Else
                    .Where = .Where & " and preference_type='" & SqlText(sPrefType) & "'"
                End If

                ' The standard id replaces an empty id and stays in the field, so later update and
                ' delete calls target the standard record too.
                If msSpecificDocumentId = Nothing Then
                    msSpecificDocumentId = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
                End If

                .Where = .Where & " and specific_document_id ='" & SqlText(msSpecificDocumentId) & "'"

            End With

            ' Only a Process result of -1 sets the flags. PrinterDirty then makes the next
            ' SetupPrinterForDocument rebuild the cache from the tables.
            iError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            If iError = -1 Then
                mbPrinterDeleted = True
                mbPrinterDirty = True
                ' Force the reload of the printing prefs
                mbPrintingPrefsLoaded = False
            End If
        Else
            mbPrinterDeleted = False
        End If
DeletePrinterPreference_Exit:
        Exit Sub

DeletePrinterPreference_Err:
        mcMisc.MMErrorMsg(Err, "Printer.dll", "DeletePrinterPreference")
        GoTo DeletePrinterPreference_Exit
    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: UpdatePrinterPreferences()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Enables user to make a Printer Preference selection
    '*****************************************************************************
    Public Function UpdatePrinterPreferences(ByRef bSaveToDB As Boolean) As Boolean
        ' Writes the printer's current settings into the cached record for miDocTypeID,
        ' msSpecificDocumentId and msPreferenceType, adding a record when none exists. The record
        ' is marked Dirty so SavePrintingPreferences will write it. Returns True when a record was
        ' changed or added; a logged error leaves False.
        Dim mXml As New XmlDocument
        Dim bNeedToSave As Boolean = True
        Dim sTmp As String
        Dim iNode As XmlNode
        Dim fieldNode As XmlNode
        Dim mDocTypeNodes As XmlNodeList
        Dim mDocPath As XmlNode
        Dim mParentNode As XmlElement
        Dim mChildNode As XmlNode
        Dim mNewNode As XmlElement
        mXml.XmlResolver = Nothing
        ' Navigate thru each atttibute for the specific document
        On Error GoTo UpdatePrinterPreferences_Err

        ' An empty type and id fall back to 'U' and the standard id, and both stay in the fields
        ' afterwards.
        If msPreferenceType = Nothing Then
            msPreferenceType = "U"
        End If
        If SpecificDocumentId = Nothing Then
            SpecificDocumentId = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
        End If

        Dim bFoundxml As Boolean = False

        ' The cache must already hold XML, for example from SetupPrinterForDocument. An empty
        ' cache fails to load, the error is logged, and the function returns False.
        mXml.LoadXml(msXmlPrinterPrefs)
        mDocTypeNodes = mXml.GetElementsByTagName("DocTypeId")

        ' find the doc in the xml doc
        For Each iNode In mDocTypeNodes
            ' Under Option Strict Off, the text is compared with the Short numerically, so '7'
            ' matches 7. A non-numeric DocTypeId raises an error, which is logged.
            If iNode.InnerText = miDocTypeID Then
                mDocPath = iNode.ParentNode
                ' Positional tests: child 1 holds SpecificDocumentId and child 10 holds
                ' PreferenceType in every record built here.
                If mDocPath.ChildNodes(1).InnerText = msSpecificDocumentId And Not msSpecificDocumentId = Nothing And (mDocPath.ChildNodes(10).InnerText = msPreferenceType) Then
                    For Each fieldNode In mDocPath.ChildNodes
                        sTmp = fieldNode.Name
                        If sTmp = "PrinterName" Then
                            ' Each field takes its current value through the public properties, so
                            ' the text matches what those return; for example, PaperSize 9 is
                            ' stored as '9'.
                            fieldNode.InnerText = Me.PrinterName
                            bFoundxml = True
                        ElseIf sTmp = "PaperSize" Then
                            fieldNode.InnerText = CStr(Me.PaperSize)
                            bFoundxml = True
                        ElseIf sTmp = "NumberOfCopies" Then
                            fieldNode.InnerText = Me.PrinterCopies
                            bFoundxml = True
                        ElseIf sTmp = "Orientation" Then
                            fieldNode.InnerText = Me.PrinterOrientation
                            bFoundxml = True
                        ElseIf sTmp = "PaperSource" Then
                            fieldNode.InnerText = Me.PaperSource
                            bFoundxml = True
                        End If


                    Next
                End If
                ' Marking happens per record. bFoundxml may already be True from an earlier
                ' record, so the id and type are tested again before Dirty is set.
                If bFoundxml = True And mDocPath.ChildNodes(1).InnerText = msSpecificDocumentId And (mDocPath.ChildNodes(10).InnerText = msPreferenceType) Then
                    For Each fieldNode In mDocPath.ChildNodes
                        sTmp = fieldNode.Name
                        If sTmp = "Dirty" Then
                            fieldNode.InnerText = CStr(True)
                        End If
                    Next
                End If
            End If

        Next

        ' Second pass, run only when the first changed nothing. It targets records carrying the
        ' standard id, requires msSpecificDocumentId to be empty, and also sets NewPref to
        ' 'False'.
        If bFoundxml = False Then
            For Each iNode In mDocTypeNodes
                If iNode.InnerText = miDocTypeID Then
                    mDocPath = iNode.ParentNode
                    If mDocPath.ChildNodes(1).InnerText = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8" And msSpecificDocumentId = Nothing And (mDocPath.ChildNodes(10).InnerText = msPreferenceType) Then
                        For Each fieldNode In mDocPath.ChildNodes
                            sTmp = fieldNode.Name
                            If sTmp = "PrinterName" Then
                                fieldNode.InnerText = Me.PrinterName
                                bFoundxml = True
                            ElseIf sTmp = "PaperSize" Then
                                fieldNode.InnerText = CStr(Me.PaperSize)
                                bFoundxml = True
                            ElseIf sTmp = "NumberOfCopies" Then
                                fieldNode.InnerText = Me.PrinterCopies
                                bFoundxml = True
                            ElseIf sTmp = "Orientation" Then
                                fieldNode.InnerText = Me.PrinterOrientation
                                bFoundxml = True
                            ElseIf sTmp = "PaperSource" Then
                                fieldNode.InnerText = Me.PaperSource
                                bFoundxml = True
                            ElseIf sTmp = "NewPref" Then
                                fieldNode.InnerText = "False"
                                bFoundxml = True
                            End If


                        Next
                    End If
                    ' Here bFoundxml alone decides, so once any record has been updated, each
                    ' later record with the same doc type is also marked Dirty.
                    If bFoundxml = True Then
                        For Each fieldNode In mDocPath.ChildNodes
                            sTmp = fieldNode.Name
                            If sTmp = "Dirty" Then
                                fieldNode.InnerText = CStr(True)
                            End If
                        Next
                    End If
                End If

            Next
        End If

        ' With no matching record, a new DocumentN element is appended with Dirty and NewPref set
        ' to 'True'. SavePrintingPreferences then tries an update and inserts when no row changes.
        If bFoundxml = False Then
            mParentNode = mXml.DocumentElement
            ' The name uses mlMaxDocNbr, and SelectSingleNode fetches the element back by that
            ' name, which relies on the name being unique; the counter is advanced afterwards.
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "Document" & CStr(mlMaxDocNbr), "")
            mParentNode.AppendChild(mChildNode)
            mNewNode = mParentNode.SelectSingleNode("Document" & CStr(mlMaxDocNbr))
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocTypeId", "")
            mChildNode.InnerText = CStr(Me.miDocTypeID)
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "SpecificDocumentId", "")
            mChildNode.InnerText = msSpecificDocumentId
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocDesc", "")
            ' Placeholder text; no lookup here reads DocDesc.
            mChildNode.InnerText = "should not matter in this mode"
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "PrinterName", "")
            mChildNode.InnerText = Me.PrinterName
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSize", "")
            mChildNode.InnerText = CStr(Me.PaperSize)
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "NumberOfCopies", "")
            ' NumberOfCopies comes from the field directly rather than from PrinterCopies; both
            ' give the same number.
            mChildNode.InnerText = CStr(Me.miNumCopies)
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "Orientation", "")
            mChildNode.InnerText = Me.PrinterOrientation
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSource", "")
            mChildNode.InnerText = Me.PaperSource
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "Dirty", "")
            mChildNode.InnerText = "True"
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "NewPref", "")
            mChildNode.InnerText = "True"
            mNewNode.AppendChild(mChildNode)
            mChildNode = mXml.CreateNode(XmlNodeType.Element, "PreferenceType", "")
            mChildNode.InnerText = msPreferenceType
            mNewNode.AppendChild(mChildNode)
            mlMaxDocNbr = mlMaxDocNbr + 1
            bFoundxml = True
        End If
        ' The cache is replaced before saving because SavePrintingPreferences loads
        ' msXmlPrinterPrefs itself.
        msXmlPrinterPrefs = mXml.InnerXml

        If bFoundxml = True Then
            ' With bSaveToDB False, the changes stay only in the cache until a later save.
            If bSaveToDB Then
                SavePrintingPreferences()
            End If

            ' Force the reload of the printing prefs
            mbPrintingPrefsLoaded = False
            UpdatePrinterPreferences = True

        End If
UpdatePrinterPreferences_Exit:
        mXml = Nothing
        mDocTypeNodes = Nothing
        iNode = Nothing
        mDocPath = Nothing
        fieldNode = Nothing
        mParentNode = Nothing
        mNewNode = Nothing
        mChildNode = Nothing

        Exit Function

UpdatePrinterPreferences_Err:
        mcMisc.MMErrorMsg(Err, "Printer.dll", "UpdatePrinterPreferences")
        GoTo UpdatePrinterPreferences_Exit
    End Function

    '*****************************************************************************
    'Interface
    'METHOD: GetComputerName()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Get the name of the computer
    '*****************************************************************************
    Public Function GetComputerName() As String
        GetComputerName = System.Windows.Forms.SystemInformation.ComputerName()
    End Function

    '*****************************************************************************
    'Interface
    'METHOD: SavePrintingPreferences()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Saves the changed printer preferences to the database
    '*****************************************************************************
    Public Sub SavePrintingPreferences()
        ' Scans the cache for records whose Dirty is 'True' and writes each to
        ' printer_preference_detail. A record with NewPref 'True' is updated and, when no row
        ' changed, inserted; other dirty records are only updated. Dirty flags stay set, while
        ' NewPref is cleared in the cache.
        Dim iError As Int16
        Dim sStationId As String
        Dim iStationFinder As Short
        Dim mTrans() As MITAREXTransType
        Dim bNeedToSave As Boolean = True
        Dim sPrinterName As String = String.Empty
        Dim iPaperSize As Int16
        Dim iNumberOfCopies As Int16
        Dim sOrientation As String = String.Empty
        Dim sPaperSource As String = String.Empty
        Dim iDocTypeId As Int16
        Dim sNewPref As String = String.Empty
        Dim sSpecificDocumentId As String = String.Empty
        Dim sPreferenceType As String = String.Empty
        Dim sTmp As String = String.Empty
        Dim mXml As New XmlDocument
        Dim mDirtyFlagNodes As XmlNodeList
        Dim mDocPath As XmlNode
        Dim mFieldNode As XmlNode
        Dim iNode As XmlNode
        mXml.XmlResolver = Nothing

        On Error GoTo SavePrintingPreferences_Err

        ' The whole save is skipped for user -98, and nothing in the cache changes.
        If mcMisc.User = -98 Then ' only just a default printer is selected but we don't want a printing preference object yet
            ' Don't set the printing preferences since no reports were generated at this station
        Else
            iStationFinder = InStr(1, mcMisc.StationID, ":", CompareMethod.Text)
            If iStationFinder > 0 Then
                sStationId = mcMisc.ComputerName
            Else
                sStationId = mcMisc.StationID
            End If

            ReDim Preserve mTrans(1)

            mXml.LoadXml(msXmlPrinterPrefs)
            mDirtyFlagNodes = mXml.GetElementsByTagName("Dirty")
            For Each iNode In mDirtyFlagNodes

                ' CBool reads the 'True' or 'False' text written by the builders. Any other text
                ' raises, and the save stops with the error logged.
                If CBool(iNode.InnerText) = True Then
                    mDocPath = iNode.ParentNode
                    ' Values are gathered by element name. The locals are declared outside the
                    ' loop, so a record missing a field keeps the previous record's value.
                    For Each mFieldNode In mDocPath.ChildNodes
                        sTmp = mFieldNode.Name
                        If sTmp = "PrinterName" Then
                            sPrinterName = mFieldNode.InnerText
                        ElseIf sTmp = "PaperSize" Then
                            iPaperSize = CShort(mFieldNode.InnerText)
                        ElseIf sTmp = "NumberOfCopies" Then
                            iNumberOfCopies = CShort(mFieldNode.InnerText)
                        ElseIf sTmp = "Orientation" Then
                            sOrientation = mFieldNode.InnerText
                        ElseIf sTmp = "PaperSource" Then
                            sPaperSource = mFieldNode.InnerText
                        ElseIf sTmp = "NewPref" Then
                            sNewPref = mFieldNode.InnerText
                            ' NewPref is cleared in the loaded XML, which is written back to the
                            ' cache only after the whole loop finishes.
                            mFieldNode.InnerText = CStr(False)
                        ElseIf sTmp = "DocTypeId" Then
                            iDocTypeId = CShort(mFieldNode.InnerText)
                        ElseIf sTmp = "SpecificDocumentId" Then
                            sSpecificDocumentId = mFieldNode.InnerText
                        ElseIf sTmp = "PreferenceType" Then
                            sPreferenceType = mFieldNode.InnerText
                        End If

                    Next
                    mFieldNode = Nothing

                    ' Zero or negative counts are stored as 1; for example, 0 becomes 1.
                    If iNumberOfCopies <= 1 Then
                        iNumberOfCopies = 1
                    End If

                    If sSpecificDocumentId = Nothing Then
                        sSpecificDocumentId = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
                    End If

                    ' A new record tries an update first, since a row may already exist for the
                    ' same keys; zero affected rows then leads to an insert.
                    If sNewPref = "True" Then


                        With mcTrans
                            .Init()
                            .Trans = "update"
                            .Table = "printer_preference_detail"
                            ' doc_type_id is quoted as text while user_id is appended unquoted.
                            ' Values passed through SqlText have their quotes doubled.
                            .Where = " where doc_type_id='" & iDocTypeId & "' and enterprise_id='" & SqlText(mcMisc.EnterpriseID) & _
                                     "' and practice_id='" & SqlText(mcMisc.PracticeID) & "' and specific_document_id='" & SqlText(sSpecificDocumentId) & _
                                     "' and preference_type='" & SqlText(sPreferenceType) & "'"

                            .VarColumns = "printer_name,paper_size,orientation,paper_source,number_of_copies,user_id,station_id "
                            ' 'U' records are narrowed to this station and user; 'P' records match
                            ' the whole practice and enterprise.
                            If sPreferenceType = "U" Then
                                .Where = .Where & " and station_id='" & SqlText(sStationId) & "'" & _
                                                  " and user_id=" & mcMisc.User
                            End If

                            ' Vars(1) to Vars(7) follow the VarColumns list in order.
                            .Vars(1) = sPrinterName
                            .Vars(2) = CStr(iPaperSize)
                            .Vars(3) = sOrientation
                            .Vars(4) = sPaperSource
                            .Vars(5) = CStr(iNumberOfCopies)
                            .Vars(6) = mcMisc.User
                            .Vars(7) = sStationId

                            .Signature = SignatureFormat.mmSigPartial
                        End With
                        iError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

                        'Save the printer default settings to the table if they don't already exist
                        'If NOT records were affected then either there were no
                        'settings saved previously (an error) or the same printer
                        'was selected. In that case we don't need to update anything.
                        If mcTrans.Rows = 0 Then
                            With mcTrans
                                .Init()
                                .Trans = "insert"
                                .Table = "printer_preference_detail"
                                ' Thirteen columns are paired with Vars(1) to Vars(13) in order;
                                ' the last holds a fresh key from CreateGUID.
                                .VarColumns = "doc_type_id,enterprise_id,practice_id,preference_type,printer_name,paper_size,orientation,paper_source,specific_document_id, number_of_copies,user_id,station_id,printer_preference_detail_id"
                                .Vars(1) = iDocTypeId
                                .Vars(2) = mcMisc.EnterpriseID
                                .Vars(3) = mcMisc.PracticeID
                                .Vars(4) = sPreferenceType
                                .Vars(5) = sPrinterName
                                .Vars(6) = CStr(iPaperSize)
                                .Vars(7) = sOrientation
                                .Vars(8) = sPaperSource
                                .Vars(9) = sSpecificDocumentId
                                .Vars(10) = CStr(iNumberOfCopies)
                                .Vars(11) = mcMisc.User
                                .Vars(12) = sStationId
                                .Vars(13) = mcODBC.CreateGUID()
                                .Signature = SignatureFormat.mmSigPartial
                                'Grab the error number
                            End With
                            iError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            ' A Process result of 9 is reported as a duplicate record; other
                            ' results are not reported here.
                            If iError = 9 Then
                                mcMisc.ShowMessageBox("Can't insert a duplicate record in the printer preference table, please call technical support!", MsgBoxStyle.Exclamation, "")
                            End If
                        End If
                    Else
                        ' An existing record is only updated; when no row matches, nothing is
                        ' inserted.
                        With mcTrans
                            .Init()
                            .Trans = "update"
                            .Table = "printer_preference_detail"
                            .Where = " where doc_type_id='" & iDocTypeId & "' and enterprise_id='" & SqlText(mcMisc.EnterpriseID) & _
                                     "' and practice_id='" & SqlText(mcMisc.PracticeID) & "' and specific_document_id='" & SqlText(sSpecificDocumentId) & _
                                     "' and preference_type='" & SqlText(sPreferenceType) & "'"
                            .VarColumns = "printer_name,paper_size,orientation,paper_source,number_of_copies,user_id,station_id "
                            If sPreferenceType = "U" Then
                                .Where = .Where & " and station_id='" & SqlText(sStationId) & "'" & _
                                                  " and user_id = " & mcMisc.User
                            End If
                            .Vars(1) = sPrinterName
                            .Vars(2) = CStr(iPaperSize)
                            .Vars(3) = sOrientation
                            .Vars(4) = sPaperSource
                            .Vars(5) = CStr(iNumberOfCopies)
                            .Vars(6) = mcMisc.User
                            .Vars(7) = sStationId

                            .Signature = SignatureFormat.mmSigPartial
                            'Grab the error number
                        End With
                        iError = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))


                    End If
                End If
            Next iNode

            ' Stores the XML with NewPref cleared, so the next save updates these records instead
            ' of trying inserts.
            msXmlPrinterPrefs = mXml.InnerXml
        End If


SavePrintingPreferences_Exit:
        mXml = Nothing
        mTrans = Nothing
        mDirtyFlagNodes = Nothing
        mDocPath = Nothing
        mFieldNode = Nothing
        iNode = Nothing
        Exit Sub

SavePrintingPreferences_Err:
        mcMisc.MMErrorMsg(Err, "Printer.dll", "SavePrintingPreferences")
        GoTo SavePrintingPreferences_Exit
    End Sub

    Public Sub SetPaperSizeAndOrientation(ByVal iPaperID As Integer, ByVal iOrientation As Integer, Optional ByVal sSizeName As String = "")
        Try

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, "Printer.Dll", "SetPaperSizeAndOrientationError")
        Finally

        End Try

    End Sub
    '*****************************************************************************
    'Interface
    'METHOD: ShowPrinter()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Enables user to make a Printer selection
    '*****************************************************************************
    Public Sub ShowPrinter(ByRef winhWnd As Integer, Optional ByRef PrintFlags As Integer = 0)
        ' Opens a print dialog seeded from the current printer settings and page range, then
        ' copies the confirmed choices back through the properties. PrinterDirty is set when
        ' orientation, bin, copies or size differ from their values on entry. A cancel changes
        ' nothing except leaving Cancelled True.
        Dim iOrientation As Int16
        Dim iPaperBin As Int16
        Dim iPaperSize As Int16
        Dim iNumCopies As Int16

        On Error Resume Next
        On Error GoTo ShowPrinter_Err
        ' Pick the correct value from the default printer
        iOrientation = PrinterOrientation
        ' These snapshots are taken before the dialog opens. String values convert to Int16 here,
        ' so a non-numeric bin ends in the handler.
        iPaperBin = PaperSource
        iNumCopies = PrinterCopies
        iPaperSize = PaperSize

        ' Indicate that the dialog is cancelled unless the user confirms it
        mbCancelled = True

        ' With no printers, only a message is shown and Cancelled stays True.
        If Printers.Count = 0 Then 'there are no printers installed, we cannot print
            mcMisc.ShowMessageBox("No printers were found installed to this computer.", MsgBoxStyle.Information, "")
        Else
            msDebugMsg = "Current Printer: " & Printer.DeviceName
            Dim dialog As New System.Windows.Forms.PrintDialog()
            Dim ps As New System.Drawing.Printing.PaperSize()
            Dim psource As New System.Drawing.Printing.PaperSource()


            With dialog

                .AllowSomePages = True
                .PrinterSettings.FromPage = 1
                .PrinterSettings.ToPage = 1
                ' The dialog starts on the current device with its copies, duplex and orientation;
                ' orientation 1 is landscape.
                .PrinterSettings.PrinterName = Printer.DeviceName
                .PrinterSettings.Copies = PrinterCopies
                .PrinterSettings.Duplex = CShort(PrinterDuplex)
                .PrinterSettings.DefaultPageSettings.Landscape = (CShort(PrinterOrientation) = 1)
                ' Sizes and sources are matched by RawKind against the stored numbers. When none
                ' matches, the dialog keeps the driver's default.
                For Each ps In .PrinterSettings.PaperSizes
                    If ps.RawKind = Me.PaperSize Then
                        .PrinterSettings.DefaultPageSettings.PaperSize = ps
                        Exit For
                    End If
                Next

                For Each psource In .PrinterSettings.PaperSources
                    If psource.RawKind = CInt(PaperSource) Then
                        .PrinterSettings.DefaultPageSettings.PaperSource = psource
                        Exit For
                    End If
                Next

                ' FromPage and ToPage were set to 1 above and are now replaced by the stored
                ' range.
                .PrinterSettings.FromPage = StartPageNum
                .PrinterSettings.ToPage = EndPageNum
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    'assign the new settings to the printer
                    Dim sTmpPrinterName As String = .PrinterSettings.PrinterName
                    ' The setter runs the name search. If the selected device's name still
                    ' differs, the chosen name is written onto it directly, and a message appears
                    ' when the two still differ ignoring case.
                    Me.PrinterName = sTmpPrinterName
                    If Not Me.Printer.DeviceName = sTmpPrinterName Then
                        Me.Printer.DeviceName = sTmpPrinterName
                    End If
                    If Not UCase(Me.Printer.DeviceName) = UCase(sTmpPrinterName) Then
                        mcMisc.ShowMessageBox("Could not find the selected printer on your computer!", MsgBoxStyle.Exclamation, "")
                    End If


                    msDebugMsg = msDebugMsg & vbCr & " SetPrinter: " & Printer.DeviceName
                    ' These writes go through the setters, which apply to the device only when a
                    ' printer is matched.
                    PrinterCopies = .PrinterSettings.Copies
                    If (Not .PrinterSettings.CanDuplex) Then
                        ' A printer that cannot duplex gets 1, the Simplex value of the Duplex
                        ' enumeration.
                        PrinterDuplex = 1
                    Else
                        PrinterDuplex = .PrinterSettings.Duplex
                    End If
                    ' Landscape maps to 1 and portrait to 0, matching how PrinterOrientation seeds
                    ' the dialog on the next call.
                    PrinterOrientation = IIf(.PrinterSettings.DefaultPageSettings.Landscape, 1, 0)
                    PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                    PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind

                    On Error GoTo ShowPrinter_Err

                    ' Each differing setting marks the preferences dirty. For example, portrait 0
                    ' on entry and landscape 1 afterwards makes the next SetupPrinterForDocument
                    ' reload the cache.
                    If Not iOrientation = PrinterOrientation Then
                        PrinterDirty = True
                    End If
                    If Not iPaperBin = PaperSource Then
                        PrinterDirty = True
                    End If
                    If Not iNumCopies = PrinterCopies Then
                        PrinterDirty = True
                    End If
                    If Not iPaperSize = PaperSize Then
                        PrinterDirty = True
                    End If


                    mbCancelled = False
                    miStartPage = .PrinterSettings.FromPage
                    miEndPage = .PrinterSettings.ToPage
                    ' Copies are taken from the device, not the dialog, and clamped to at least 1;
                    ' the collate branch below repeats the same read.
                    miNumCopies = Printer.Copies 'this is the number of copies for each page
                    If miNumCopies < 1 Then
                        miNumCopies = 1
                    End If
                    mbCollate = .PrinterSettings.Collate 'we need this sucker for dialog printing to be consistent
                    If mbCollate = True Then
                        miNumCopies = Printer.Copies 'this is the number of copies for each page
                        If miNumCopies < 1 Then
                            miNumCopies = 1
                        End If
                    End If


                End If
            End With
        End If '(if there are printers to choose from)
ShowPrinter_Exit:
        Exit Sub

ShowPrinter_Err:
        ' Errors are logged and the method exits. An error after the dialog opens leaves Cancelled
        ' True unless the confirm branch already cleared it.
        mcMisc.MMErrorMsg(Err, "Printer.Dll", "ShowPrinter")
        GoTo ShowPrinter_Exit
    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: GetPrintingPreferences()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Retrieves printing preferences from the database
    '*****************************************************************************
    Public Function GetPrintingPreferences(ByRef sPracticeId As String, ByRef sEnterpriseId As String, ByRef sUserId As String, ByRef sType As String) As String
        ' Selects the stored preferences of one type for a practice and enterprise and appends one
        ' DocumentN element per row to the cache XML. The combined XML is returned without being
        ' stored; the caller assigns it. For type 'U' with no rows, a default record is built from
        ' an installed printer.
        Dim bNeedToSave As Boolean = True
        Dim sPrinterPrefsXml As String
        Dim iError As Int16
        Dim iStationFinder As Int16
        Dim sStationId As String
        Dim ArrayItem As Int16
        Dim QRows As Int32
        Dim iDocIncrement As Integer
        Dim oInstalledPrinter As Printer
        Dim mParentNode As XmlElement
        Dim mChildNode As XmlNode
        Dim mNewNode As XmlElement

        Dim mXml As New XmlDocument
        mXml.XmlResolver = Nothing

        Dim QArr(,) As String
        On Error GoTo GetPrintingPreferences_Err

        QArr = Nothing
        'Load the array with
        'the query of the Printing Default Setting supplied by
        'the call to the database
        iStationFinder = InStr(1, mcMisc.StationID, ":", CompareMethod.Text)
        If iStationFinder > 0 Then
            sStationId = mcMisc.ComputerName
        Else
            sStationId = mcMisc.StationID
        End If
        With mcTrans
            .Init()
            .Trans = "select"
            ' QArr is read by column position in this list: 1 description, 2 doc type, 3 printer,
            ' 4 paper size, 5 orientation, 6 paper source, 7 specific id, 8 type, 9 copies.
            ' Reordering the list changes every mapping below.
            .Columns = "pm.description, pm.doc_type_id,  pd.printer_name , pd.paper_size, pd.Orientation, pd.paper_source, pd.specific_document_id, pd.preference_type, pd.number_of_copies "
            .Table = "printer_preference_mstr pm inner join printer_preference_detail pd on pm.doc_type_id = pd.doc_type_id "
            .Where = " where pd.enterprise_id='" & SqlText(sEnterpriseId) & "' and pd.practice_id='" & SqlText(sPracticeId) & "' and "
            ' 'P' fetches practice-wide records, and 'U' fetches this station and user. sUserId is
            ' converted by CLng, so a non-numeric id ends in the handler.
            If sType = "P" Then
                .Where = .Where & " pd.preference_type='P'"
            ElseIf sType = "U" Then
                .Where = .Where & " pd.station_id='" & SqlText(sStationId) & "'" & _
                                  " and pd.user_id=" & CLng(sUserId) & " and pd.preference_type='U'"
            End If
        End With

        iError = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, QArr, ArrayItem, QRows, Nothing))
        ' An empty cache starts from an empty Documents root, so the first call after a reset
        ' builds a fresh document.
        If msXmlPrinterPrefs = Nothing Then
            msXmlPrinterPrefs = "<Documents></Documents>"
        End If
        ' New records are appended to the XML already in msXmlPrinterPrefs, which is how the 'U'
        ' call in SetupPrinterForDocument adds to the 'P' result.
        mXml.LoadXml(msXmlPrinterPrefs)

        If QRows > 0 Then
            For iDocIncrement = 1 To QRows
                ' The counter is advanced before each element is named; for example, starting at
                ' 1, the first two rows become Document2 and Document3.
                mlMaxDocNbr = mlMaxDocNbr + 1
                If bNeedToSave Then



                    mParentNode = mXml.DocumentElement
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "Document" & CStr(mlMaxDocNbr), "")
                    mParentNode.AppendChild(mChildNode)
                    mNewNode = mParentNode.SelectSingleNode("Document" & CStr(mlMaxDocNbr))
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocTypeId", "")
                    mChildNode.InnerText = QArr(2, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "SpecificDocumentId", "")
                    mChildNode.InnerText = QArr(7, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocDesc", "")
                    mChildNode.InnerText = QArr(1, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "PrinterName", "")
                    mChildNode.InnerText = QArr(3, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSize", "")
                    mChildNode.InnerText = QArr(4, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "Orientation", "")
                    mChildNode.InnerText = QArr(5, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSource", "")
                    mChildNode.InnerText = QArr(6, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "NumberOfCopies", "")
                    ' A null copy count becomes 1.
                    If QArr(9, iDocIncrement) = Nothing Then
                        mChildNode.InnerText = CStr(1)
                    Else
                        mChildNode.InnerText = QArr(9, iDocIncrement)
                    End If
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "Dirty", "")
                    ' Loaded records start clean and not new, so SavePrintingPreferences ignores
                    ' them until UpdatePrinterPreferences marks them.
                    mChildNode.InnerText = "False"
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "NewPref", "")
                    mChildNode.InnerText = "False"
                    mNewNode.AppendChild(mChildNode)
                    mChildNode = mXml.CreateNode(XmlNodeType.Element, "PreferenceType", "")
                    mChildNode.InnerText = QArr(8, iDocIncrement)
                    mNewNode.AppendChild(mChildNode)
                    mParentNode = Nothing
                    mChildNode = Nothing

                End If
            Next
        Else
            ' When the user query returns no rows, a default record is built from the installed printer whose
            ' name equals PrinterName. It gets DocTypeId 0, the standard document id and type U.
            ' It is marked dirty and new so the next save inserts it. Nothing is added when no
            ' installed printer has that name.
            If bNeedToSave And sType = "U" Then
                For Each oInstalledPrinter In Printers
                    If oInstalledPrinter.DeviceName = PrinterName Then

                        mParentNode = mXml.DocumentElement
                        ' Uses the counter without advancing it first; the increment after the
                        ' branch still keeps names unique. For example, after a 'P' load of two
                        ' rows the counter is 4, so the default record becomes Document4.
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "Document" & CStr(mlMaxDocNbr), "")
                        mParentNode.AppendChild(mChildNode)
                        mNewNode = mParentNode.SelectSingleNode("Document" & CStr(mlMaxDocNbr))
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocTypeId", "")
                        mChildNode.InnerText = CStr(0)
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "SpecificDocumentId", "")
                        mChildNode.InnerText = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "DocDesc", "")
                        mChildNode.InnerText = "Default Printer"
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "PrinterName", "")
                        mChildNode.InnerText = oInstalledPrinter.DeviceName
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSize", "")
                        ' Paper, orientation and bin come from the matched collection entry, not
                        ' from the current Printer.
                        mChildNode.InnerText = CStr(oInstalledPrinter.PaperSize)
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "Orientation", "")
                        mChildNode.InnerText = CStr(oInstalledPrinter.Orientation)
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "PaperSource", "")
                        mChildNode.InnerText = CStr(oInstalledPrinter.PaperBin)
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "NumberOfCopies", "")
                        If oInstalledPrinter.Copies = Nothing Then
                            mChildNode.InnerText = CStr(1)
                        Else
                            mChildNode.InnerText = CStr(oInstalledPrinter.Copies)
                        End If
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "Dirty", "")
                        mChildNode.InnerText = "True"
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "NewPref", "")
                        mChildNode.InnerText = "True"
                        mNewNode.AppendChild(mChildNode)
                        mChildNode = mXml.CreateNode(XmlNodeType.Element, "PreferenceType", "")
                        mChildNode.InnerText = "U"
                        mNewNode.AppendChild(mChildNode)
                        mParentNode = Nothing
                        mChildNode = Nothing
                        Exit For
                    End If
                Next oInstalledPrinter
            End If
        End If
        ' The counter is advanced once more after every load, so the next element name after this
        ' call is unused.
        mlMaxDocNbr = mlMaxDocNbr + 1
        sPrinterPrefsXml = mXml.InnerXml
GetPrintingPreferences_Exit:
        QArr = Nothing
        mXml = Nothing
        mParentNode = Nothing
        mNewNode = Nothing
        mChildNode = Nothing
        oInstalledPrinter = Nothing
        ' When an error occurs before the XML is read out, sPrinterPrefsXml is still Nothing. The
        ' caller then receives Nothing, and its next load starts from an empty root.
        GetPrintingPreferences = sPrinterPrefsXml
        Exit Function
GetPrintingPreferences_Err:
        mcMisc.MMErrorMsg(Err, "Printer.dll", "GetPrintingPreferences")
        GoTo GetPrintingPreferences_Exit
    End Function


    ''' <summary>
    ''' Pairs oVSPrinter's Device, Orientation, PaperSize, PaperBin and Copies with oGCPrinter's
    ''' PrinterName, PrinterOrientation, PaperSize, PaperSource and PrinterCopies, all by late
    ''' binding. A missing member or failed conversion is logged, and the result set so far is
    ''' returned.
    ''' </summary>
    Public Function IsPrinterDirty(ByRef oVSPrinter As Object, ByRef oGCPrinter As Object) As Boolean
        'Returns True if any of these settings differ between the two printers

        On Error GoTo IsPrinterDirty_Err
        IsPrinterDirty = False
        If oVSPrinter.Device <> oGCPrinter.PrinterName Then
            IsPrinterDirty = True
        End If

        If oVSPrinter.Orientation <> oGCPrinter.PrinterOrientation Then
            IsPrinterDirty = True
        End If

        If oVSPrinter.PaperSize <> oGCPrinter.PaperSize Then
            IsPrinterDirty = True
        End If

        ' Bin and copies are converted to Short before comparing, so '2' and 2 count as equal.
        If CType(oVSPrinter.PaperBin, Short) <> CType(oGCPrinter.PaperSource, Short) Then
            IsPrinterDirty = True
        End If

        ' A copy difference returns at once; the checks above only set the result and continue.
        If CType(oVSPrinter.Copies, Short) <> CType(oGCPrinter.PrinterCopies, Short) Then
            Return True
        End If
IsPrinterDirty_Exit:
        Exit Function

IsPrinterDirty_Err:
        mcMisc.MMErrorMsg(Err, "Printer.DLL", "IsPrinterDirty")
        GoTo IsPrinterDirty_Exit

    End Function

    '*****************************************************************************
    'Interface
    'METHOD: SetupPrinterForDocument()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Load printing preferences and apply the ones that match the document:
    '           specific user, standard user, specific practice, then default user and practice settings.
    '*****************************************************************************
    Public Sub SetupPrinterForDocument(ByRef iDocTypeId As Short, Optional ByRef sSpecificDocumentId As String = "")
        ' Each tier below scans every record and applies each match in turn, so the last matching
        ' record wins, and later tiers run only when earlier ones applied nothing. Records are
        ' applied through the public setters, so PrinterName must come before the paper fields,
        ' which it does in both record layouts.
        Dim sTmp As String
        Dim mXml As New XmlDocument
        Dim bFoundxml As Boolean = False
        Dim mDocTypeNodes As XmlNodeList
        Dim mDocPath As XmlNode
        Dim iNode As XmlNode
        Dim fieldNode As XmlNode
        mXml.XmlResolver = Nothing
        On Error GoTo SetupPrinterForDocument_Err
        ' The cache is rebuilt when it is empty or PrinterDirty is set, and the counter restarts
        ' at 1 so element names begin again.
        If PrinterDirty Or msXmlPrinterPrefs = Nothing Then
            msXmlPrinterPrefs = Nothing
            mlMaxDocNbr = 1
            ' get the printing prefs for this user
            ' Put all the printing parameters in the Xml string
            msXmlPrinterPrefs = GetPrintingPreferences(mcMisc.PracticeID, mcMisc.EnterpriseID, IIf(mbDefaultUserPrefMode, -97, mcMisc.User), "P")

            ' The 'U' call starts from the 'P' result stored just above, so practice records come
            ' first and user records follow in one cache.
            msXmlPrinterPrefs = GetPrintingPreferences(mcMisc.PracticeID, mcMisc.EnterpriseID, IIf(mbDefaultUserPrefMode, -97, mcMisc.User), "U")
            ' Clearing the flag after the reload keeps later calls using the cache; the fallback
            ' tiers below may set it again.
            PrinterDirty = False
        End If


        ' With the mmUseWindowsPrinterOnly preference set, the cache is ignored and only
        ' mcMisc.DefaultPrinter is selected; paper, orientation and copies are left as they are.
        If mcODBC.GetUserPref(App.PreferenceKeyID.mmUseWindowsPrinterOnly, False) Then
            PrinterName = mcMisc.DefaultPrinter
        Else
            mXml.LoadXml(msXmlPrinterPrefs)
            mDocTypeNodes = mXml.GetElementsByTagName("DocTypeId")

            For Each iNode In mDocTypeNodes
                ' Tier one: a user record with this doc type and the given specific id; an empty
                ' id skips the tier. Doc types are compared as text here, unlike the numeric test
                ' in UpdatePrinterPreferences.
                If iNode.InnerText = CType(iDocTypeId, String) Then
                    mDocPath = iNode.ParentNode
                    If mDocPath.ChildNodes(1).InnerText = sSpecificDocumentId And Not sSpecificDocumentId = Nothing And "U" = mDocPath.ChildNodes(10).InnerText Then
                        For Each fieldNode In mDocPath.ChildNodes
                            sTmp = fieldNode.Name
                            If sTmp = "PrinterName" Then
                                ' Assigning PrinterName runs the full name search, and the
                                ' following setters then apply to the device it selected. If no
                                ' device matched, they change nothing.
                                Me.PrinterName = fieldNode.InnerText
                                bFoundxml = True
                            ElseIf sTmp = "PaperSize" Then
                                Me.PaperSize = CShort(fieldNode.InnerText)
                                bFoundxml = True
                            ElseIf sTmp = "NumberOfCopies" Then
                                Me.PrinterCopies = fieldNode.InnerText
                                bFoundxml = True
                            ElseIf sTmp = "Orientation" Then
                                Me.PrinterOrientation = fieldNode.InnerText
                                bFoundxml = True
                            ElseIf sTmp = "PaperSource" Then
                                Me.PaperSource = fieldNode.InnerText
                                bFoundxml = True
                            ElseIf sTmp = "SpecificDocumentId" Then
                                ' The matched record's ids are copied into the fields so a later
                                ' UpdatePrinterPreferences writes back to this record.
                                msSpecificDocumentId = fieldNode.InnerText
                                bFoundxml = True
                            ElseIf sTmp = "DocTypeId" Then
                                miDocTypeID = CShort(fieldNode.InnerText)
                                bFoundxml = True
                            End If


                        Next
                    End If
                End If
            Next
            ' Tier two: a user record with this doc type under the standard id. A match sets
            ' PrinterDirty, so the next setup reloads the cache.
            If bFoundxml = False Then
                For Each iNode In mDocTypeNodes
                    If iNode.InnerText = CType(iDocTypeId, String) Then
                        mDocPath = iNode.ParentNode
                        If mDocPath.ChildNodes(1).InnerText = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8" And "U" = mDocPath.ChildNodes(10).InnerText Then
                            For Each fieldNode In mDocPath.ChildNodes
                                sTmp = fieldNode.Name
                                If sTmp = "PrinterName" Then
                                    Me.PrinterName = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSize" Then
                                    Me.PaperSize = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                ElseIf sTmp = "NumberOfCopies" Then
                                    Me.PrinterCopies = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "Orientation" Then
                                    Me.PrinterOrientation = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSource" Then
                                    Me.PaperSource = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "SpecificDocumentId" Then
                                    msSpecificDocumentId = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "DocTypeId" Then
                                    miDocTypeID = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                End If


                            Next

                        End If
                    End If
                Next
                If bFoundxml Then
                    PrinterDirty = True
                End If
            End If

            ' Tier three: a practice record with this doc type and the given specific id; an empty
            ' id skips it as in tier one.
            If bFoundxml = False Then
                For Each iNode In mDocTypeNodes
                    If iNode.InnerText = CType(iDocTypeId, String) Then
                        mDocPath = iNode.ParentNode
                        If mDocPath.ChildNodes(1).InnerText = sSpecificDocumentId And Not sSpecificDocumentId = Nothing And "P" = mDocPath.ChildNodes(10).InnerText Then
                            For Each fieldNode In mDocPath.ChildNodes
                                sTmp = fieldNode.Name
                                If sTmp = "PrinterName" Then
                                    Me.PrinterName = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSize" Then
                                    Me.PaperSize = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                ElseIf sTmp = "NumberOfCopies" Then
                                    Me.PrinterCopies = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "Orientation" Then
                                    Me.PrinterOrientation = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSource" Then
                                    Me.PaperSource = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "SpecificDocumentId" Then
                                    msSpecificDocumentId = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "DocTypeId" Then
                                    miDocTypeID = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                End If

                            Next
                        End If
                    End If
                Next
                If bFoundxml Then
                    PrinterDirty = True
                End If
            End If

            ' Tier four: a user record with DocTypeId 0, such as the default record
            ' GetPrintingPreferences creates.
            If bFoundxml = False Then
                For Each iNode In mDocTypeNodes
                    If iNode.InnerText = CType(0, String) Then
                        mDocPath = iNode.ParentNode
                        If "U" = mDocPath.ChildNodes(10).InnerText Then
                            For Each fieldNode In mDocPath.ChildNodes
                                sTmp = fieldNode.Name
                                If sTmp = "PrinterName" Then
                                    Me.PrinterName = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSize" Then
                                    Me.PaperSize = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                ElseIf sTmp = "NumberOfCopies" Then
                                    Me.PrinterCopies = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "Orientation" Then
                                    Me.PrinterOrientation = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSource" Then
                                    Me.PaperSource = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "SpecificDocumentId" Then
                                    msSpecificDocumentId = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "DocTypeId" Then
                                    miDocTypeID = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                End If


                            Next

                        End If
                    End If
                Next
                If bFoundxml Then
                    PrinterDirty = True
                    ' The requested doc type and specific id replace the values copied from the
                    ' DocTypeId 0 record, so a later UpdatePrinterPreferences adds or updates a
                    ' record for this document. An empty id becomes the standard id there.
                    miDocTypeID = iDocTypeId
                    Me.SpecificDocumentId = sSpecificDocumentId
                End If
            End If

            ' Tier five: a practice record with DocTypeId 0. When nothing matches at all, the
            ' printer keeps its previous settings.
            If bFoundxml = False Then
                For Each iNode In mDocTypeNodes
                    If iNode.InnerText = CType(0, String) Then
                        mDocPath = iNode.ParentNode
                        If "P" = mDocPath.ChildNodes(10).InnerText Then
                            For Each fieldNode In mDocPath.ChildNodes
                                sTmp = fieldNode.Name
                                If sTmp = "PrinterName" Then
                                    Me.PrinterName = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSize" Then
                                    Me.PaperSize = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                ElseIf sTmp = "NumberOfCopies" Then
                                    Me.PrinterCopies = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "Orientation" Then
                                    Me.PrinterOrientation = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "PaperSource" Then
                                    Me.PaperSource = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "SpecificDocumentId" Then
                                    msSpecificDocumentId = fieldNode.InnerText
                                    bFoundxml = True
                                ElseIf sTmp = "DocTypeId" Then
                                    miDocTypeID = CShort(fieldNode.InnerText)
                                    bFoundxml = True
                                End If

                            Next

                        End If
                    End If
                Next
                If bFoundxml Then
                    PrinterDirty = True
                    miDocTypeID = iDocTypeId
                    Me.SpecificDocumentId = sSpecificDocumentId
                End If
            End If

        End If
SetupPrinterForDocumentExit:
        mXml = Nothing
        mDocTypeNodes = Nothing
        iNode = Nothing
        mDocPath = Nothing
        fieldNode = Nothing
        Exit Sub

SetupPrinterForDocument_Err:
        ' Errors are logged and the method exits with whatever settings were applied before the
        ' error.
        mcMisc.MMErrorMsg(Err, "Printer.DLL", "SetupPrinterForDocumentExit")
        GoTo SetupPrinterForDocumentExit

    End Sub

    '*****************************************************************************
    'Interface
    'METHOD: LoadPrinters()
    'INPUT : None
    'RETURN: Nothing
    'PURPOSE: Loads list of printers
    '*****************************************************************************
    Private Sub LoadPrinters()
    End Sub

    'Doubles single quotes so a value can be placed inside a quoted SQL string literal
    Private Function SqlText(ByVal sValue As String) As String
        ' Doubling quotes keeps a value inside its quoted literal, so it's becomes it''s. Nothing
        ' becomes an empty string, so callers can pass unset ids.
        If sValue Is Nothing Then
            Return String.Empty
        End If
        Return sValue.Replace("'", "''")
    End Function

End Class
