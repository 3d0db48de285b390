' Keeps one shared print document that the program prints through, picks which installed printer
' it targets, and lets the user edit it through the Windows Forms print or page setup dialogs.
' InitActivePrinter resolves a requested printer name by exact name, then as "\\computer\name",
' then by ever shorter word prefixes, and falls back to the system default printer through
' LoadDefaultPrinter. ShowPrinter snapshots the current settings and shows a dialog. On OK it
' records in the shared dirty flag whether anything changed; on cancel it restores the snapshot.
' SetupDocumentForPrinter chooses between the default printer and stored preferences, and
' CheckPrinterStatus asks the matching print queue about fault conditions.
#Region "Imports"

Imports System.Drawing.Printing
Imports System.Printing
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Printer.PrinterPreferences
#End Region

''' <summary>
''' Although it inherits PrintDocument, every member here is Shared, so callers use the class itself
''' rather than an instance.
''' </summary>
Public Class ActivePrinter
    Inherits PrintDocument

#Region "Declarations"

    ''' <summary>
    ''' The single document that every shared member reads and replaces, so one caller's printer
    ''' choice is seen by all others.
    ''' </summary>
    Private Shared _ActivePrintDocument As New NGPrintDocument
    ''' <summary>
    ''' Cleared at the start of each ShowPrinter call and set only when a confirmed dialog changed a
    ''' compared setting.
    ''' </summary>
    Private Shared _PrinterSettingsDirty As Boolean = False

#End Region

#Region "Methods"

    ''' <summary>
    ''' An empty name goes straight to the default printer. Otherwise each matching stage runs only
    ''' while the document's printer name is still invalid, so the first stage that yields a valid
    ''' name wins.
    ''' </summary>
    Public Shared Sub InitActivePrinter(Optional ByVal PrinterToLoad As String = "")

        Dim defaultSettings As New PrinterSettings
        ' A fresh document is created on every call, so settings from an earlier printer do not
        ' carry over.
        ActivePrintDocument = New NGPrintDocument

        ' Any runtime error in the rest of the method is skipped and execution continues with the
        ' next statement. A failed lookup therefore leaves the current name in place rather than
        ' aborting.
        On Error Resume Next

        'try loading the preferred printer
        If (String.IsNullOrEmpty(PrinterToLoad)) Then
            'there is no preferred printer, so lets load the default printer
            LoadDefaultPrinter(defaultSettings)
        Else
            _ActivePrintDocument.PrinterSettings.PrinterName = PrinterToLoad
            If (Not _ActivePrintDocument.PrinterSettings.IsValid) Then
                'Try to find printer in list of printers
                Dim computerName As String = SystemInformation.ComputerName
                Dim printerName As String
                'first, lets try prepending the computername to the printer name
                For Each printerName In PrinterSettings.InstalledPrinters
                    ' Compares case-insensitively against a network-style name; for example,
                    ' "Laser" on computer "PC1" matches an installed "\\pc1\laser".
                    If (printerName.ToLower = "\\" & computerName.ToLower & "\" & PrinterToLoad.ToLower) Then
                        _ActivePrintDocument.PrinterSettings.PrinterName = printerName
                    End If
                Next
            End If
            If (Not _ActivePrintDocument.PrinterSettings.IsValid) Then
                ' Word-dropping fallback. "Office Laser Color" is tried as "office laser" and then
                ' "office" against each installed name. A single-word name never enters the inner
                ' loop.
                Dim isFoundPrinter As Boolean
                Dim printerNameToCheck As String = PrinterToLoad.ToLower
                Dim printerName As String
                isFoundPrinter = False

                For Each printerName In PrinterSettings.InstalledPrinters
                    'start dropping words off the end of the shared printer name until we get a match
                    Do While printerNameToCheck.Contains(" ")
                        printerNameToCheck = printerNameToCheck.Substring(0, printerNameToCheck.LastIndexOf(" "))
                        ' Both sides are lowercased, so the substring test ignores case.
                        If (printerName.ToLower.Contains(printerNameToCheck.ToLower)) Then
                            _ActivePrintDocument.PrinterSettings.PrinterName = printerName
                            isFoundPrinter = True
                            Exit Do
                        End If
                    Loop
                    ' Restores the full requested name so the next installed printer is tested
                    ' from the longest prefix again.
                    printerNameToCheck = PrinterToLoad
                    If (isFoundPrinter) Then
                        Exit For
                    End If
                Next
            End If
            ' Reached when no stage produced a valid name; the system default printer is used
            ' instead.
            If (Not _ActivePrintDocument.PrinterSettings.IsValid) Then
                'no joy, just load the default
                LoadDefaultPrinter(defaultSettings)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the installed printers, pointing the passed-in settings at each one until
    ''' IsDefaultPrinter is true, and copies that name to the shared document. If printers exist but
    ''' none reports as default, the document's name is left unchanged.
    ''' </summary>
    Private Shared Sub LoadDefaultPrinter(ByVal settings As PrinterSettings)
        Dim printerName As String
        If (PrinterSettings.InstalledPrinters.Count > 0) Then
            For Each printerName In PrinterSettings.InstalledPrinters
                settings.PrinterName = printerName
                If settings.IsDefaultPrinter Then
                    _ActivePrintDocument.PrinterSettings.PrinterName = settings.PrinterName
                    Exit For
                End If
            Next
        Else
            ' Without printers, silent mode only logs; otherwise the user sees a message box.
            If (PrinterPreferences.Misc.SilentMode) Then
                PrinterPreferences.Misc.WriteToLogFile(PrinterPreferences.Misc.ErrorLogfile, "No Printers found.")
            Else
                Dim s As String = "There are no printers available."
                MessageBox.Show(s, "No Printers", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a DialogResult boxed as Object: Abort with no printers, OK when the dialog is
    ''' confirmed, and Cancel otherwise. If an error occurs, the value set so far is returned: None
    ''' before the snapshot, Cancel after it.
    ''' </summary>
    Public Shared Function ShowPrinter(ByVal dialogType As PrintDialogSettings) As Object
        ShowPrinter = DialogResult.None
        Dim printerName As String = String.Empty
        Dim landscape As Integer
        Dim oldPaperSource As Integer
        Dim copies As Integer = 1
        Dim oldPaperSize As Integer
        Dim fromPage As Integer
        Dim toPage As Integer

        On Error GoTo L1

        ' With no printers installed the method returns Abort; the message is shown only outside
        ' silent mode.
        If (PrinterSettings.InstalledPrinters.Count < 1) Then
            If (Not PrinterPreferences.Misc.SilentMode) Then PrinterPreferences.Misc.ShowMessageBox("No printers are installed on this computer.", MsgBoxStyle.Information, "")
            Return DialogResult.Abort
        End If

        ' Snapshot of the settings the dialog can change, kept both for change detection and for
        ' restoring on cancel.
        printerName = _ActivePrintDocument.PrinterSettings.PrinterName
        landscape = If(_ActivePrintDocument.DefaultPageSettings.Landscape, 1, 0)
        oldPaperSource = _ActivePrintDocument.DefaultPageSettings.PaperSource.RawKind
        copies = _ActivePrintDocument.PrinterSettings.Copies
        oldPaperSize = _ActivePrintDocument.DefaultPageSettings.PaperSize.RawKind
        fromPage = _ActivePrintDocument.PrinterSettings.FromPage
        ' Keeps the range ordered before it is recorded; for example, FromPage 3 with ToPage 0
        ' becomes 3 to 3.
        If (_ActivePrintDocument.PrinterSettings.ToPage < fromPage) Then _ActivePrintDocument.PrinterSettings.ToPage = fromPage
        toPage = _ActivePrintDocument.PrinterSettings.ToPage

        ' The dirty flag only reflects the dialog shown by this call.
        PrinterSettingsDirty = False   'reset property
        ShowPrinter = DialogResult.Cancel

        If (dialogType = PrintDialogSettings.pdsPrint) Then
            Dim printDlg As New PrintDialog
            With printDlg
                .Document = _ActivePrintDocument
                .AllowSomePages = True
                .UseEXDialog = False
                If (.ShowDialog() = DialogResult.OK) Then
                    If (Not printerName.Equals(.PrinterSettings.PrinterName)) Then PrinterSettingsDirty = True
                    If (landscape <> If(_ActivePrintDocument.DefaultPageSettings.Landscape, 1, 0)) Then PrinterSettingsDirty = True
                    If (oldPaperSource <> _ActivePrintDocument.DefaultPageSettings.PaperSource.RawKind) Then PrinterSettingsDirty = True
                    If (copies <> _ActivePrintDocument.PrinterSettings.Copies) Then PrinterSettingsDirty = True
                    If (oldPaperSize <> _ActivePrintDocument.DefaultPageSettings.PaperSize.RawKind) Then PrinterSettingsDirty = True
                    If (fromPage <> _ActivePrintDocument.PrinterSettings.FromPage) Then PrinterSettingsDirty = True
                    If (toPage <> _ActivePrintDocument.PrinterSettings.ToPage) Then PrinterSettingsDirty = True

                    ' Choosing "all pages" resets a leftover start page to 1, which also counts as
                    ' a change.
                    If (.PrinterSettings.PrintRange = PrintRange.AllPages And _ActivePrintDocument.PrinterSettings.FromPage <> 1) Then
                        _ActivePrintDocument.PrinterSettings.FromPage = 1
                        PrinterSettingsDirty = True
                    End If

                    ' The dialog was given the shared document, so this casts the same object back
                    ' after the user's edits.
                    _ActivePrintDocument = CType(.Document, NGPrintDocument)
                    ShowPrinter = DialogResult.OK

                    ' Clamps the copy count into range; for example, 0 becomes 1, and 50 with a
                    ' MaximumCopies of 9 becomes 9.
                    If _ActivePrintDocument.PrinterSettings.Copies < 1 Then
                        _ActivePrintDocument.PrinterSettings.Copies = 1
                    End If
                    If _ActivePrintDocument.PrinterSettings.Copies > _ActivePrintDocument.PrinterSettings.MaximumCopies Then
                        _ActivePrintDocument.PrinterSettings.Copies = CShort(_ActivePrintDocument.PrinterSettings.MaximumCopies)
                    End If
                Else
                    ' Cancel path: the dialog may already have written into the shared document,
                    ' so every snapshot value is put back.
                    ActivePrintDocument.PrinterSettings.PrinterName = printerName
                    ActivePrintDocument.DefaultPageSettings.Landscape = CBool(landscape)

                    Dim objPaperSource As New PaperSource
                    objPaperSource.RawKind = oldPaperSource
                    ActivePrintDocument.DefaultPageSettings.PaperSource = objPaperSource

                    Dim objPaperSize As New PaperSize
                    Dim objTemp As PaperSize
                    ' Looks up the printer's own paper size whose RawKind matches the saved one.
                    ' If none matches, a new, unset PaperSize is assigned.
                    For Each objTemp In ActivePrintDocument.PrinterSettings.PaperSizes
                        If objTemp.RawKind = oldPaperSize Then
                            objPaperSize = objTemp
                            Exit For
                        End If
                    Next
                    ActivePrintDocument.DefaultPageSettings.PaperSize = objPaperSize

                    ActivePrintDocument.PrinterSettings.Copies = CShort(copies)
                    ActivePrintDocument.PrinterSettings.ToPage = toPage
                    ActivePrintDocument.PrinterSettings.FromPage = fromPage
                End If
            End With
            printDlg.Dispose()
            printDlg = Nothing
        Else
            ' Page setup cannot change the page range, so only printer, orientation, paper source,
            ' copies and paper size are compared.
            Dim pageDialog As New PageSetupDialog
            With pageDialog
                .Document = _ActivePrintDocument
                If (.ShowDialog() = DialogResult.OK) Then
                    If (Not printerName.Equals(.PrinterSettings.PrinterName)) Then PrinterSettingsDirty = True
                    If (landscape <> If(_ActivePrintDocument.DefaultPageSettings.Landscape, 1, 0)) Then PrinterSettingsDirty = True
                    If (oldPaperSource <> _ActivePrintDocument.DefaultPageSettings.PaperSource.RawKind) Then PrinterSettingsDirty = True
                    If (copies <> _ActivePrintDocument.PrinterSettings.Copies) Then PrinterSettingsDirty = True
                    If (oldPaperSize <> _ActivePrintDocument.DefaultPageSettings.PaperSize.RawKind) Then PrinterSettingsDirty = True

                    _ActivePrintDocument = CType(.Document, NGPrintDocument)
                    ShowPrinter = DialogResult.OK

                    If _ActivePrintDocument.PrinterSettings.Copies < 1 Then
                        _ActivePrintDocument.PrinterSettings.Copies = 1
                    End If
                    If _ActivePrintDocument.PrinterSettings.Copies > _ActivePrintDocument.PrinterSettings.MaximumCopies Then
                        _ActivePrintDocument.PrinterSettings.Copies = CShort(_ActivePrintDocument.PrinterSettings.MaximumCopies)
                    End If
                End If
            End With
            pageDialog.Dispose()
            pageDialog = Nothing
        End If

L0:
        Exit Function
L1:
        PrinterPreferences.Misc.MMErrorMsg(Err, "ActivePrinter.vb", "ShowPrinter line: " & Err.Erl)
        GoTo L0
    End Function

    ''' <summary>
    ''' Either switches to the Windows default printer or loads stored preferences for the given
    ''' document type. The two ByRef arguments are passed unchanged to GetPrinterPreferences.
    ''' </summary>
    Public Shared Sub SetupDocumentForPrinter(ByRef iDocTypeId As Int16, Optional ByRef sSpecificDocumentId As String = "")
        'this routine is used to setup the active printer settings
        'so that you don't have to show the printerdialog when you print specialized documents
        Dim bCanUsePreConfiguredPrinter As Boolean = False
        Try

            ' A missing or unreadable preference raises an exception, which is treated as false so
            ' stored preferences are used.
            bCanUsePreConfiguredPrinter = Convert.ToBoolean(PrinterPreferences.ODBC.GetUserPref(PreferenceKeyID.mmUseWindowsPrinterOnly, False))
        Catch ex As Exception
            bCanUsePreConfiguredPrinter = False
            'Purposely cause the errors in this section to be ignored as it is expected to have errors
            Err.Clear()
        End Try
        If bCanUsePreConfiguredPrinter = True Then
            InitActivePrinter("")
        Else
            PrinterPreferences.GetPrinterPreferences(iDocTypeId, sSpecificDocumentId)
        End If
    End Sub

    ''' <summary>
    ''' Locates the print queue whose full name matches the active printer, ignoring case. If none
    ''' matches, it keeps the queue the WPF PrintDialog starts with. It then collects every fault
    ''' the queue reports into one text, one line per fault.
    ''' </summary>
    Friend Shared Function CheckPrinterStatus() As Boolean
        On Error GoTo L1

        'This function displays the printer status.
        'The function returns true if no printer problem was found. Otherwise false.

        Dim pq As PrintQueue
        Dim pd As Windows.Controls.PrintDialog
        Dim pt As PrintTicket
        CheckPrinterStatus = True
        Dim sr As String = String.Empty
        pd = New Windows.Controls.PrintDialog
        pq = pd.PrintQueue

        'Configuration preferences
        For Each q As PrintQueue In New LocalPrintServer().GetPrintQueues(New EnumeratedPrintQueueTypes() {EnumeratedPrintQueueTypes.Local, EnumeratedPrintQueueTypes.Connections})
            If (String.Equals(q.FullName, _ActivePrintDocument.PrinterSettings.PrinterName, StringComparison.OrdinalIgnoreCase)) Then
                pd.PrintQueue = q
                Exit For
            End If
        Next
        pq = pd.PrintQueue
        pt = pd.PrintQueue.DefaultPrintTicket
        With pt
            ' Copies the active document's collation, copies, paper size and orientation onto the
            ' queue's default print ticket.
            .Collation = If(Not _ActivePrintDocument.PrinterSettings.Collate, Collation.Uncollated, Collation.Collated)
            .CopyCount = _ActivePrintDocument.PrinterSettings.Copies
            .PageMediaSize = New PageMediaSize(_ActivePrintDocument.DefaultPageSettings.PaperSize.Width, _ActivePrintDocument.DefaultPageSettings.PaperSize.Height)
            .PageOrientation = If(Not _ActivePrintDocument.DefaultPageSettings.Landscape, PageOrientation.Portrait, PageOrientation.Landscape)
        End With
        ' Refreshes the queue so the status properties read below are current rather than those
        ' cached when the queue was obtained.
        pq.Refresh()

        If (pq.HasPaperProblem) Then sr = sr & "Has a paper problem. " & Chr(13) & Chr(10)
        If (Not pq.HasToner) Then sr = sr & "Is out of toner. " & Chr(13) & Chr(10)
        If (pq.IsDoorOpened) Then sr = sr & "Has an open door. " & Chr(13) & Chr(10)
        If (pq.IsInError) Then sr = sr & "Is in an error state. " & Chr(13) & Chr(10)
        If (pq.IsNotAvailable) Then sr = sr & "Is not available. " & Chr(13) & Chr(10)
        If (pq.IsOffline) Then sr = sr & "Is off line. " & Chr(13) & Chr(10)
        If (pq.IsOutOfMemory) Then sr = sr & "Is out of memory. " & Chr(13) & Chr(10)
        If (pq.IsOutOfPaper) Then sr = sr & "Is out of paper. " & Chr(13) & Chr(10)
        If (pq.IsOutputBinFull) Then sr = sr & "Has a full output bin. " & Chr(13) & Chr(10)
        If (pq.IsPaperJammed) Then sr = sr & "Has a paper jam. " & Chr(13) & Chr(10)
        If (pq.IsPaused) Then sr = sr & "Is paused. " & Chr(13) & Chr(10)
        If (pq.IsTonerLow) Then sr = sr & "Is low on toner. " & Chr(13) & Chr(10)
        If (pq.NeedUserIntervention) Then sr = sr & "Needs user intervention. " & Chr(13) & Chr(10)

        ' Any collected fault makes the result False. The text is logged in silent mode or shown
        ' with the queue name otherwise.
        If (sr.Length > 0) Then
            CheckPrinterStatus = False
            If (PrinterPreferences.Misc.SilentMode) Then
                PrinterPreferences.Misc.WriteToLogFile(PrinterPreferences.Misc.ErrorLogfile, sr)
            Else
                PrinterPreferences.Misc.ShowMessageBox(pd.PrintQueue.Name & Chr(13) & Chr(10) & sr, MsgBoxStyle.OkOnly, "Printer Status")
            End If
        End If

L0:
        Exit Function
L1:
        PrinterPreferences.Misc.MMErrorMsg(Err, "ActivePrinter.vb", "CheckPrinterStatus line: " & Err.Erl)
        GoTo L0
    End Function

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Selects which dialog ShowPrinter opens. pdsPrint opens the print dialog; any other value
    ''' opens page setup.
    ''' </summary>
    Public Enum PrintDialogSettings
        pdsPrint = 0
        pdsPageSetup = 1
        ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
        Printer = pdsPrint
        ' Another version's names (010 ReportDesigner): the print and the page setup dialogs.
        ELSimplePrintDialog = pdsPrint
        ELSetupDialog = pdsPageSetup
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' Each property returns the same fixed GUID text on every call, and callers cannot reassign
    ''' it.
    ''' </summary>
    Public Shared ReadOnly Property StandardDocumentGuid As String
        Get
            Return "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
        End Get
    End Property

    Public Shared ReadOnly Property HCFA1500DocID As String
        Get
            Return "ECADE19A-7F0A-41CD-8EE1-FDC1810A2A91"
        End Get
    End Property

    Public Shared ReadOnly Property CMS1500DocID As String
        Get
            Return "C1B9D128-BE64-45C2-8037-E653C745925D"
        End Get
    End Property

    Public Shared ReadOnly Property UB92DocID As String
        Get
            Return "9840993A-46BF-4CDD-911D-9143D3BCF952"
        End Get
    End Property

    Public Shared ReadOnly Property UB04DocID As String
        Get
            Return "540D1D69-4F11-4E01-8A70-EE06364E7D6F"
        End Get
    End Property

    Public Shared ReadOnly Property ADADocID() As String
        Get
            Return "A524C29C-18CC-4DCE-9795-7654E6745413"
        End Get
    End Property

    Public Shared ReadOnly Property ADA0206DocID() As String
        Get
            Return "378FFBDB-1509-474E-BEB7-C7CEC0009198"
        End Get
    End Property
#End Region

#Region "Properties"

    ''' <summary>
    ''' Replacing this document changes the printer target for every later shared call, including
    ''' the dialogs in ShowPrinter.
    ''' </summary>
    Public Shared Property ActivePrintDocument() As NGPrintDocument
        Get
            Return _ActivePrintDocument
        End Get
        Set(ByVal value As NGPrintDocument)
            _ActivePrintDocument = value
        End Set
    End Property

    ''' <summary>
    ''' Callers can read this after ShowPrinter to decide whether the chosen settings differ from
    ''' those in effect before the dialog.
    ''' </summary>
    Public Shared Property PrinterSettingsDirty() As Boolean
        Get
            Return _PrinterSettingsDirty
        End Get
        Set(ByVal value As Boolean)
            _PrinterSettingsDirty = value
        End Set
    End Property

#End Region

End Class
