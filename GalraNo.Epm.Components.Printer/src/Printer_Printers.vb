' Reads, applies, saves and deletes per-document printer preferences kept in the
' printer_preference_mstr and printer_preference_detail tables, and lists the printers installed
' on the machine. PrinterPreferences is all shared state: the Misc and ODBC properties must be
' assigned before any query method runs, because each one reads the enterprise, practice and user
' from _Misc and opens readers through _ODBC. GetPrinterPreferences walks the rows of a stored
' procedure and hands each to SetPrinterForDocument, which configures ActivePrinter until one row
' yields valid printer settings. SavePrintingPreferences and DeletePrinterPreference write back
' through the same key of document type, specific document, preference type and, for "U" rows,
' station and user, with StationID supplying the station. Printers is a list of the installed
' printers built at construction time.
Imports GalraNo.Data
Imports System.Text
Imports GalraNo.Epm.Components.PrintDocuments
Imports GalraNo.Epm.Components.PrintDocuments.Preferences
Imports System.Printing
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows.Forms

''' <summary>
''' Stateless apart from the two shared fields below, so every caller in the process shares one
''' settings context and one database connection source.
''' </summary>
Public Class PrinterPreferences

    ''' <summary>
    ''' Supplies the enterprise, practice, user, station, silent-mode flag and error reporting for
    ''' every method here; set through the Misc property.
    ''' </summary>
    Private Shared _Misc As MITAREXMisc
    ''' <summary>
    ''' Database client source used by every query and update; set through the ODBC property.
    ''' </summary>
    Private Shared _ODBC As NGEPMCDB


    ''' <summary>
    ''' Returns every preference row of one kind for the current enterprise and practice: "P" rows
    ''' for the whole practice, or "U" rows filtered further to this station and user. The four
    ''' ByRef arguments are not read; the filters come from Misc and StationID. On any error the
    ''' message is reported and the rows read so far are still returned.
    ''' </summary>
    Public Shared Function GetPrintingPreferences(ByRef sPracticeId As String, ByRef sEnterpriseId As String, ByRef sUserId As String, ByRef sType As String) As List(Of PrinterPreference)

        Dim _Preferences As List(Of PrinterPreference) = New List(Of PrinterPreference)
        Dim Station As String = String.Empty
        Dim PrinterPreference As PrinterPreference = Nothing

        Try

            Station = StationID()

            Dim spList As List(Of SmartParam) = New List(Of SmartParam)

            spList.Add(New SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
            spList.Add(New SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input))
            spList.Add(New SmartParam("@StationID", Station, ParameterDirection.Input))
            spList.Add(New SmartParam("@UserID", Misc.User, ParameterDirection.Input))

            Dim strSQL As New StringBuilder

            strSQL.Append("select ")

            strSQL.Append("pm.description, pm.doc_type_id, pd.printer_name , pd.paper_size, pd.Orientation, pd.paper_source, pd.specific_document_id, pd.preference_type, pd.number_of_copies, pd.ng_print_ticket ")
            strSQL.Append("from printer_preference_mstr pm inner join printer_preference_detail pd on pm.doc_type_id = pd.doc_type_id ")
            strSQL.Append("where pd.enterprise_id=@EnterpriseID and pd.practice_id=@PracticeID and ")

            ' The shared WHERE clause already ends in "and ", so each branch supplies only the
            ' remaining condition.
            If sType = "P" Then
                strSQL.Append(" pd.preference_type='P'")
            ElseIf sType = "U" Then
                strSQL.Append("pd.station_id=@StationID and pd.user_id=@UserID and pd.preference_type='U'")
            End If

            Using Reader As New SmartDataReader(strSQL.ToString, _ODBC.GetDataBaseClient, spList.ToArray)
                While Reader.Read


                    PrinterPreference = New PrinterPreference

                    PrinterPreference.DocTypeID = Reader("doc_type_id").GetString
                    PrinterPreference.SpecificDocumentID = Reader("specific_document_id").GetString
                    PrinterPreference.PrinterName = Reader("printer_name").GetString
                    PrinterPreference.PaperSize = Reader("paper_size").GetString
                    PrinterPreference.Orientation = Reader("Orientation").GetString
                    PrinterPreference.PaperSource = Reader("paper_source").GetString
                    PrinterPreference.NumberOfCopies = Reader("number_of_copies").GetString
                    PrinterPreference.PreferenceType = Reader("preference_type").GetString
                    ' An empty ticket column leaves NGPrintTicket as Nothing; otherwise the stored
                    ' base64 text is rebuilt into a PrintTicket, and a malformed value throws into
                    ' the Catch below, ending the read early.
                    PrinterPreference.NGPrintTicket = If(String.IsNullOrEmpty(Reader("ng_print_ticket").GetString), Nothing, DeSerializeObject(Reader("ng_print_ticket").GetString))
                    _Preferences.Add(PrinterPreference)

                End While

            End Using

        Catch ex As Exception

            _Misc.MMErrorMsg(ex)

        End Try

        Return _Preferences

    End Function

    ''' <summary>
    ''' Configures ActivePrinter for one document type from the rows returned by the
    ''' ng_get_printer_preferences procedure, taking the first row whose printer settings come out
    ''' valid. If no row qualifies, ActivePrinter is reinitialised with an empty printer name. A
    ''' blank SpecificDocId is sent as a database null.
    ''' </summary>
    Public Shared Sub GetPrinterPreferences(ByVal DocumentId As Int16, Optional ByVal SpecificDocId As String = "")
        Dim PrinterFound As Boolean = False


        Dim Station As String = String.Empty
        Try
            ' Returns early only when there are no installed printers and the program is not in
            ' silent mode; in silent mode the lookup still runs with no printers present. And
            ' evaluates both sides, so _Misc must be set even when printers exist.
            If (PrinterSettings.InstalledPrinters.Count() < 1) And Not _Misc.SilentMode Then
                Exit Sub
            End If

            Station = StationID()

            Dim spList As List(Of SmartParam) = New List(Of SmartParam)

            spList.Add(New SmartParam("EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
            spList.Add(New SmartParam("PracticeID", Misc.PracticeID, ParameterDirection.Input))
            spList.Add(New SmartParam("DocumentID", DocumentId.ToString, ParameterDirection.Input))
            spList.Add(New SmartParam("StationID", Station, ParameterDirection.Input))
            spList.Add(New SmartParam("UserID", Misc.User, ParameterDirection.Input))

            If String.IsNullOrEmpty(SpecificDocId) Then
                spList.Add(New SmartParam("SpecificDocumentID", DBNull.Value, ParameterDirection.Input))
            Else
                spList.Add(New SmartParam("SpecificDocumentID", SpecificDocId, ParameterDirection.Input))
            End If

            'printer name, orientation, number_of_copies, paper_size
            Using Reader As New SmartDataReader("ng_get_printer_preferences", _ODBC.GetDataBaseClient, spList.ToArray)
                ' Rows are tried in the order the procedure returns them, so that order decides
                ' precedence; SetPrinterForDocument changes ActivePrinter for each row it tries,
                ' even one that is then rejected.
                While Reader.Read
                    If SetPrinterForDocument(Reader) Then
                        PrinterFound = True
                        Exit While
                    End If
                End While
            End Using


            If Not PrinterFound Then
                ActivePrinter.InitActivePrinter("")
            End If

        Catch ex As Exception

            _Misc.MMErrorMsg(ex)

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Reads the same procedure as GetPrinterPreferences but returns every row as a
    ''' PrinterPreference without touching ActivePrinter. SpecificDocumentID is not sent here, so
    ''' the procedure receives only the five parameters below.
    ''' </summary>
    Public Shared Function GetPrinterPrefsForDocType(ByVal DocumentId As Int16) As List(Of PrinterPreference)

        Dim lstPrinterPrefs As New List(Of PrinterPreference)


        Dim Station As String = String.Empty
        Dim PrinterFound As Boolean = False
        ' Same early exit as GetPrinterPreferences: an empty list when no printers are installed
        ' outside silent mode. The station lookup and parameter setup run outside the Try.
        If (PrinterSettings.InstalledPrinters.Count() < 1) And Not _Misc.SilentMode Then
            Return lstPrinterPrefs
        Else
            Station = StationID()
        End If
        Dim spList As List(Of SmartParam) = New List(Of SmartParam)

        spList.Add(New SmartParam("EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
        spList.Add(New SmartParam("PracticeID", Misc.PracticeID, ParameterDirection.Input))
        spList.Add(New SmartParam("DocumentID", DocumentId.ToString, ParameterDirection.Input))
        spList.Add(New SmartParam("StationID", Station, ParameterDirection.Input))
        spList.Add(New SmartParam("UserID", Misc.User, ParameterDirection.Input))

        Try
            'printer name, orientation, number_of_copies, paper_size
            Using Reader As New SmartDataReader("ng_get_printer_preferences", _ODBC.GetDataBaseClient, spList.ToArray)
                While Reader.Read
                    Dim lPrinterPrefs As New PrinterPreference
                    lPrinterPrefs.PrinterName = Reader("printer_name").GetString()
                    lPrinterPrefs.Orientation = Reader("Orientation").GetString
                    ' A copy count that does not parse as Int16 throws into the Catch, which stops
                    ' the loop and returns the rows already added.
                    Dim number As Int16 = Convert.ToInt16(Reader("number_of_copies").GetString())
                    ' Zero or negative counts are stored as one, for example "0" becomes "1" and
                    ' "-3" becomes "1".
                    If (number <= 0) Then
                        number = 1
                    End If
                    lPrinterPrefs.NumberOfCopies = number.ToString
                    lPrinterPrefs.PaperSize = Reader("paper_size").GetString
                    lPrinterPrefs.SpecificDocumentID = Reader("specific_document_id").GetString
                    lPrinterPrefs.PaperSource = Reader("paper_source").GetString
                    lstPrinterPrefs.Add(lPrinterPrefs)
                End While
            End Using

        Catch ex As Exception

            _Misc.MMErrorMsg(ex)

        Finally

        End Try

        Return lstPrinterPrefs
    End Function

    ''' <summary>
    ''' Applies one preference row to ActivePrinter and reports whether the resulting printer
    ''' settings are valid. Paper size, paper source and copies are each set inside their own Try,
    ''' so a bad value in one column does not stop the others from being applied.
    ''' </summary>
    Private Shared Function SetPrinterForDocument(ByRef reader As SmartDataReader) As Boolean

        Dim result As Boolean = False


        'Load up of specific printer details.
        ActivePrinter.InitActivePrinter(reader("printer_name").GetString)

        Try
            ' If no installed size has a RawKind equal to the stored number, the new PaperSize
            ' created here is what gets assigned. If the column does not parse, the Catch leaves
            ' the page size unchanged.
            Dim paperSize As New PaperSize()
            Dim default_paperSize As Int32 = Convert.ToInt32(reader("paper_size").GetString)
            For Each pSize As PaperSize In ActivePrinter.ActivePrintDocument.PrinterSettings.PaperSizes
                If pSize.RawKind() = default_paperSize Then
                    paperSize = pSize
                    Exit For
                End If
            Next
            ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSize = paperSize
        Catch ex As Exception

        End Try

        ' Only the text "1" selects landscape; any other value, including an empty one, gives
        ' portrait.
        ActivePrinter.ActivePrintDocument.DefaultPageSettings.Landscape = If(reader("Orientation").GetString.Equals("1"), True, False)

        Try
            ' The page source is first set to a new PaperSource and then replaced by the installed
            ' source whose RawKind matches the stored number, for example a stored "7" picks the
            ' source with RawKind 7. A parse failure leaves whatever was set before the failure.
            Dim paperSource As New PaperSource()
            Dim default_PaperSource As Int32 = Convert.ToInt32(reader("paper_source").GetString)
            ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSource = paperSource
            For Each pSource As PaperSource In ActivePrinter.ActivePrintDocument.PrinterSettings.PaperSources
                If pSource.RawKind() = default_PaperSource Then
                    paperSource = pSource
                    Exit For
                End If
            Next
            ActivePrinter.ActivePrintDocument.DefaultPageSettings.PaperSource = paperSource
        Catch ex As Exception

        End Try

        Try
            ' A copy count that is not a valid Int16, including an empty string or a value over
            ' 32767, falls back to one copy.
            Dim number As Int16 = Convert.ToInt16(reader("number_of_copies").GetString())
            ActivePrinter.ActivePrintDocument.PrinterSettings.Copies = number
        Catch ex As Exception
            ActivePrinter.ActivePrintDocument.PrinterSettings.Copies = 1
        End Try

        ' Validity of the printer named by the row decides the result, so a row naming a printer
        ' that is not installed on this machine returns False and the caller moves on.
        If (ActivePrinter.ActivePrintDocument.DefaultPageSettings.PrinterSettings.IsValid) Then
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' Saves one preference as an update of the matching detail row, falling back to an insert when
    ''' nothing was updated, and stores a serialized print ticket alongside the plain columns.
    ''' ActivePrinter.PrinterSettingsDirty is cleared in the Finally block whether or not the save
    ''' succeeded.
    ''' </summary>
    Public Shared Sub SavePrintingPreferences(_PrinterPreference As PrinterPreference)

        Dim Station As String = String.Empty

        Try


            ' The ticket is built from a copy taken before the specific document ID default below
            ' is applied, so an empty ID is still empty in that copy.
            Dim _PrinterPreference1 As New GalraNo.Epm.Components.PrintDocuments.Preferences.PrinterPreference
            _PrinterPreference1.PrinterName = _PrinterPreference.PrinterName
            _PrinterPreference1.DocTypeID = _PrinterPreference.DocTypeID
            _PrinterPreference1.SpecificDocumentID = _PrinterPreference.SpecificDocumentID
            _PrinterPreference1.PaperSize = _PrinterPreference.PaperSize
            _PrinterPreference1.PaperSource = _PrinterPreference.PaperSource
            _PrinterPreference1.Orientation = _PrinterPreference.Orientation
            _PrinterPreference1.NumberOfCopies = _PrinterPreference.NumberOfCopies
            _PrinterPreference1.PreferenceType = _PrinterPreference.PreferenceType
            _PrinterPreference1.NGPrintTicket = _PrinterPreference.NGPrintTicket

            Dim PrintTicketBridge As PrintTicketBridge = New PrintTicketBridge()
            Dim serializedPrintTicket As String = PrintTicketBridge.CreatePrintTicket(_PrinterPreference1)

            Station = StationID()

            ' This changes the caller's object: after the call its SpecificDocumentID holds
            ' ActivePrinter.StandardDocumentGuid instead of being empty.
            If String.IsNullOrEmpty(_PrinterPreference.SpecificDocumentID) Then
                _PrinterPreference.SpecificDocumentID = ActivePrinter.StandardDocumentGuid
            End If


            Dim spList As List(Of SmartParam) = New List(Of SmartParam)

            spList.Add(New SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
            spList.Add(New SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input))
            spList.Add(New SmartParam("@StationID", Station, ParameterDirection.Input))
            spList.Add(New SmartParam("@UserID", Misc.User, ParameterDirection.Input))
            spList.Add(New SmartParam("@PrinterName", _PrinterPreference.PrinterName, ParameterDirection.Input))
            spList.Add(New SmartParam("@PaperSize", _PrinterPreference.PaperSize, ParameterDirection.Input))
            spList.Add(New SmartParam("@Orientation", _PrinterPreference.Orientation, ParameterDirection.Input))
            spList.Add(New SmartParam("@PaperSource", _PrinterPreference.PaperSource, ParameterDirection.Input))
            spList.Add(New SmartParam("@NumberOfCopies", _PrinterPreference.NumberOfCopies, ParameterDirection.Input))
            spList.Add(New SmartParam("@PreferenceType", _PrinterPreference.PreferenceType, ParameterDirection.Input))
            spList.Add(New SmartParam("@SpecificDocumentID", _PrinterPreference.SpecificDocumentID, ParameterDirection.Input))
            spList.Add(New SmartParam("@DocTypeID", _PrinterPreference.DocTypeID, ParameterDirection.Input))
            spList.Add(New SmartParam("@PrinterPrefernceDetailID", ODBC.CreateGUID, ParameterDirection.Input))
            spList.Add(New SmartParam("@SerializedPrintTicket", serializedPrintTicket, ParameterDirection.Input))

            Dim strSQL As New StringBuilder


            strSQL.Append("update printer_preference_detail set ")
            strSQL.Append("printer_name=@PrinterName, paper_size=@PaperSize, orientation=@Orientation, paper_source=@PaperSource, number_of_copies=@NumberOfCopies, ng_print_ticket=@SerializedPrintTicket ")
            strSQL.Append("where doc_type_id=@DocTypeID and enterprise_id=@EnterpriseID and practice_id=@PracticeID and specific_document_id=@SpecificDocumentID and preference_type=@PreferenceType ")


            ' A "U" row is matched only for this station and user. For any other type the update
            ' hits every matching row in the practice, whatever station or user stored it.
            If _PrinterPreference.PreferenceType = "U" Then
                strSQL.Append("and station_id=@StationID and user_id=@UserID")
            End If

            Dim RowsAffected As Integer

            Dim spListInsert As New List(Of SmartParam)

            RowsAffected = _ODBC.GetDataBaseClient.ExecuteNonQuery(strSQL.ToString, spList.ToArray)

            ' Zero updated rows means no row with this key exists yet, so a new one is inserted
            ' with a fresh detail ID. The station and user are stored on insert even for "P" rows.
            If RowsAffected < 1 Then
                spListInsert.Add(New SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@StationID", Station, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@UserID", Misc.User, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@CreatedBy", Misc.User, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@ModifiedBy", Misc.User, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PrinterName", _PrinterPreference.PrinterName, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PaperSize", _PrinterPreference.PaperSize, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@Orientation", _PrinterPreference.Orientation, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PaperSource", _PrinterPreference.PaperSource, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@NumberOfCopies", _PrinterPreference.NumberOfCopies, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PreferenceType", _PrinterPreference.PreferenceType, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@SpecificDocumentID", _PrinterPreference.SpecificDocumentID, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@DocTypeID", _PrinterPreference.DocTypeID, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@PrinterPrefernceDetailID", ODBC.CreateGUID, ParameterDirection.Input))
                spListInsert.Add(New SmartParam("@SerializedPrintTicket", serializedPrintTicket, ParameterDirection.Input))

                ' The builder is cleared and reused for the insert, which uses its own parameter
                ' list.
                strSQL.Remove(0, strSQL.Length())
                strSQL.Append("Insert into printer_preference_detail ")
                strSQL.Append("(doc_type_id, enterprise_id, practice_id, preference_type, printer_name, paper_size, orientation, paper_source, specific_document_id, number_of_copies, user_id, station_id, printer_preference_detail_id, created_by, modified_by, ng_print_ticket) ")
                strSQL.Append("values (@DocTypeID, @EnterpriseID, @PracticeID, @PreferenceType, @PrinterName, @PaperSize, @Orientation, @PaperSource, @SpecificDocumentID, @NumberOfCopies, @UserID, @StationID, @PrinterPrefernceDetailID, @CreatedBy, @ModifiedBy, @SerializedPrintTicket)")

                RowsAffected = _ODBC.GetDataBaseClient.ExecuteNonQuery(strSQL.ToString, spListInsert.ToArray)

                If RowsAffected < 1 Then
                    _Misc.ShowMessageBox("Can't insert a duplicate record in the printer preference table, please call technical support!", MsgBoxStyle.Exclamation, "")
                End If
            End If


        Catch ex As Exception

            _Misc.MMErrorMsg(ex)

        Finally
            ActivePrinter.PrinterSettingsDirty = False
        End Try


    End Sub


    ''' <summary>
    ''' Asks the user to confirm, then deletes the preference rows matching the document type,
    ''' specific document and preference type, adding station and user filters only for "U". It
    ''' returns True whenever the user answers Yes and the delete does not throw, even if no row
    ''' matched. An error is reported and gives False.
    ''' </summary>
    Public Shared Function DeletePrinterPreference(doc_type_ID As String, specific_document_ID As String, ByRef sPrefType As String) As Boolean

        Dim Blnresult As Boolean = False
        Dim Station As String = String.Empty


        Try

            Station = StationID()

            ' A blank specific document ID is replaced by a fixed identifier literal before the
            ' delete.
            If String.IsNullOrEmpty(specific_document_ID) Then
                specific_document_ID = "64FE3189-0EB7-41D8-9377-62AA08C0BEA8"
            End If

            Dim Result As DialogResult = System.Windows.Forms.MessageBox.Show("Are you sure you want to delete this printer setting?", "Printer Settings", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If Result = Windows.Forms.DialogResult.Yes Then

                Dim spList As List(Of SmartParam) = New List(Of SmartParam)

                spList.Add(New SmartParam("@EnterpriseID", Misc.EnterpriseID, ParameterDirection.Input))
                spList.Add(New SmartParam("@PracticeID", Misc.PracticeID, ParameterDirection.Input))
                spList.Add(New SmartParam("@StationID", Station, ParameterDirection.Input))
                spList.Add(New SmartParam("@UserID", Misc.User, ParameterDirection.Input))
                spList.Add(New SmartParam("@DocTypeID", doc_type_ID, ParameterDirection.Input))
                spList.Add(New SmartParam("@SpecificDocumentID", specific_document_ID, ParameterDirection.Input))
                spList.Add(New SmartParam("@PreferenceType", sPrefType, ParameterDirection.Input))
                Dim strSQL As New StringBuilder

                strSQL.Append("delete from printer_preference_detail ")
                strSQL.Append("where practice_id = @PracticeID and enterprise_id = @EnterpriseID and doc_type_id = @DocTypeID ")

                ' Any type other than "U", such as "P", is filtered only by type, so it removes
                ' the practice-wide rows regardless of station or user.
                If sPrefType = "U" Then
                    strSQL.Append("and station_id = @StationID and user_id = @UserID and preference_type = @PreferenceType ")
                Else
                    strSQL.Append("and preference_type = @PreferenceType ")
                End If

                strSQL.Append("and specific_document_id = @SpecificDocumentID")

                _ODBC.GetDataBaseClient.ExecuteNonQuery(strSQL.ToString, spList.ToArray)


                Blnresult = True

            End If

        Catch ex As Exception

            _Misc.MMErrorMsg(ex)

        End Try

        Return Blnresult

    End Function

    ''' <summary>
    ''' Works out the station name stored with "U" preferences. In a terminal server session the
    ''' printer client name from Misc is used. Otherwise Misc.StationID is used, unless it is empty
    ''' or contains a colon, in which case the local computer name is used; for example "host:2"
    ''' gives way to the machine name.
    ''' </summary>
    Private Shared Function StationID() As String

        Dim ComputerName As String = ""

        If SystemInformation.TerminalServerSession Then
            ComputerName = _Misc.PrinterClientName
        Else
            ComputerName = _Misc.StationID

            If String.IsNullOrEmpty(ComputerName) OrElse ComputerName.Contains(":") Then
                ComputerName = SystemInformation.ComputerName
            End If
        End If

        Return ComputerName

    End Function

    ''' <summary>
    ''' Turns the base64 text stored in ng_print_ticket into a PrintTicket. Invalid base64 throws
    ''' FormatException to the caller.
    ''' </summary>
    Private Shared Function DeSerializeObject(base64String As String) As PrintTicket
        Dim bytes As Byte()
        Dim ticket As PrintTicket
        bytes = Convert.FromBase64String(base64String)

        ' The stream wraps the decoded array. The Write then copies the same bytes over
        ' themselves, and the position is reset to zero so the PrintTicket constructor reads from
        ' the first byte.
        Dim serializedObjectStream As Stream = New MemoryStream(bytes, 0, bytes.Length)
        serializedObjectStream.Write(bytes, 0, bytes.Length)
        serializedObjectStream.Position = 0
        ticket = New PrintTicket(serializedObjectStream)
        Return ticket
    End Function

    ''' <summary>
    ''' Must be assigned before calling any query method here, since those methods use the backing
    ''' field directly.
    ''' </summary>
    Public Shared Property Misc() As MITAREXMisc
        Get
            Return _Misc
        End Get
        Set(ByVal value As MITAREXMisc)
            _Misc = value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before any query or save, since every reader and ExecuteNonQuery call goes
    ''' through its GetDataBaseClient.
    ''' </summary>
    Public Shared Property ODBC() As NGEPMCDB
        Get
            Return _ODBC
        End Get
        Set(value As NGEPMCDB)
            _ODBC = value
        End Set
    End Property

End Class

''' <summary>
''' A snapshot of the installed printers taken when the list is constructed; printers added or
''' removed later are not reflected.
''' </summary>
Public Class Printers
    Inherits List(Of Printer)
    Public Sub New()

        ' On Error Resume Next skips any statement that fails, so a printer that raises an error
        ' while being added is left out instead of stopping the constructor.
        On Error Resume Next

        Dim currPrinter As Printer
        Dim sPrinterName As String
        For Each sPrinterName In PrinterSettings.InstalledPrinters()
            currPrinter = New Printer
            currPrinter.DeviceName = sPrinterName
            Me.Add(currPrinter)
        Next
    End Sub
    ''' <summary>
    ''' Finds the default printer by pointing one PrinterSettings at each installed printer in turn
    ''' and checking IsDefaultPrinter. It returns an empty string when none is marked default or
    ''' there are no printers.
    ''' </summary>
    Public ReadOnly Property DefaultPrinterName As String
        Get

            Dim oPS As New PrinterSettings
            Dim oPrinters As PrinterSettings.StringCollection
            Dim sName As String
            'Start with nothing
            DefaultPrinterName = ""
            'Set printers to the list of all of the system's printers
            oPrinters = PrinterSettings.InstalledPrinters
            'On error in case the printer has been deleted.
            On Error Resume Next

            ' An error while checking one printer, such as one removed after the list was read,
            ' moves on to the next statement because of On Error Resume Next.
            For Each sName In oPrinters
                oPS.PrinterName = sName
                If oPS.IsDefaultPrinter Then
                    DefaultPrinterName = oPS.PrinterName
                    Exit For
                End If
            Next
        End Get
    End Property
End Class
