' Imports a 277 claim status file that the user picks in a modal dialog. ProcessFile reads the
' whole file and takes the separators from its first 106 characters. It then splits the file into
' ST sets and HL levels and rebuilds a small one-level 277 for each level 19, childless 22, 23 or
' PT level, placing it inside the envelope and parent levels held so far. MITAREXConverter turns
' each rebuilt file into XML. MMInsertClaimStatusData maps that XML to claim_status,
' claim_status_claim, claim_status_claim_data and notes rows, and to a report temp table that
' CreateTempTable makes at the start of every import; lookup helpers resolve practice, encounter,
' patient and claim along the way. Go hands in the caller's claim status object, which receives
' the temp table name, file name, report version and ReportResults, and Archive277File may store
' the raw file once every level is written.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Claims.X12Converter
Imports GalraNo.Epm.Components.CommonDialog
Partial Public Class frmImport277u
	Inherits Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Transaction-level values read from RESPONSES/TRANSACTION_INFORMATION, from msTransactionID
	''' through msPatientAccountNbr; each holds the text of the last matching node in the current
	''' level's XML.
	''' </summary>
	Private msTransactionID As String = String.Empty
    Private msPayer As String = String.Empty
    Private msPayerQualifier As String = String.Empty
    Private msPayerDefinition As String = String.Empty
    Private msPayerValue As String = String.Empty
    Private msRequester As String = String.Empty
    Private msRequesterQualifier As String = String.Empty
    Private msRequesterDefinition As String = String.Empty
    Private msRequesterValue As String = String.Empty
    Private msProvider As String = String.Empty
    Private msProviderQualifier As String = String.Empty
    Private msProviderDefinition As String = String.Empty
    Private msProviderValue As String = String.Empty
    Private msSubscriber As String = String.Empty
    Private msMemberIDNbr As String = String.Empty
    Private msEmployersIDNbr As String = String.Empty
    Private msSSN As String = String.Empty
    Private msPatient As String = String.Empty
    Private msPatientRelationship As String = String.Empty
    Private msPatientAccountNbr As String = String.Empty
    ''' <summary>
    ''' Given a new GUID for every converted level; Archive277File only fills it itself when it is
    ''' still blank.
    ''' </summary>
    Private msClaimStatusArchiveID As String = String.Empty
    ''' <summary>
    ''' Filled only by LinkArchive from file_archive_277_link; when it is non-empty, Archive277File
    ''' updates that file_archive row instead of inserting a new one.
    ''' </summary>
    Private msLinkID As String = String.Empty
    ''' <summary>
    ''' S when the last ST03 read contains 4050, R otherwise. InitClaimValues does not clear it, so
    ''' a converted level without an ST03 node keeps the previous level's value. ReportType exposes
    ''' it.
    ''' </summary>
    Private msST03 As String = String.Empty
    Private msClaimStatus As String = String.Empty
    ''' <summary>
    ''' Group control number matched against file_archive_277_link.group_ctl_nbr by both LinkArchive
    ''' and Update277Link.
    ''' </summary>
    Private msAK102 As String = String.Empty
    Private msOrigClaimFile As String = String.Empty
    Private msClaimImage As String = String.Empty
    Private ms277ArchiveID As String = String.Empty

    ''' <summary>
    ''' Claim-level values, rewritten for each CLAIM_STATUS_INFORMATION node through
    ''' MMSetTextFromNode, which gives empty text for a missing node, so nothing carries from one
    ''' claim to the next.
    ''' </summary>
    Private msRefTransTraceNbr As String = String.Empty
    Private msPayersClaimNbr As String = String.Empty
    Private msClaimStatementPerStart As String = String.Empty
    Private msStatusInfoEffDate As String = String.Empty
    Private msTotalClaimChargeAmt As String = String.Empty
    Private msClaimPayment As String = String.Empty
    Private msPaymentDate As String = String.Empty
    Private msPaymentMethod As String = String.Empty
    Private msCheckIssueDate As String = String.Empty
    Private msCheckNbr As String = String.Empty
    ''' <summary>
    ''' Read from the same PAYERS_CLAIM_NUMBER node as msPayersClaimNbr, so both hold the same text;
    ''' this copy drives the practice, encounter and claim lookups, and the other fills the stored
    ''' columns.
    ''' </summary>
    Private msPayerClaimNbr As String = String.Empty
    Private msBillingType As String = String.Empty
    Private msMedRecIDNbr As String = String.Empty
    ''' <summary>
    ''' Status-level values, rewritten for each HEALTH_CARE_CLAIM_STATUS node before that status's
    ''' rows are built.
    ''' </summary>
    Private msCategoryCode As String = String.Empty
    Private msCode As String = String.Empty
    Private msCategoryDef As String = String.Empty
    Private msCodeDef As String = String.Empty
    Private msLocation As String = String.Empty
    Private msValue As String = String.Empty
    Private msTextMessage As String = String.Empty
    Private msClaimsStatusCatCode As String = String.Empty
    Private msClaimsStatusCode As String = String.Empty
    ''' <summary>
    ''' Shared between ProcessFile and MMInsertClaimStatusData: cleared before each HL piece and set
    ''' True only for a level-19 piece. While it is True, the claim-level status rows have their
    ''' not-found practice and encounter labels replaced.
    ''' </summary>
    Private mbBillingProviderLevel As Boolean = False

    ''' <summary>
    ''' Report temp table name. Go copies it from msCS, CreateTempTable replaces it with the table
    ''' it creates, and every temp-table insert and DropTempTables use the current value.
    ''' </summary>
    Private msRPCSTempTable As String = String.Empty
    ''' <summary>
    ''' Trimmed path set at the start of ProcessFile, before any level is converted, and written
    ''' into every report row.
    ''' </summary>
    Private msImportFileName As String = String.Empty
    ''' <summary>
    ''' When True, the claim_status, claim_status_claim, claim_status_claim_data and notes inserts
    ''' and the task checks are skipped, but the report temp table is still filled. cmdOK_Click sets
    ''' it from chkDisplayOnly; a direct caller sets it through ViewOnly.
    ''' </summary>
    Private mbViewOnly As Boolean
    ''' <summary>
    ''' The caller's claim status object, handed in by Go. It is Nothing when ProcessFile runs
    ''' without Go. ProcessFile, MMInsertClaimStatusData and CreateTempTable check it for Nothing;
    ''' cmdCancel_Click does not.
    ''' </summary>
    Private msCS As MITAREXClaimStatus

    ''' <summary>
    ''' Reused transaction description. Each insert calls Init, fills Table, VarColumns and Vars,
    ''' and copies the SQL left in Sql out before the next Init reuses the object.
    ''' </summary>
    Private mcTrans As MITAREXTransType
    ''' <summary>
    ''' Passed to every DBTransSingle call in MMInsertClaimStatusData and erased near the start of
    ''' each call of that function.
    ''' </summary>
    Private moTrans() As Object

    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates in MMSetupForm.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' mcMisc and mcODBC, set here, serve every lookup, insert and message in this form, so both
    ''' must be supplied before the form loads.
    ''' </summary>
    Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' SetFormDefaults runs before MMSetupForm, so the button images, tab order and icon set there
    ''' are applied on top of the form defaults; the wait cursor covers both.
    ''' </summary>
    Private Sub frmImport277u_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcMisc.SetFormDefaults(Me, True)

        MMSetupForm()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the tab order first, then the button images and the form icon, which is made from the
    ''' image shown in imgImage.
    ''' </summary>
    Private Sub MMSetupForm()

        SetTabOrder()
        MITAREXImages.SetupCommandButton(Me.cmdOK, "")
        MITAREXImages.SetupCommandButton(Me.cmdCancel, "")
        MITAREXImages.SetupCommandButton(Me.cmdBrowse, "DrillSmall")

        MITAREXImages.SetupImage(Me.imgImage, "Send")
        ' GetHicon creates an unmanaged handle that Icon.FromHandle does not take ownership of, so
        ' the icon is cloned into an owned copy before DestroyIcon frees the handle; the form
        ' keeps only the copy.
        Dim hIcon As IntPtr = CType(imgImage.Image, System.Drawing.Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

    End Sub

    ''' <summary>
    ''' If each SetToTopTabIndex call moves its control to the front, the last call wins, giving
    ''' txtFileName, chkDisplayOnly, cmdOK and then cmdCancel as the tab order.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(Me.cmdCancel)
        SetToTopTabIndex(Me.cmdOK)
        SetToTopTabIndex(Me.chkDisplayOnly)
        SetToTopTabIndex(Me.txtFileName)
    End Sub

    ''' <summary>
    ''' Shows the open-file dialog and, unless it is cancelled, copies the chosen path into
    ''' txtFileName. No file is read here; ProcessFile does that when OK is clicked.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Me.BringToFront()

        ' The form is brought to the front first so the dialog opens over it.
        Dim bCommon As New MITAREXCommonDialog(Me)
        With bCommon
            .DialogTitle = "Select File"
            .FileName = Nothing
            .Filter = "All Files (*.*)|*.*||"
            .FilterIndex = 1
            .CheckPathExists = True
            .Caller = Me
            .MMFileOpen()
            ' On cancel the text box keeps whatever path it already held.
            If .Cancelled = False Then
                Me.txtFileName.Text = .FileName
            End If
        End With
        bCommon = Nothing

        'don't process if no file has been selected or canceled is pressed
        If Len(Dir(Trim(txtFileName.Text))) = 0 Or Len(Trim(txtFileName.Text)) = 0 _
        Or Strings.Right(Trim(txtFileName.Text), 1) = "\" Then Exit Sub
        ' Reached only when txtFileName names an existing path that does not end in a backslash;
        ' an empty, missing or folder-like path leaves by the early exit above and skips this
        ' second BringToFront.
        Me.BringToFront()

    End Sub

    ''' <summary>
    ''' Entry point for callers. It stores obj277 as msCS, a late-bound conversion under Option
    ''' Strict Off, so an object of another type fails here. It then takes msCS's report temp table
    ''' name and shows the form modally. Control returns only after the form closes, by which time
    ''' ProcessFile or cmdCancel_Click has set the results on msCS.
    ''' </summary>
    Public Sub Go(ByRef obj277 As Object)
        ' Resets the cursor to the default so any wait cursor set by the caller is cleared while
        ' the user picks a file.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        msCS = obj277
        msRPCSTempTable = msCS.ReportTempTableName
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' True only when the trimmed path names an existing file. A False result makes ProcessFile
    ''' return before the temp table is created, leaving the form open.
    ''' </summary>
    Private Function ValidFile(ByVal sFileName As String) As Boolean
        If System.IO.File.Exists(Trim(sFileName)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Marks the report as not wanted before closing. msCS must already have been set by Go, since
    ''' it is not checked for Nothing here.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        msCS.ReportResults = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the display-only checkbox into mbViewOnly, then runs the import on the typed path. A
    ''' path that ValidFile rejects leaves the form open with nothing done.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If chkDisplayOnly.CheckState = CheckState.Checked Then
            mbViewOnly = True
        Else
            mbViewOnly = False
        End If
        ProcessFile(txtFileName.Text)

    End Sub

    ''' <summary>
    ''' Drives the import. It reads the file, strips the envelope around the ST sets and walks each
    ''' set's HL levels in file order. For each level that carries statuses, it rebuilds a one-level
    ''' 277 around the held parent levels, converts it to XML and passes the XML to
    ''' MMInsertClaimStatusData. Parents must come before children, because payer, receiver,
    ''' provider and subscriber segments are collected into sSTHL, sBPHLSuffix and sSTHLSuffix as
    ''' they pass. Any error jumps to ErrorHandler and leaves rows already written in place.
    ''' </summary>
    Public Sub ProcessFile(ByVal sFileName As String)
        Dim icntF As Integer
        Dim iTrackingNbr As Integer
        Dim iSETrackingNbr As Integer
        Dim aST() As String
        Dim aHL() As String
        Dim aSE() As String
        Dim X As Integer
        Dim Y As Integer
        Dim lLength As Integer
        Dim lRet As Integer
        Dim s277String As String = String.Empty
        Dim sClaimSet As String = String.Empty
        Dim sFile As String
        Dim xmlDoc As System.Xml.XmlDocument
        Dim oConvert As MITAREXConverter
        Dim sDelim As String
        Dim sElemDelim As String
        Dim sST277Header As String
        Dim sST277Trailer As String
        Dim sSTHL As String
        Dim sSEGE As String
        Dim sHL As String
        Dim sBPHLSuffix As String
        Dim sSTHLSuffix As String
        Dim sSE As String
        Dim iSTSEPosition As Integer
        Dim sSy As String
        Dim sFile1 As String

        On Error GoTo ErrorHandler

        If Not Me.ValidFile(sFileName) Then
            Exit Sub
        End If

        'Create temporary claim status table
        CreateTempTable()

        ' The temp table already exists at this point, so even a file that fails to parse leaves a
        ' new, empty report table named in msCS.
        sFile = Trim(sFileName)
        msImportFileName = sFile
        ' The file name reaches msCS before parsing starts, so it is set even when the import
        ' later fails.
        If Not msCS Is Nothing Then
            msCS.ImportFileName = sFile
        End If
        ' The whole file is read as one string in binary mode, so line breaks and null characters
        ' survive into s277String and are dealt with below.
        icntF = FreeFile()
        FileOpen(icntF, sFile, OpenMode.Binary)
        lLength = LOF(icntF)
        s277String = InputString(icntF, lLength)
        Call FileClose(icntF)

        'Create Converter object
        oConvert = New MITAREXConverter(mcMisc, mcODBC)

        ' xmlDoc is replaced by each conversion's result; the empty document made here is only its
        ' starting value.
        xmlDoc = New Xml.XmlDocument
        ' When characters 106 and 107 are a CR LF pair, CR LF ends each segment, so every pair
        ' becomes ~ and the 106th character read below is ~. Otherwise CR LF pairs are only line
        ' breaks and are removed, along with null characters.
        If Mid(s277String, 106, 2) = vbCrLf Then
            s277String = Replace(s277String, vbCrLf, "~")
        End If
        s277String = Replace(s277String, vbCrLf, Nothing)
        s277String = Replace(s277String, vbNullChar, Nothing)

        ' sDelim is the first 106 characters. Position 4 gives the element separator, and position
        ' 106 gives sSy, which every split below uses as the segment terminator; ST, HL, SE and GE
        ' are therefore found as terminator, tag and separator, such as ~HL*.
        sDelim = Mid(s277String, 1, 106)
        sElemDelim = Mid(sDelim, 4, 1)
        sSEGE = Mid(sDelim, 105, 1)
        sSy = Mid(sDelim, 106, 1)

        ' sST277Header runs from the start through the terminator before the first ST.
        ' sST277Trailer runs from the G of the last GE to the end. Replace removes every
        ' occurrence of each, leaving only the ST to SE sets, and both are reattached around every
        ' rebuilt file.
        sST277Header = Mid(s277String, 1, InStr(s277String, sSy & "ST" & sElemDelim))
        sST277Trailer = Mid(s277String, InStrRev(s277String, sSy & "GE" & sElemDelim) + 1)
        s277String = Replace(s277String, sST277Header, Nothing)
        s277String = Replace(s277String, sST277Trailer, Nothing)

        ' This first pass only counts pieces for the progress bar. Each ST piece split on HL
        ' yields its lead-in plus one piece per HL, so one set with five HL levels counts 6, while
        ' the second pass advances the bar 5 times.
        iTrackingNbr = 0
        aST = Split(s277String, sSy & "ST" & sElemDelim)
        For X = 0 To UBound(aST)
            aHL = Split(aST(X), sSy & "HL" & sElemDelim)
            For Y = 0 To UBound(aHL)
                iTrackingNbr += 1
            Next
        Next

        If Not mcMisc.SilentMode Then pbProgress.Maximum = iTrackingNbr

        ' Second pass. The split removes the terminator, ST and separator that opened every set
        ' after the first, and the next step puts ST and the separator back. The first piece
        ' already starts with ST because the header ended at the terminator before it.
        aST = Split(s277String, sSy & "ST" & sElemDelim)
        For X = 0 To UBound(aST)
            If X > 0 Then
                aST(X) = "ST" & sElemDelim & aST(X)
            End If
            ' sSTHL takes the set's lead-in, through the terminator before the first HL. sSE takes
            ' the text from the last SE and separator to the end, which still ends with the
            ' terminator left before the removed GE. Both are cut from the piece so only HL levels
            ' remain. sSE is reused for every file rebuilt from this set, while sSTHL grows as
            ' payer and receiver levels are added.
            sSTHL = Mid(aST(X), 1, InStr(aST(X), sSy & "HL"))
            sSE = Mid(aST(X), InStrRev(aST(X), "SE" & sElemDelim))
            aST(X) = Replace(aST(X), sSTHL, Nothing)
            aST(X) = Replace(aST(X), sSE, Nothing)
            ' After the lead-in is cut, the piece begins with "HL" and the separator, which the
            ' split takes from every later piece: they are cut from the first piece too, so in
            ' every piece aSE(0) is HL01, aSE(2) the level code HL03 and aSE(3) the child code HL04.
            aHL = Split(Mid(aST(X), Len("HL" & sElemDelim) + 1), sSy & "HL" & sElemDelim)
            For Y = 0 To UBound(aHL)

                mbBillingProviderLevel = False

                If Not mcMisc.SilentMode Then
                    pbProgress.Value = pbProgress.Value + 1
                    lblProgress.Text = pbProgress.Value & " of " & iTrackingNbr & " claim status segments processed."
                    lblProgress.Refresh()
                End If

                ' aSE holds the HL segment's elements: the text before the first terminator, split
                ' on the separator. A piece 3*2*19*1~NM1... gives 3, 2, 19, 1. A piece without a
                ' terminator makes the Mid length -1 and raises an error, and fewer than three
                ' elements fail on aSE(2); both cases end in ErrorHandler.
                aSE = Split(Mid(aHL(Y), 1, InStr(aHL(Y), sSy) - 1), sElemDelim)
                ' Level codes not listed below, and 22 levels whose HL04 is not 0, produce no
                ' converted file of their own.
                Select Case aSE(2)

                    ' The information source (payer) and receiver levels name the parties of the
                    ' transaction: their HL and NM1 segments join the lead-in, which every level
                    ' converted below them carries.
                    Case "20", "21"
                        sHL = "HL" & sElemDelim & aHL(Y) & sSy
                        ' Keeps the HL segment and the one segment after it, up to the second
                        ' terminator. For HL*1**20*1~NM1*AA*2*X~ followed by more segments, the
                        ' kept text is HL*1**20*1~NM1*AA*2*X~, and any later segment of that level
                        ' is dropped.
                        sSTHL = sSTHL & Mid(sHL, 1, InStr(InStr(sHL, sSy) + 1, sHL, sSy))

                    ' A level-19 piece is converted on its own, with its segments up to the next
                    ' HL. The rebuilt text is ISA/GS, ST/BHT with the payer and receiver levels,
                    ' "HL*3*2*19*1~NM1...~", the original SE, then GE/IEA. Its HL and NM1 (the
                    ' provider) are kept for the levels below it.
                    Case "19"
                        sHL = "HL" & sElemDelim & aHL(Y) & sSy
                        ' The same HL-plus-next-segment cut as for levels 20 and 21, held in
                        ' sBPHLSuffix for the subscriber, dependent and patient levels that
                        ' follow. As a procedure local it also carries into later ST sets until
                        ' another level 19 replaces it; before any level 19 it is Nothing and adds
                        ' no text.
                        sBPHLSuffix = Mid(sHL, 1, InStr(InStr(sHL, sSy) + 1, sHL, sSy))
                        iSTSEPosition = Val(aSE(0))
                        mbBillingProviderLevel = True

                        sFile1 = sST277Header & sSTHL & sHL & sSE & sST277Trailer
                        sHL = Nothing

                        xmlDoc = oConvert.ConvertClaimStatusFile(sFile1)
                        iSETrackingNbr = iSETrackingNbr + 1
                        msClaimStatusArchiveID = mcODBC.CreateGUID()
                        ' Stored only with statuses of its own (TRN/STC at the provider level):
                        ' its parties are stored with each level below it.
                        If xmlDoc.SelectSingleNode("RESPONSES/CLAIM_STATUS_INFORMATION") IsNot Nothing Then
                            MMInsertClaimStatusData(xmlDoc)
                        End If

                    Case "22"
                        ' The subscriber piece is held whole, with all its segments, until a
                        ' dependent or patient level uses it or it is converted alone below.
                        sSTHLSuffix = "HL" & sElemDelim & aHL(Y) & sSy
                        ' A subscriber with HL04 of 0 has no child levels and is converted on its
                        ' own. For aSE = 4, 3, 22, 0 the file is the header, sSTHL, the provider
                        ' HL and NM1, this subscriber, sSE and the trailer. Val reads only the
                        ' leading number of HL04.
                        If Val(aSE(3)) = 0 Then
                            sFile1 = sST277Header & sSTHL & sBPHLSuffix & sSTHLSuffix & sSE & sST277Trailer
                            ' Cleared after use so a later 23 or PT level does not repeat this
                            ' subscriber in its file.
                            sSTHLSuffix = Nothing

                            xmlDoc = oConvert.ConvertClaimStatusFile(sFile1)
                            iSETrackingNbr = iSETrackingNbr + 1
                            msClaimStatusArchiveID = mcODBC.CreateGUID()
                            MMInsertClaimStatusData(xmlDoc)
                        End If

                    ' Dependent or patient level. The held provider and subscriber HLs go in front
                    ' of this one so the converter sees them all, and the subscriber is then
                    ' cleared. A subscriber whose HL04 is not 0 is written only through the levels
                    ' below it.
                    Case "23", "PT"
                        sFile1 = sST277Header & sSTHL & sBPHLSuffix & sSTHLSuffix & "HL" & sElemDelim & aHL(Y) & sSy & sSE & sST277Trailer
                        sSTHLSuffix = Nothing

                        xmlDoc = oConvert.ConvertClaimStatusFile(sFile1)
                        iSETrackingNbr = iSETrackingNbr + 1
                        msClaimStatusArchiveID = mcODBC.CreateGUID()
                        MMInsertClaimStatusData(xmlDoc)
                End Select

            Next
        Next
        ' Archiving runs only after every level is stored; an error above jumps past both the
        ' archive and ReportResults.
        Archive277File(Trim(sFileName))

        If Not msCS Is Nothing Then
            msCS.ReportResults = True
        End If

        ' Closing returns control to Go's caller; execution then falls through to EventExit, the
        ' same cleanup the error path uses.
        Me.Close()

EventExit:
        oConvert = Nothing
        xmlDoc = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The format message appears when lRet is not -1 and the form is not silent. In silent
        ' mode MMErrorMsg receives the error instead, under the name cmdOK_Click.
        If lRet <> -1 AndAlso Not mcMisc.SilentMode Then
            mcMisc.ShowMessageBox("File is not supported 277u file, please verify file format.", MsgBoxStyle.Exclamation, "")
        Else
            mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdOK_Click")
        End If
        GoTo EventExit
    End Sub

    ''' <summary>
    ''' Maps one converted level's XML to rows: one claim_status row for the transaction, then a
    ''' claim_status_claim row for each CLAIM_STATUS_INFORMATION node. Each status under a claim
    ''' adds a claim_status_claim_data row and a report temp row, and claim-level statuses also add
    ''' a notes row. The claim_status row is written at once; for the others, the SQL in mcTrans.Sql
    ''' is kept in aa, ab, ac and ad and passed to DBExecManyTS at the end. Returns True only when
    ''' the claim_status insert reports -1, so view-only calls return False.
    ''' </summary>
    Private Function MMInsertClaimStatusData(ByRef xmlDoc As System.Xml.XmlDocument) As Boolean
        Dim aa() As Odbc.MITAREXTransTSType
        Dim ab() As Odbc.MITAREXTransTSType
        Dim ac() As Odbc.MITAREXTransTSType
        Dim ad() As Odbc.MITAREXTransTSType
        Dim xmlNode As Xml.XmlNode
        Dim xmlHCCSNodes As Xml.XmlNodeList
        Dim xmlHCCSLN As Xml.XmlNodeList
        Dim xmlHCCS As Xml.XmlNode
        Dim oTM As MITAREXTaskAction
        Dim xmlHCCSN As Xml.XmlNode
        Dim xmlHCCSN1 As Xml.XmlNode
        Dim xmlHCCS1 As Xml.XmlNode
        Dim xmlHCCS1Nodes As Xml.XmlNodeList
        Dim iTransNo As Integer
        Dim iNoHCCS As Integer
        Dim iCnt As Integer
        Dim ts As Short
        Dim sPracticeName As String = String.Empty
        Dim sClaimsStatusCatTaskID As String = String.Empty
        Dim sClaimsStatusCodeTaskID As String = String.Empty
        Dim sClaimsStatusMsgTaskID As String = String.Empty
        Dim sClaimRequestID As String = String.Empty
        Dim sClaimID As String = String.Empty
        Dim sClaimPayerID As String = String.Empty
        Dim sPracticeID As String = String.Empty
        Dim sEncounterID As String = String.Empty
        Dim sPatientID As String = String.Empty
        Dim sEncNbr As String = String.Empty
        Dim sClaimStatusDataID As String = String.Empty
        Dim iLen As Integer

        mcTrans = New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        ' Clears the transaction-level fields before any are read so values from the previous
        ' level cannot leak into this level's rows.
        Me.InitClaimValues()
        iTransNo = 0
        iNoHCCS = 0
        'This is where the child nodes start
        xmlHCCSNodes = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION/HEALTH_CARE_CLAIM_STATUS")
        For Each xmlHCCSN1 In xmlHCCSNodes
            iTransNo = iTransNo + 1
        Next
        xmlHCCSN1 = Nothing

        MMInsertClaimStatusData = False

        Erase moTrans

        ' Each loop below keeps the text of its last matching node; a path with no node leaves the
        ' field empty, as InitClaimValues set it.
        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/TRANSACTION_ID")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msTransactionID = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing


        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPayer = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/QUALIFIER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPayerQualifier = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/DEFINITION")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPayerDefinition = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/VALUE")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPayerValue = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msRequester = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/QUALIFIER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msRequesterQualifier = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/DEFINITION")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msRequesterDefinition = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/VALUE")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msRequesterValue = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SERVICE_PROVIDER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msProvider = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/QUALIFIER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msProviderQualifier = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/DEFINITION")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msProviderDefinition = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/VALUE")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msProviderValue = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SUBSCRIBER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msSubscriber = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SUBSCRIBER_IDENTIFICATION/VALUE")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msMemberIDNbr = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/EMPLOYERS_IDENTIFICATION_NUMBER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msEmployersIDNbr = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SOCIAL_SECURITY_NUMBER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msSSN = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPatient = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT_RELATIONSHIP")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPatientRelationship = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT_ACCOUNT_NUMBER")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            msPatientAccountNbr = xmlHCCS1.InnerText
        Next
        xmlHCCS1 = Nothing

        ' ST03 containing 4050 anywhere gives S, and anything else gives R. The letter is also
        ' pushed to msCS.ReportVersion, stored as claim_version and passed to UpdateClaimRequest
        ' for every status.
        xmlHCCS1Nodes = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/ST/ST03")
        For Each xmlHCCS1 In xmlHCCS1Nodes
            If InStr(xmlHCCS1.InnerText, "4050") > 0 Then
                msST03 = "S"
                If Not msCS Is Nothing Then
                    msCS.ReportVersion = "S"
                End If
            Else
                msST03 = "R"
                If Not msCS Is Nothing Then
                    msCS.ReportVersion = "R"
                End If
            End If

        Next
        xmlHCCS1 = Nothing


        ' build claim status parent object
        sClaimStatusDataID = mcODBC.CreateGUID()
        If Not mbViewOnly Then
            With mcTrans
                .Init()
                .Trans = "insert"
                .Table = "claim_status"
                .VarColumns = "cs_id, " & _
                              "transaction_id, " & _
                              "payer, " & _
                              "payer_qualifier, " & _
                              "payer_definition, " & _
                              "payer_value, " & _
                              "requester," & _
                              "requester_qualifier," & _
                              "requester_definition," & _
                              "requester_value," & _
                              "provider," & _
                              "provider_qualifier," & _
                              "provider_definition," & _
                              "provider_value, " & _
                              "claim_version, patient_account_nbr"
                .Vars(1) = sClaimStatusDataID
                .Vars(2) = msTransactionID                                                  'transaction_id
                .Vars(3) = msPayer
                .Vars(4) = msPayerQualifier
                .Vars(5) = msPayerDefinition
                .Vars(6) = msPayerValue
                .Vars(7) = msRequester
                .Vars(8) = msRequesterQualifier
                .Vars(9) = msRequesterDefinition
                .Vars(10) = msRequesterValue
                .Vars(11) = msProvider
                .Vars(12) = msProviderQualifier
                .Vars(13) = msProviderDefinition
                .Vars(14) = msProviderValue
                .Vars(15) = msST03
                .Vars(16) = msPatientAccountNbr
                .Signature = SignatureFormat.mmSigNone
            End With
            ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        End If

        ' ts is still 0 in view-only mode, so the result stays False there.
        If ts = -1 Then
            MMInsertClaimStatusData = True
        End If

        ' iCnt numbers claim rows and iNoHCCS status rows for this call. Both are raised before
        ' use, so slot 0 of every batch array stays empty and the first row goes into slot 1.
        iCnt = 0
        iNoHCCS = 0
        'This is where the child nodes start
        xmlHCCSNodes = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION")
        ' Each batch holds up to 1000 rows. ad is resized to the current status count as notes are
        ' added, while a 1001st claim row in aa, or status row in ab or ac, raises an index error
        ' and ends in ErrorHandler.
        ReDim aa(1000)
        ReDim ab(1000)
        ReDim ac(1000)
        ReDim ad(1000)
        ' Each CLAIM_STATUS_INFORMATION node is one claim. Its values are read with .// searches,
        ' so the first matching descendant anywhere below the node is used, including one inside a
        ' line item.
        For Each xmlHCCSN In xmlHCCSNodes


            'base ref_trans_trace_id field
            xmlNode = xmlHCCSN.SelectSingleNode(".//REFERENCED_TRANSACTION_TRACE_NUMBER")
            msRefTransTraceNbr = MMSetTextFromNode(xmlNode)

            'base payers_claim_nbr field
            xmlNode = xmlHCCSN.SelectSingleNode(".//PAYERS_CLAIM_NUMBER")
            msPayersClaimNbr = MMSetTextFromNode(xmlNode)

            'base claim_statement_per_start field
            xmlNode = xmlHCCSN.SelectSingleNode(".//CLAIM_STATEMENT_PERIOD_START")
            msClaimStatementPerStart = MMSetTextFromNode(xmlNode)

            'base status_info_effective_date field
            xmlNode = xmlHCCSN.SelectSingleNode(".//STATUS_INFORMATION_EFFECTIVE_DATE")
            msStatusInfoEffDate = MMSetTextFromNode(xmlNode)

            'base total_claim_charge_amt field
            xmlNode = xmlHCCSN.SelectSingleNode(".//TOTAL_CLAIM_CHARGE_AMOUNT")
            msTotalClaimChargeAmt = MMSetTextFromNode(xmlNode)

            'base claim_payment_amt field
            xmlNode = xmlHCCSN.SelectSingleNode(".//CLAIM_PAYMENT_AMOUNT")
            msClaimPayment = MMSetTextFromNode(xmlNode)

            'base payment_date field
            xmlNode = xmlHCCSN.SelectSingleNode(".//PAYMENT_DATE")
            msPaymentDate = MMSetTextFromNode(xmlNode)

            'base payment_method field
            xmlNode = xmlHCCSN.SelectSingleNode(".//PAYMENT_METHOD")
            msPaymentMethod = MMSetTextFromNode(xmlNode)

            'base check_issue_date field
            xmlNode = xmlHCCSN.SelectSingleNode(".//CHECK_ISSUE_DATE")
            msCheckIssueDate = MMSetTextFromNode(xmlNode)

            'base check_nbr field
            xmlNode = xmlHCCSN.SelectSingleNode(".//CHECK_NUMBER")
            msCheckNbr = MMSetTextFromNode(xmlNode)

            'base payers_claim_nbr field
            xmlNode = xmlHCCSN.SelectSingleNode(".//PAYERS_CLAIM_NUMBER")
            msPayerClaimNbr = MMSetTextFromNode(xmlNode)

            'base billing_type field
            xmlNode = xmlHCCSN.SelectSingleNode(".//BILLING_TYPE")
            msBillingType = MMSetTextFromNode(xmlNode)

            'base med_rec_id_nbr field
            xmlNode = xmlHCCSN.SelectSingleNode(".//MEDICAL_RECORD_IDENTIFICATION_NUMBER")
            msMedRecIDNbr = MMSetTextFromNode(xmlNode)

            'base text_message field
            xmlNode = xmlHCCSN.SelectSingleNode(".//TEXT_MESSAGE")
            msTextMessage = MMSetTextFromNode(xmlNode)

            '*** Material added to handle insert into claim status ***
            sPracticeID = String.Empty
            sEncNbr = String.Empty
            If msPatientAccountNbr <> vbNullString Then
                If Not GetPatControlNbrInfo(msPatientAccountNbr, sPracticeID, sEncNbr) Then
                    sPracticeID = Mid(msPatientAccountNbr, 1, 4)
                    iLen = Len(msPatientAccountNbr)
                    If iLen > 3 Then
                        sEncNbr = Mid(msPatientAccountNbr, 5, iLen - 3)
                    End If
                End If
            Else
                If msRefTransTraceNbr <> vbNullString Then
                    If Not GetPatControlNbrInfo(msRefTransTraceNbr, sPracticeID, sEncNbr) Then
                        sPracticeID = Mid(msRefTransTraceNbr, 1, 4)
                        iLen = Len(msRefTransTraceNbr)
                        If iLen > 3 Then
                            sEncNbr = Mid(msRefTransTraceNbr, 5, iLen - 3)
                        End If
                    End If
                End If
            End If
            ' A payer claim number gets one more lookup. It overwrites the practice and encounter
            ' number only on a match, because GetPatControlNbrInfo writes its ByRef arguments only
            ' when it finds a row.
            If msPayerClaimNbr <> vbNullString Then
                GetPatControlNbrInfo(msPayerClaimNbr, sPracticeID, sEncNbr)
            End If

            ' The lookups run in this order because each feeds the next: practice name from the
            ' ID, then the encounter ID from practice plus payer claim number or encounter number,
            ' then the patient from the encounter. Last come the system patient and guarantor
            ' names, which replace msPatient and msSubscriber whenever an encounter was found.
            sPracticeName = GetPractice(sPracticeID)
            sEncounterID = GetEncounterID(sPracticeID, sEncNbr, msPayerClaimNbr)
            sPatientID = GetPatient(sEncounterID, sPracticeID)
            Call GetSystemPatientGuarData(sEncounterID, sPracticeID)
            ' With no encounter the claim is labelled external: practice ID 0000, name External
            ' Practice and encounter number Not Found. These labels reach the claim and report
            ' rows, and GetClaimID can then find a claim only through the medical record number.
            If String.IsNullOrEmpty(sEncounterID) Then
                sPracticeID = "0000"
                sPracticeName = "External Practice"
                sEncNbr = "Not Found"
            End If
            sClaimID = GetClaimID(sPracticeID, sEncounterID, msMedRecIDNbr)
            '***  End of Material added to handle insert
            iCnt = iCnt + 1
            ' csc_id of this claim's row; a new GUID is made even in view-only mode.
            sClaimPayerID = mcODBC.CreateGUID()
            If Not mbViewOnly Then
                aa(iCnt) = New Odbc.MITAREXTransTSType
                With mcTrans
                    .Init()
                    .Trans = "insert"
                    .Table = "claim_status_claim"
                    .VarColumns = "csc_id, " & _
                                  "transaction_id," & _
                                  "ref_trans_trace_nbr," & _
                                  "practice_name," & _
                                  "enc_id," & _
                                  "payers_claim_nbr," & _
                                  "claim_statement_per_start," & _
                                  "status_info_effective_date," & _
                                  "total_claim_charge_amt," & _
                                  "claim_payment_amt," & _
                                  "payment_date," & _
                                  "payment_method," & _
                                  "check_issue_date," & _
                                  "check_nbr," & _
                                  "billing_type," & _
                                  "med_rec_id_nbr, " & _
                                  "claim_id, " & _
                                  "text_message, " & _
                                  "cs_id"

                    .Vars(1) = sClaimPayerID
                    .VarFormat(1) = Odbc.TransTypeFormat.mmFormatText
                    .Vars(2) = msTransactionID                                          'Transaction_id
                    .VarFormat(2) = Odbc.TransTypeFormat.mmFormatText
                    .Vars(3) = msRefTransTraceNbr
                    .Vars(4) = sPracticeName
                    .Vars(5) = sEncounterID
                    .VarFormat(5) = Odbc.TransTypeFormat.mmFormatText
                    .Vars(6) = msPayersClaimNbr
                    .Vars(7) = msClaimStatementPerStart
                    .Vars(8) = msStatusInfoEffDate
                    .Vars(9) = msTotalClaimChargeAmt
                    .Vars(10) = msClaimPayment
                    .Vars(11) = msPaymentDate
                    .Vars(12) = msPaymentMethod
                    .Vars(13) = msCheckIssueDate
                    .Vars(14) = msCheckNbr
                    .Vars(15) = msBillingType
                    .Vars(16) = msMedRecIDNbr
                    .Vars(17) = sClaimID
                    .VarFormat(17) = Odbc.TransTypeFormat.mmFormatText
                    .Vars(18) = msTextMessage
                    .Vars(19) = sClaimStatusDataID
                    .VarFormat(19) = Odbc.TransTypeFormat.mmFormatText
                    .Signature = SignatureFormat.mmSigNone
                End With
                ' GenSQL is set before DBTransSingle, and the SQL left in mcTrans.Sql is stored in
                ' aa(iCnt) for the DBExecManyTS call after the loop.
                mcTrans.GenSQL = True
                ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                aa(iCnt).Sql = mcTrans.Sql
            End If

            'There are 2 BS's in the XSD claim_status_claim_data and all the others
            'have all of the same tags, but the description tag is renamed to "text"
            'So I split them all apart
            If xmlHCCSN.HasChildNodes Then
                ' Line-item statuses are searched with .//, so they are found at any depth under
                ' CLAIM_STATUS_LINE_ITEM_INFORMATION. They get claim_status_claim_data and report
                ' rows, but no notes row and no billing-provider relabelling.
                xmlHCCSLN = xmlHCCSN.SelectNodes(".//CLAIM_STATUS_LINE_ITEM_INFORMATION/HEALTH_CARE_CLAIM_STATUS")
                If xmlHCCSLN.Count > 0 Then
                    For Each xmlHCCS In xmlHCCSLN
                        'base category_code field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CATEGORY_CODE")
                        msCategoryCode = MMSetTextFromNode(xmlNode)

                        'base category_def field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CATEGORY_DEFINITION")
                        msCategoryDef = MMSetTextFromNode(xmlNode)

                        'base code field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CODE")
                        msCode = MMSetTextFromNode(xmlNode)

                        'base code_def field
                        xmlNode = xmlHCCS.SelectSingleNode(".//DEFINITION")
                        msCodeDef = MMSetTextFromNode(xmlNode)

                        'base location field
                        xmlNode = xmlHCCS.SelectSingleNode(".//LOCATION")
                        msLocation = MMSetTextFromNode(xmlNode)

                        'base value field
                        xmlNode = xmlHCCS.SelectSingleNode(".//VALUE")
                        msValue = MMSetTextFromNode(xmlNode)

                        xmlNode = xmlHCCS.SelectSingleNode(".//CLAIM_STATUS_CAT_CD")
                        msClaimsStatusCatCode = MMSetTextFromNode(xmlNode)

                        xmlNode = xmlHCCS.SelectSingleNode(".//CLAIM_STATUS_CD")
                        msClaimsStatusCode = MMSetTextFromNode(xmlNode)

                        ' Runs whenever a claim was found, in view-only mode too. The newest
                        ' claim_requests row for that claim takes this status's category code,
                        ' code and msST03; a later status of the same claim overwrites an earlier
                        ' one.
                        If sClaimID <> vbNullString Then
                            Call Me.UpdateClaimRequest(sClaimID, msCategoryCode, msCode, msST03)
                        End If

                        iNoHCCS = iNoHCCS + 1
                        sClaimRequestID = mcODBC.CreateGUID()
                        If Not mbViewOnly Then
                            ' A new task object is made for every status. TaskID is read after
                            ' each check and cleared before the next, so a check that leaves it
                            ' unset yields Nothing instead of the previous check's ID; the three
                            ' IDs fill task_id_1 to task_id_3.
                            oTM = New MITAREXTaskAction(mcMisc, mcODBC)
                            oTM.CheckClaimStatusCatCode(sPatientID, sEncounterID, msCategoryCode, msTextMessage, sPracticeID)
                            sClaimsStatusCatTaskID = oTM.TaskID
                            oTM.TaskID = Nothing
                            oTM.CheckClaimStatusCode(sPatientID, sEncounterID, msCode, sPracticeID)
                            sClaimsStatusCodeTaskID = oTM.TaskID
                            oTM.TaskID = Nothing
                            ' The message check receives the code_tables code whose description
                            ' equals the status's free text, or empty text when no single code
                            ' matches.
                            oTM.CheckClaimStatusMsgCode(sPatientID, sEncounterID, Me.GetMessageCode(msTextMessage), sPracticeID)
                            sClaimsStatusMsgTaskID = oTM.TaskID

                            oTM.TaskID = Nothing
                        End If
                        If Not mbViewOnly Then
                            ' build claim status line item object
                            ab(iNoHCCS) = New Odbc.MITAREXTransTSType
                            With mcTrans
                                .Init()
                                .Trans = "insert"
                                .Table = "claim_status_claim_data"
                                .VarColumns = "cscd_id, " & _
                                              "transaction_id," & _
                                              "ref_trans_trace_nbr," & _
                                              "category_code," & _
                                              "code," & _
                                              "category_def," & _
                                              "location," & _
                                              "value," & _
                                              "task_id_1," & _
                                              "task_id_2," & _
                                              "task_id_3, " & _
                                              "payers_claim_nbr "
                                .Vars(1) = sClaimRequestID
                                .VarFormat(1) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(2) = msTransactionID                                          'Transaction_id
                                .VarFormat(2) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(3) = msRefTransTraceNbr                                    'ref_trans_trace_nbr
                                .Vars(4) = msCategoryCode
                                .Vars(5) = msCode
                                .Vars(6) = msCategoryDef
                                .Vars(7) = msLocation
                                .Vars(8) = msValue
                                .Vars(9) = sClaimsStatusCatTaskID
                                .VarFormat(9) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(10) = sClaimsStatusCodeTaskID
                                .VarFormat(10) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(11) = sClaimsStatusMsgTaskID
                                .VarFormat(11) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(12) = msPayersClaimNbr
                                .Signature = SignatureFormat.mmSigNone
                            End With
                            mcTrans.GenSQL = True
                            ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            ab(iNoHCCS).Sql = mcTrans.Sql
                        End If

                        ' this is for the claim status tmp detail
                        ac(iNoHCCS) = New Odbc.MITAREXTransTSType
                        With mcTrans
                            .Init()
                            .Trans = "insert"
                            .Table = msRPCSTempTable
                            ' Vars positions follow this column list rather than the column order
                            ' in CreateTempTable, so visit_id takes sEncNbr and claim_id takes
                            ' sEncounterID. The temp table's audit and line-item columns, such as
                            ' service_date, are left unset by this insert.
                            .VarColumns = "transaction_id, " & _
                                          "payer, " & _
                                          "payer_qualifier, " & _
                                          "payer_definition, " & _
                                          "payer_value, " & _
                                          "requester," & _
                                          "requester_qualifier," & _
                                          "requester_definition," & _
                                          "requester_value," & _
                                          "provider," & _
                                          "provider_qualifier," & _
                                          "provider_definition," & _
                                          "provider_value, " & _
                                          "subscriber, " & _
                                          "member_id_nbr, " & _
                                          "employers_id_nbr, " & _
                                          "social_security_nbr, " & _
                                          "patient, " & _
                                          "patient_relationship, " & _
                                          "dos_file_name, " & _
                                          "ref_trans_trace_nbr," & _
                                          "practice_name," & _
                                          "visit_id," & _
                                          "payers_claim_nbr," & _
                                          "claim_statement_per_start," & _
                                          "status_info_effective_date," & _
                                          "total_claim_charge_amt," & _
                                          "claim_payment_amt," & _
                                          "payment_date," & _
                                          "payment_method," & _
                                          "check_issue_date," & _
                                          "check_nbr," & _
                                          "billing_type," & _
                                          "med_rec_id_nbr, " & _
                                          "claim_id, " & _
                                          "category_code," & _
                                          "code," & _
                                          "category_def," & _
                                          "location," & _
                                          "value," & _
                                          "text_message, " & _
                                          "patient_account_nbr, " & _
                                          "claim_status_cat_cd, " & _
                                          "claim_status_cd, " & _
                                          "practice_id"

                            .Vars(1) = msTransactionID                                          'Transaction_id
                            .VarFormat(1) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(2) = msPayer
                            .Vars(3) = msPayerQualifier
                            .Vars(4) = msPayerDefinition
                            .Vars(5) = msPayerValue
                            .Vars(6) = msRequester
                            .Vars(7) = msRequesterQualifier
                            .Vars(8) = msRequesterDefinition
                            .Vars(9) = msRequesterValue
                            .Vars(10) = msProvider
                            .Vars(11) = msProviderQualifier
                            .Vars(12) = msProviderDefinition
                            .Vars(13) = msProviderValue
                            .Vars(14) = msSubscriber
                            .Vars(15) = msMemberIDNbr
                            .Vars(16) = msEmployersIDNbr
                            .Vars(17) = msSSN
                            .Vars(18) = msPatient
                            .Vars(19) = msPatientRelationship
                            ' The file name is the one ProcessFile received.
                            .Vars(20) = msImportFileName
                            .Vars(21) = msRefTransTraceNbr
                            .Vars(22) = sPracticeName
                            .Vars(23) = sEncNbr
                            .VarFormat(23) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(24) = msPayersClaimNbr
                            .Vars(25) = msClaimStatementPerStart
                            .Vars(26) = msStatusInfoEffDate
                            .Vars(27) = msTotalClaimChargeAmt
                            .Vars(28) = msClaimPayment
                            .Vars(29) = msPaymentDate
                            .Vars(30) = msPaymentMethod
                            .Vars(31) = msCheckIssueDate
                            .Vars(32) = msCheckNbr
                            .Vars(33) = msBillingType
                            .Vars(34) = msMedRecIDNbr
                            .Vars(35) = sEncounterID
                            .VarFormat(35) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(36) = msCategoryCode
                            .Vars(37) = msCode
                            .Vars(38) = msCategoryDef
                            .Vars(39) = msLocation
                            .Vars(40) = msValue
                            .Vars(41) = msTextMessage
                            .Vars(42) = msPatientAccountNbr
                            .Vars(43) = msClaimsStatusCatCode
                            .Vars(44) = msClaimsStatusCode
                            .Vars(45) = sPracticeID
                            .Signature = SignatureFormat.mmSigNone
                        End With
                        mcTrans.GenSQL = True
                        ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        ac(iNoHCCS).Sql = mcTrans.Sql


                    Next xmlHCCS
                End If
                xmlHCCSLN = Nothing

                ' Only direct HEALTH_CARE_CLAIM_STATUS children of the claim node are taken here.
                ' These claim-level statuses, unlike line items, also get a notes row and the
                ' billing-provider relabelling.
                xmlHCCSLN = xmlHCCSN.SelectNodes("./HEALTH_CARE_CLAIM_STATUS")
                If xmlHCCSLN.Count > 0 Then
                    For Each xmlHCCS In xmlHCCSLN
                        'base category_code field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CATEGORY_CODE")
                        msCategoryCode = MMSetTextFromNode(xmlNode)

                        'base category_def field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CATEGORY_DEFINITION")
                        msCategoryDef = MMSetTextFromNode(xmlNode)

                        'base code field
                        xmlNode = xmlHCCS.SelectSingleNode(".//CODE")
                        msCode = MMSetTextFromNode(xmlNode)

                        'base code_def field
                        xmlNode = xmlHCCS.SelectSingleNode(".//DEFINITION")
                        msCodeDef = MMSetTextFromNode(xmlNode)

                        'base location field
                        xmlNode = xmlHCCS.SelectSingleNode(".//LOCATION")
                        msLocation = MMSetTextFromNode(xmlNode)

                        'base value field
                        xmlNode = xmlHCCS.SelectSingleNode(".//VALUE")
                        msValue = MMSetTextFromNode(xmlNode)

                        xmlNode = xmlHCCS.SelectSingleNode(".//CLAIM_STATUS_CAT_CD")
                        msClaimsStatusCatCode = MMSetTextFromNode(xmlNode)

                        xmlNode = xmlHCCS.SelectSingleNode(".//CLAIM_STATUS_CD")
                        msClaimsStatusCode = MMSetTextFromNode(xmlNode)

                        If sClaimID <> vbNullString Then
                            Call Me.UpdateClaimRequest(sClaimID, msCategoryCode, msCode, msST03)
                        End If

                        iNoHCCS = iNoHCCS + 1
                        sClaimRequestID = mcODBC.CreateGUID()
                        If Not mbViewOnly Then
                            oTM = New MITAREXTaskAction(mcMisc, mcODBC)
                            oTM.CheckClaimStatusCatCode(sPatientID, sEncounterID, msCategoryCode, msTextMessage, sPracticeID)
                            sClaimsStatusCatTaskID = oTM.TaskID
                            oTM.TaskID = Nothing
                            oTM.CheckClaimStatusCode(sPatientID, sEncounterID, msCode, sPracticeID)
                            sClaimsStatusCodeTaskID = oTM.TaskID
                            oTM.TaskID = Nothing
                            oTM.CheckClaimStatusMsgCode(sPatientID, sEncounterID, Me.GetMessageCode(msTextMessage), sPracticeID)
                            sClaimsStatusMsgTaskID = oTM.TaskID

                            oTM.TaskID = Nothing
                        End If

                        ' During a provider-level conversion the no-encounter labels are swapped:
                        ' External Practice becomes Billing Provider Status, Not Found becomes Not
                        ' Reported and 0000 becomes empty text. The swapped values also stay for
                        ' the remaining statuses of this claim, and the next claim sets them
                        ' afresh.
                        If mbBillingProviderLevel = True Then
                            If sPracticeName = "External Practice" Then sPracticeName = "Billing Provider Status" Else sPracticeName = sPracticeName
                            If sEncNbr = "Not Found" Then sEncNbr = "Not Reported" Else sEncNbr = sEncNbr
                            If sPracticeID = "0000" Then sPracticeID = "" Else sPracticeID = sPracticeID
                        End If

                        If Not mbViewOnly Then
                            ' build claim status line item object
                            ab(iNoHCCS) = New Odbc.MITAREXTransTSType
                            With mcTrans
                                .Init()
                                .Trans = "insert"
                                .Table = "claim_status_claim_data"
                                .VarColumns = "cscd_id, " & _
                                              "transaction_id," & _
                                              "ref_trans_trace_nbr," & _
                                              "category_code," & _
                                              "code," & _
                                              "category_def," & _
                                              "location," & _
                                              "value," & _
                                              "task_id_1," & _
                                              "task_id_2," & _
                                              "task_id_3," & _
                                              "payers_claim_nbr"
                                .Vars(1) = sClaimRequestID
                                .VarFormat(1) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(2) = msTransactionID                                          'Transaction_id
                                .VarFormat(2) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(3) = msRefTransTraceNbr                                       'ref_trans_trace_nbr
                                .Vars(4) = msCategoryCode
                                .Vars(5) = msCode
                                .Vars(6) = msCategoryDef
                                .Vars(7) = msLocation
                                .Vars(8) = msValue
                                .Vars(9) = sClaimsStatusCatTaskID
                                .VarFormat(9) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(10) = sClaimsStatusCodeTaskID
                                .VarFormat(10) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(11) = sClaimsStatusMsgTaskID
                                .VarFormat(11) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(12) = msPayersClaimNbr
                                .Signature = SignatureFormat.mmSigNone
                            End With
                            mcTrans.GenSQL = True
                            ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            ab(iNoHCCS).Sql = mcTrans.Sql
                        End If

                        ' this is for the claim status tmp detail
                        ac(iNoHCCS) = New Odbc.MITAREXTransTSType
                        With mcTrans
                            .Init()
                            .Trans = "insert"
                            .Table = msRPCSTempTable
                            .VarColumns = "transaction_id, " & _
                                          "payer, " & _
                                          "payer_qualifier, " & _
                                          "payer_definition, " & _
                                          "payer_value, " & _
                                          "requester," & _
                                          "requester_qualifier," & _
                                          "requester_definition," & _
                                          "requester_value," & _
                                          "provider," & _
                                          "provider_qualifier," & _
                                          "provider_definition," & _
                                          "provider_value, " & _
                                          "subscriber, " & _
                                          "member_id_nbr, " & _
                                          "employers_id_nbr, " & _
                                          "social_security_nbr, " & _
                                          "patient, " & _
                                          "patient_relationship, " & _
                                          "dos_file_name, " & _
                                          "ref_trans_trace_nbr," & _
                                          "practice_name," & _
                                          "visit_id," & _
                                          "payers_claim_nbr," & _
                                          "claim_statement_per_start," & _
                                          "status_info_effective_date," & _
                                          "total_claim_charge_amt," & _
                                          "claim_payment_amt," & _
                                          "payment_date," & _
                                          "payment_method," & _
                                          "check_issue_date," & _
                                          "check_nbr," & _
                                          "billing_type," & _
                                          "med_rec_id_nbr, " & _
                                          "claim_id, " & _
                                          "category_code," & _
                                          "code," & _
                                          "category_def," & _
                                          "location," & _
                                          "value," & _
                                          "text_message, " & _
                                          "patient_account_nbr, " & _
                                          "claim_status_cat_cd, " & _
                                          "claim_status_cd, " & _
                                          "practice_id"

                            .Vars(1) = msTransactionID                                          'Transaction_id
                            .VarFormat(1) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(2) = msPayer
                            .Vars(3) = msPayerQualifier
                            .Vars(4) = msPayerDefinition
                            .Vars(5) = msPayerValue
                            .Vars(6) = msRequester
                            .Vars(7) = msRequesterQualifier
                            .Vars(8) = msRequesterDefinition
                            .Vars(9) = msRequesterValue
                            .Vars(10) = msProvider
                            .Vars(11) = msProviderQualifier
                            .Vars(12) = msProviderDefinition
                            .Vars(13) = msProviderValue
                            .Vars(14) = msSubscriber
                            .Vars(15) = msMemberIDNbr
                            .Vars(16) = msEmployersIDNbr
                            .Vars(17) = msSSN
                            .Vars(18) = msPatient
                            .Vars(19) = msPatientRelationship
                            .Vars(20) = msImportFileName
                            .Vars(21) = msRefTransTraceNbr
                            .Vars(22) = sPracticeName
                            .Vars(23) = sEncNbr
                            .VarFormat(23) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(24) = msPayersClaimNbr
                            .Vars(25) = msClaimStatementPerStart
                            .Vars(26) = msStatusInfoEffDate
                            .Vars(27) = msTotalClaimChargeAmt
                            .Vars(28) = msClaimPayment
                            .Vars(29) = msPaymentDate
                            .Vars(30) = msPaymentMethod
                            .Vars(31) = msCheckIssueDate
                            .Vars(32) = msCheckNbr
                            .Vars(33) = msBillingType
                            .Vars(34) = msMedRecIDNbr
                            .Vars(35) = sEncounterID
                            .VarFormat(35) = Odbc.TransTypeFormat.mmFormatText
                            .Vars(36) = msCategoryCode
                            .Vars(37) = msCode
                            .Vars(38) = msCategoryDef
                            .Vars(39) = msLocation
                            .Vars(40) = msValue
                            .Vars(41) = msTextMessage
                            .Vars(42) = msPatientAccountNbr
                            .Vars(43) = msClaimsStatusCatCode
                            .Vars(44) = msClaimsStatusCode
                            .Vars(45) = sPracticeID

                            .Signature = SignatureFormat.mmSigNone
                        End With
                        mcTrans.GenSQL = True
                        ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        ac(iNoHCCS).Sql = mcTrans.Sql

                        ' ad is resized to the current status count before each notes entry, so
                        ' its length tracks iNoHCCS rather than the fixed 1000.
                        ReDim Preserve ad(iNoHCCS)
                        ad(iNoHCCS) = New Odbc.MITAREXTransTSType
                        If Not mbViewOnly And Len(sEncounterID) And Len(sPatientID) Then
                            With mcTrans
                                .Init()
                                .Trans = "insert"
                                .Table = "notes"
                                .VarColumns = "practice_id, " & _
                                "person_id, " & _
                                "note_id, " & _
                                "folder_id, " & _
                                "encounter_id, " & _
                                "description, " & _
                                "share_ind, " & _
                                "lockout_ind, " & _
                                "delete_ind, " & _
                                "textdata"
                                .Vars(1) = sPracticeID
                                .Vars(2) = sPatientID
                                .VarFormat(2) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(3) = sClaimRequestID
                                .VarFormat(3) = Odbc.TransTypeFormat.mmFormatText
                                ' note_id reuses sClaimRequestID, the cscd_id of this status's
                                ' claim_status_claim_data row, which ties each note to its status
                                ' row.
                                .Vars(4) = "CHART NOTES"
                                .Vars(5) = sEncounterID
                                .VarFormat(5) = Odbc.TransTypeFormat.mmFormatText
                                .Vars(6) = "277u Import Status"
                                .Vars(7) = "N"
                                .Vars(8) = "N"
                                .Vars(9) = "N"
                                ' The note text lists patient, encounter number, payer claim
                                ' number, category and code definitions, payment amount and
                                ' message on separate CR LF lines. msPatient may already be the
                                ' system name set by GetSystemPatientGuarData.
                                .Vars(10) = "Patient Name: " & msPatient & vbCrLf & "Encounter Number: " & sEncNbr & vbCrLf & _
                                            "Claim Number: " & msPayersClaimNbr & vbCrLf & "Status Category Code: " & msCategoryDef & vbCrLf & _
                                            "Status Code: " & msCodeDef & vbCrLf & "Claim Payment Amount: " & _
                                            msClaimPayment & vbCrLf & "Message: " & msTextMessage
                                .Signature = SignatureFormat.mmSigNone
                            End With
                            mcTrans.GenSQL = True
                            ts = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            ad(iNoHCCS).Sql = mcTrans.Sql
                        End If
                    Next xmlHCCS
                End If
            End If
        Next xmlHCCSN
        ' The batches go out in the order claims, status data, notes, and only outside view-only
        ' mode. The report temp rows go out in every mode and fill the table named in
        ' msRPCSTempTable.
        If Not mbViewOnly Then
            ts = mcMisc.Process(mcODBC.DBExecManyTS(aa, False, False))
            ts = mcMisc.Process(mcODBC.DBExecManyTS(ab, False, False))
            ts = mcMisc.Process(mcODBC.DBExecManyTS(ad, False, False)) 'notes table insert
        End If
        ts = mcMisc.Process(mcODBC.DBExecManyTS(ac, False, False))
        lblProgress.Text = "Preparing Report....."
        lblProgress.Refresh()

EventExit:
        xmlHCCS1Nodes = Nothing
        xmlHCCS1 = Nothing
        xmlHCCSNodes = Nothing
        xmlHCCSLN = Nothing
        xmlHCCSN = Nothing
        xmlNode = Nothing
        xmlHCCS = Nothing
        xmlHCCSN1 = Nothing
        oTM = Nothing
        aa = Nothing
        ab = Nothing
        ac = Nothing
        ad = Nothing
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMInsertClaimStatusData")
        GoTo EventExit
    End Function


    ''' <summary>
    ''' Stores the imported file when the enterprise archive preference is on. The file bytes go
    ''' through DBWriteBinary under a new image ID. Then either the file_archive row found by
    ''' LinkArchive has its claim_status updated, or a new file_archive row pointing at the image is
    ''' inserted. A missing or empty file is skipped without a message.
    ''' </summary>
    Private Sub Archive277File(ByVal sFileName As String)
        Dim ts As Short
        Dim aTrans() As Object
        Dim sClaimFileID As String
        Dim sFIleArchiveID As String
        Dim sClaimFile As String
        Dim aErr() As String
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler

        ' The preference is read here through CBool, while Update277Link compares the same
        ' preference's text with Y.
        If Not CBool(Me.mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntArchive277Files, False)) Then

            GoTo EventExit
        Else

            If Dir(Trim(sFileName)) = vbNullString Then GoTo EventExit
            If FileLen(sFileName) = 0 Then GoTo EventExit

            Erase aTrans

            sClaimFileID = mcODBC.CreateGUID()

            If Trim(Me.msClaimStatusArchiveID) = vbNullString Then
                Me.msClaimStatusArchiveID = mcODBC.CreateGUID()
            End If


            sClaimFile = sFileName

            ' A failed binary write shows a message when not silent, but the file_archive step
            ' below still runs.
            ts = mcODBC.DBWriteBinary("insert", sClaimFileID, sFileName, False, True)
            If ts <> -1 Then
                If Not mcMisc.SilentMode Then mcMisc.ShowMessageBox("An error occurred archiving the 277 file.", MsgBoxStyle.Critical, "")
            End If

            If Me.msLinkID <> vbNullString Then

                'Update file_archive record to include this claim status.
                With oTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = "file_archive"
                    .VarColumns = "claim_status"
                    .Vars(1) = Me.msClaimStatus
                    ' msLinkID is non-empty in this branch, so the IIf gives the quoted ID, with
                    ' single quotes doubled.
                    .Where = "WHERE file_archive_id = " & CStr(IIf(Me.msLinkID = String.Empty, "NULL", "'" & Replace(Me.msLinkID, "'", "''") & "'"))
                End With
                ts = mcMisc.Process(mcODBC.DBTransSingle(aTrans, oTrans, Nothing))

            Else

                ' The new row uses one GUID for both file_archive_id and submitter_profile_lib_id,
                ' and the binary's sClaimFileID as image_id.
                sFIleArchiveID = mcODBC.CreateGUID()

                With oTrans
                    .Init()
                    .Trans = "insert"
                    .Table = "file_archive"
                    .VarColumns = "file_archive_id, " & _
                                  "file_archive_name, " & _
                                  "submitter_profile_lib_id, " & _
                                  "image_id, " & _
                                  "file_type, " & _
                                  "form, " & _
                                  "batch_type," & _
                                  "claim_count, " & _
                                  "claim_status"

                    .Vars(1) = sFIleArchiveID                     'file_archive_id
                    .Vars(2) = sClaimFile                         'file_archive_name
                    .Vars(3) = sFIleArchiveID                     'submitter_profile_lib_id
                    .Vars(4) = sClaimFileID                       'Image_ID
                    .Vars(5) = "4"                                'file_type
                    .Vars(6) = "1500"                             'form
                    .Vars(7) = vbNullString                       'batch_type
                    .Vars(8) = vbNullString                       'claim_count
                    .Vars(9) = Me.msClaimStatus                   'claim_status
                    .Signature = SignatureFormat.mmSigNone
                End With
                ts = mcMisc.Process(mcODBC.DBTransSingle(aTrans, oTrans, Nothing))

            End If

        End If

EventExit:
        oTrans = Nothing
        Erase aTrans
        Erase aErr

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Archive277File")
        GoTo EventExit

    End Sub

    ''' <summary>
    ''' Finds the file_archive row linked to group control number msAK102 and loads its file name
    ''' and image ID. DBLoadArray results are read as aArray(column, row), starting at 1, so
    ''' aArray(1, 1) is the first column of the first row and aArray(2, 1) the second column.
    ''' </summary>
    Private Sub LinkArchive()
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        Erase aArray

        'Load the select
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "file_archive_277_link"
            .Columns = "file_archive_id"
            .Where = "WHERE group_ctl_nbr = '" & Replace(Me.msAK102, "'", "''") & "'"
        End With
        ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

        ' Only the first row is used when several link rows share the group control number. With
        ' none, msLinkID keeps whatever it held and the second query runs only if that is
        ' non-empty.
        If iTransCnt >= 1 Then
            msLinkID = aArray(1, 1)
        End If

        Erase aArray
        iDimensions = 0
        iTransCnt = 0
        ts = Nothing

        If Not String.IsNullOrEmpty(msLinkID) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "file_archive"
                .Columns = "file_archive_name, image_id"
                .Where = "WHERE file_archive_id = '" & Replace(Me.msLinkID, "'", "''") & "'"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))
            If iTransCnt >= 1 Then
                Me.msOrigClaimFile = aArray(1, 1)
                Me.msClaimImage = aArray(2, 1)
            Else
                Me.msOrigClaimFile = Nothing
                Me.msClaimImage = Nothing
            End If
        End If


EventExit:
        oTrans = Nothing
        Erase aArray
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LinkArchive")
        GoTo EventExit

    End Sub


    ''' <summary>
    ''' Writes ms277ArchiveID into every file_archive_277_link row whose group control number is
    ''' msAK102, but only when the archive preference's text is Y.
    ''' </summary>
    Private Sub Update277Link()
        Dim ts As Short
        Dim oTrans As New Odbc.MITAREXTransType
        Dim aTrans() As Object

        On Error GoTo ErrorHandler


        If CStr(Me.mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntArchive277Files, False)) <> "Y" Then
            GoTo EventExit
        End If

        Erase aTrans

        'update file_archive_277_link record to include the 277 archive
        With oTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "file_archive_277_link"
            .VarColumns = "file_archive_277_id"
            .Where = "WHERE group_ctl_nbr = '" & Replace(Me.msAK102, "'", "''") & "'"
            .Vars(1) = Me.ms277ArchiveID
        End With
        ts = mcMisc.Process(mcODBC.DBTransSingle(aTrans, oTrans, Nothing))

EventExit:
        Erase aTrans
        oTrans = Nothing

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Update277Link")
        GoTo EventExit


    End Sub

    ''' <summary>
    ''' Finds the claim for a status. It first looks for the newest claim_charges row in the
    ''' practice whose charge_payer_link_id equals the medical record number. Failing that, it takes
    ''' the newest claims row for the practice and encounter, narrowed by msRefTransTraceNbr, which
    ''' must be set before the call. Returns empty text when nothing matches or the inputs are
    ''' missing.
    ''' </summary>
    Private Function GetClaimID(ByVal sPracticeID As String, ByVal sEncID As String, ByVal sMedRecNbr As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        aArray = Nothing

        If Not String.IsNullOrEmpty(sMedRecNbr) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "claim_charges"
                .Columns = "claim_id"
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND charge_payer_link_id = '" & Replace(sMedRecNbr, "'", "''") & "'"
                .OrderBy = "ORDER BY create_timestamp DESC "
                ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))
            End With
            If iTransCnt > 0 Then
                GetClaimID = aArray(1, 1)
                ' A claim_charges hit returns at once, skipping the encounter query below.
                GoTo EventExit
            Else
                GetClaimID = String.Empty
            End If
        Else
            GetClaimID = String.Empty
        End If

        'if their is no claim and the practice / encounter ids exist get the last		
        ' claim that used it
        If Not String.IsNullOrEmpty(sPracticeID) AndAlso Not String.IsNullOrEmpty(sEncID) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "claims"
                .Columns = "top 1 claim_id"
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND enc_id = '" & Replace(sEncID, "'", "''") & "'"
                ' The trace number narrows the search in one of two ways. If its first four
                ' characters equal the practice ID, it must match patient_control_nbr, as with
                ' practice 0012 and trace 0012345. Otherwise, if it parses as an Integer, it must
                ' match claim_id_nbr, as with 98765. Text such as AB-1 adds no filter.
                If msRefTransTraceNbr.Trim.Length > 0 Then
                    If Strings.Left(msRefTransTraceNbr, 4) = sPracticeID Then
                        .Where = .Where & " and patient_control_nbr = '" & Replace(msRefTransTraceNbr, "'", "''") & "'"
                    Else
                        Dim iClaimIDNbr As Integer
                        If Integer.TryParse(msRefTransTraceNbr, iClaimIDNbr) Then
                            .Where = .Where & " and claim_id_nbr = " & iClaimIDNbr
                        End If
                    End If
                End If
                .OrderBy = "ORDER BY create_timestamp DESC "
                ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))
            End With
            If iTransCnt > 0 Then
                GetClaimID = aArray(1, 1)
            Else
                GetClaimID = String.Empty
            End If
        Else
            GetClaimID = String.Empty
        End If

EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetClaimID")
        GoTo EventExit
    End Function


    ''' <summary>
    ''' Writes the status category code, status code, S or R version and the current time into the
    ''' newest claim_requests row for the claim. The DBMSList.Oracle form ranks rows by
    ''' create_timestamp, so rows tied for newest all get rank 1 and are all updated; the other form
    ''' takes the top 1 row.
    ''' </summary>
    Private Sub UpdateClaimRequest(ByVal sClaimID As String, _
                                   ByVal sCategoryID As String, _
                                   ByVal sCode As String, ByVal sST03 As String)
        Dim ts As Short
        Dim aTrans() As Object
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        Erase aTrans

        With oTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "claim_requests"
            .VarColumns = "status_cat_code, status_code, claim_277_status, modify_timestamp"
            If mcODBC.DBMS = Odbc.DBMSList.Oracle Then
                .Where = "WHERE claim_request_id in (SELECT claim_request_id from (select claim_request_id, rank() over(ORDER BY create_timestamp DESC) rk from claim_requests where claim_id = '" & Replace(sClaimID, "'", "''") & "') Where rk <= 1)"
            Else
                .Where = "WHERE claim_request_id in (select top 1 claim_request_id from claim_requests where claim_id = '" & Replace(sClaimID, "'", "''") & "' order by create_timestamp desc)"
            End If
            .Vars(1) = sCategoryID
            .Vars(2) = sCode
            .Vars(3) = sST03
            .Vars(4) = Date.Now
        End With
        ts = mcMisc.Process(mcODBC.DBTransSingle(aTrans, oTrans, Nothing))

EventExit:
        Erase aTrans
        oTrans = Nothing

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateClaimRequest")
        GoTo EventExit
    End Sub

    ''' <summary>
    ''' Practice name for the ID. An empty ID or no matching row gives empty text, and with several
    ''' rows the first is used.
    ''' </summary>
    Private Function GetPractice(ByVal sPracticeID As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler

        aArray = Nothing

        If Not String.IsNullOrEmpty(sPracticeID) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "practice"
                .Columns = "practice_name"
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "'"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt > 0 Then
                Return aArray(1, 1)
            Else
                GetPractice = String.Empty
            End If
        Else
            GetPractice = String.Empty
        End If

EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPractice")
        GoTo EventExit


    End Function


    ''' <summary>
    ''' Encounter ID for a practice and numeric encounter number. Text that IsNumeric rejects, such
    ''' as Not Found, returns empty without a query, and so does any result other than exactly one
    ''' row.
    ''' </summary>
    Private Function GetEncounter(ByVal sPracticeID As String, ByVal sEncID As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler

        aArray = Nothing

        If Not IsNumeric(sEncID) Or String.IsNullOrEmpty(sEncID) Then
            GetEncounter = String.Empty
        Else
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter"
                .Columns = "enc_id"
                .Where = "WHERE enc_nbr = '" & Replace(sEncID, "'", "''") & "' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "'"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt = 1 Then
                Return aArray(1, 1)
            Else
                GetEncounter = String.Empty
            End If
        End If


EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncounter")
        GoTo EventExit
    End Function
    ''' <summary>
    ''' True only for non-empty text that does not start with 0 and parses as a ULong; the parsed
    ''' number comes back in value. 123 gives True, while 0123 and 12a give False. The caller checks
    ''' for empty or Nothing first, since Nothing would fail on Length.
    ''' </summary>
    Private Function IsNumber(ByVal source As String, ByRef value As ULong) As Boolean
        If source.Length > 0 Then
            If Not source(0).Equals("0"c) AndAlso ULong.TryParse(source, value) Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Tries the payer claim number first: claims in the practice whose patient_control_nbr equals
    ''' it, or whose claim_id_nbr equals it when IsNumber accepts it. Exactly one row returns its
    ''' enc_id. No row, several rows, or an empty payer claim number fall back to GetEncounter with
    ''' the encounter number.
    ''' </summary>
    Private Function GetEncounterID(ByVal sPracticeID As String, ByVal sEncID As String, ByVal sPayerClaimNbr As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler

        'Try getting encounter number by payers_claim_number first for claim status response
        aArray = Nothing

        If Not String.IsNullOrEmpty(sPayerClaimNbr) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "claims"
                .Columns = "enc_id"
                Dim lValue As ULong
                If Me.IsNumber(sPayerClaimNbr, lValue) Then
                    .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND (patient_control_nbr = '" & Replace(sPayerClaimNbr, "'", "''") & "' OR claim_id_nbr = " & lValue & ")"
                Else
                    .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND patient_control_nbr = '" & Replace(sPayerClaimNbr, "'", "''") & "'"
                End If
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt = 1 Then
                Return aArray(1, 1)
            Else
                GetEncounterID = Me.GetEncounter(sPracticeID, sEncID)
            End If
        Else
            GetEncounterID = Me.GetEncounter(sPracticeID, sEncID)
        End If


EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncounterID")
        GoTo EventExit
    End Function

    ''' <summary>
    ''' Maps free status text to a code_tables code of type claim_status_msg by exact description.
    ''' Empty text, no match or several matches give empty text.
    ''' </summary>
    Private Function GetMessageCode(ByVal sMsg As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        aArray = Nothing

        If Not String.IsNullOrEmpty(sMsg) Then
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "code_tables"
                .Columns = "code"
                .Where = "WHERE description = '" & mcODBC.DBCheckSingleQuotes(sMsg) & "' AND code_type = 'claim_status_msg'"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt = 1 Then
                Return aArray(1, 1)
            Else
                GetMessageCode = String.Empty
            End If
        Else
            GetMessageCode = String.Empty
        End If


EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetMessageCode")
        GoTo EventExit
    End Function

    ''' <summary>
    ''' When both IDs are given, replaces msPatient with the encounter's person and msSubscriber
    ''' with its guarantor, each formatted as last name, comma, first name and middle name. A query
    ''' that finds no row sets its field to Nothing. With either ID empty, both fields keep the
    ''' file's values.
    ''' </summary>
    Private Sub GetSystemPatientGuarData(ByVal sEncounterID As String, ByVal sPracticeID As String)
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler

        aArray = Nothing

        If Not String.IsNullOrEmpty(sEncounterID) AndAlso Not String.IsNullOrEmpty(sPracticeID) Then
            'get the system patient name for the encounter
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, person p"
                .Columns = "p.last_name, p.first_name, p.middle_name"
                .Where = "WHERE pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND pe.person_id = p.person_id"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt > 0 Then
                Me.msPatient = aArray(1, 1) & ", " & aArray(2, 1) & " " & aArray(3, 1)
            Else
                Me.msPatient = Nothing
            End If

            ' get the system insured name for the encounter
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, person p"
                .Columns = "p.last_name, p.first_name, p.middle_name"
                .Where = "WHERE pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND pe.guar_id = p.person_id"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt > 0 Then
                Me.msSubscriber = aArray(1, 1) & ", " & aArray(2, 1) & " " & aArray(3, 1)
            Else
                Me.msSubscriber = Nothing
            End If
        End If


EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSystemPatientGuarData")
        GoTo EventExit
    End Sub


    ''' <summary>
    ''' person_id of the encounter in the practice; empty unless exactly one row matches, and empty
    ''' without a query when the encounter ID is empty.
    ''' </summary>
    Private Function GetPatient(ByVal sEncounterID As String, ByVal sPracticeID As String) As String
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        aArray = Nothing

        If sEncounterID <> vbNullString Then

            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter"
                .Columns = "person_id"
                .Where = "WHERE enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "'"
            End With
            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))

            If iTransCnt = 1 Then
                GetPatient = aArray(1, 1)
            Else
                GetPatient = String.Empty
            End If
        Else
            GetPatient = String.Empty
        End If

EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatient")
        GoTo EventExit
    End Function

    ''' <summary>
    ''' Turns a missing node into empty text, so a claim or status lacking an element stores empty
    ''' text rather than the previous one's value.
    ''' </summary>
    Private Function MMSetTextFromNode(ByRef bNode As System.Xml.XmlNode) As String
        If bNode Is Nothing Then
            MMSetTextFromNode = String.Empty
        Else
            MMSetTextFromNode = bNode.InnerText
        End If
    End Function

    ''' <summary>
    ''' Creates the report temp table for this import and publishes its name to msCS.
    ''' msRPCSTempTable is cleared and passed to CreateTempTableConversion with the RPCS_ prefix;
    ''' the name it holds afterwards is the one used from then on. The clause from
    ''' CreateTempTableOnCommitPreserveRows follows the column list. A failed create shows a message
    ''' when not silent, but the import goes on.
    ''' </summary>
    Private Sub CreateTempTable()
        Dim ts As Short
        Dim sSQL As String
        Dim aTS() As Odbc.MITAREXTransTSType
        On Error GoTo ErrorHandler
        ' The batch array is used from index 1, like the other batches passed to DBExecManyTS
        ' here.
        ReDim aTS(1)
        msRPCSTempTable = vbNullString
        sSQL = mcODBC.CreateTempTableConversion(msRPCSTempTable, "RPCS_") & " ("
        ' note: DO NOT change the order of these fields or values will be
        ' inserted incorrectly when the claim status data is processed.
        sSQL = sSQL & "dos_file_name char(255)"
        sSQL = sSQL & ", transaction_id Char(12)"
        sSQL = sSQL & ", payer varchar(254)"
        sSQL = sSQL & ", payer_qualifier varchar(30)"
        sSQL = sSQL & ", payer_definition varchar(254)"
        sSQL = sSQL & ", payer_value varchar(30)"
        sSQL = sSQL & ", requester varchar(254)"
        sSQL = sSQL & ", requester_qualifier varchar(30)"
        sSQL = sSQL & ", requester_definition varchar(254)"
        sSQL = sSQL & ", requester_value varchar(30)"
        sSQL = sSQL & ", provider varchar(254)"
        sSQL = sSQL & ", provider_qualifier varchar(30)"
        sSQL = sSQL & ", provider_definition varchar(254)"
        sSQL = sSQL & ", provider_value varchar(30)"
        sSQL = sSQL & ", Subscriber varchar(254)"
        sSQL = sSQL & ", member_id_nbr varchar(30)"
        sSQL = sSQL & ", employers_id_nbr varchar(30)"
        sSQL = sSQL & ", social_security_nbr varchar(12)"
        sSQL = sSQL & ", patient varchar(75)"
        sSQL = sSQL & ", patient_relationship varchar(75)"
        sSQL = sSQL & ", ref_trans_trace_nbr char(25)"
        sSQL = sSQL & ", practice_name varchar(100)"
        sSQL = sSQL & ", visit_id char(12)"
        sSQL = sSQL & ", payers_claim_nbr char(30)"
        sSQL = sSQL & ", claim_statement_per_start char(30)"
        sSQL = sSQL & ", status_info_effective_date char(12)"
        sSQL = sSQL & ", total_claim_charge_amt char(15)"
        sSQL = sSQL & ", claim_payment_amt char(15)"
        sSQL = sSQL & ", payment_date char(8)"
        sSQL = sSQL & ", payment_method char(30)"
        sSQL = sSQL & ", check_issue_date char(8)"
        sSQL = sSQL & ", check_nbr char(30)"
        sSQL = sSQL & ", billing_type char(30)"
        sSQL = sSQL & ", med_rec_id_nbr Char(30)"
        sSQL = sSQL & ", category_code varchar(255)"
        sSQL = sSQL & ", code varchar(255)"
        sSQL = sSQL & ", category_def varchar(255)"
        sSQL = sSQL & ", location varchar(55)"
        sSQL = sSQL & ", [value] varchar(55)"
        sSQL = sSQL & ", claim_id varchar(40)"
        sSQL = sSQL & ", text_message text"
        sSQL = sSQL & ", patient_account_nbr varchar(20)"
        sSQL = sSQL & ", created_by int"
        sSQL = sSQL & ", create_timestamp datetime"
        sSQL = sSQL & ", modified_by int"
        sSQL = sSQL & ", modify_timestamp datetime"
        sSQL = sSQL & ", service_date char(12)"
        sSQL = sSQL & ", procedure_code char(15)"
        sSQL = sSQL & ", line_item_charge_amt char(15)"
        sSQL = sSQL & ", line_item_payment_amt char(15)"
        sSQL = sSQL & ", quantity char(5)"
        sSQL = sSQL & ", claim_status_cat_cd  varchar(20)"
        sSQL = sSQL & ", claim_status_cd  varchar(20)"
        sSQL = sSQL & ", practice_id  varchar(30)"
        sSQL = sSQL & " )"
        sSQL = sSQL & mcODBC.CreateTempTableOnCommitPreserveRows
        aTS(1) = New Odbc.MITAREXTransTSType
        aTS(1).Sql = sSQL
        ts = mcMisc.Process(mcODBC.DBExecManyTS(aTS, False, False))
        If ts <> -1 Then
            If Not mcMisc.SilentMode Then mcMisc.ShowMessageBox("Error creating Claim Status temporary tables. ", MsgBoxStyle.Exclamation, "")
        End If
        If Not msCS Is Nothing Then
            msCS.ReportTempTableName = msRPCSTempTable
        End If

EventExit:
        Erase aTS

        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateTempTable")
        GoTo EventExit
    End Sub
    ''' <summary>
    ''' Drops the table named in msRPCSTempTable. It depends on CreateTempTable having run; before
    ''' that, the name is whatever Go copied from msCS.
    ''' </summary>
    Public Sub DropTempTables()
        Dim ts As Short
        Dim sSQL As String
        Dim aTS(1) As Odbc.MITAREXTransTSType

        sSQL = "DROP TABLE " & msRPCSTempTable
        aTS(1) = New Odbc.MITAREXTransTSType
        aTS(1).Sql = sSQL
        ts = mcMisc.Process(mcODBC.DBExecManyTS(aTS, False, True))
        Array.Clear(aTS, 0, aTS.Length)
    End Sub

    ''' <summary>
    ''' Releases the claim status object and transaction state when the form closes; the caller
    ''' keeps its own reference to the object it passed to Go.
    ''' </summary>
    Private Sub frmImport277u_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        msCS = Nothing

        mcTrans = Nothing
        moTrans = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the newest claim whose patient_control_nbr equals the given number, then, failing
    ''' that, the newest whose claim_id_nbr equals it as an Integer. The claim's practice ID and
    ''' encounter number come back through the ByRef arguments, which are written only on a match,
    ''' so callers keep their own fallback values otherwise.
    ''' </summary>
    Private Function GetPatControlNbrInfo(ByVal sPatCtrlNbr As String, _
                                          ByRef sPracticeID As String, _
                                          ByRef sEncNbr As String) As Boolean
        Dim ts As Short
        Dim aArray(,) As String
        Dim iDimensions As Short
        Dim iTransCnt As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        On Error GoTo ErrorHandler


        aArray = Nothing

        ' see if ref_trans_num maps to a pat_ctrl_nbr
        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "claims c, patient_encounter pe"
            .Columns = " top 1  c.practice_id, pe.enc_nbr"
            .Where = "WHERE pe.enc_id = c.enc_id and patient_control_nbr = '" & Replace(sPatCtrlNbr, "'", "''") & "'"
            .OrderBy = "ORDER BY c.create_timestamp DESC"
        End With

        ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))
        If iTransCnt > 0 Then
            GetPatControlNbrInfo = True
            sPracticeID = aArray(1, 1)
            sEncNbr = aArray(2, 1)
        Else
            Dim iClaimIDNbr As Integer
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "claims c, patient_encounter pe"
                .Columns = " top 1  c.practice_id, pe.enc_nbr"
                ' Text that does not parse as an Integer is searched as claim_id_nbr 0.
                .Where = "WHERE pe.enc_id = c.enc_id and claim_id_nbr = " & IIf(Integer.TryParse(sPatCtrlNbr, iClaimIDNbr), iClaimIDNbr, 0)
                .OrderBy = "ORDER BY c.create_timestamp DESC"
            End With

            ts = mcMisc.Process(mcODBC.DBLoadArray(oTrans, aArray, iDimensions, iTransCnt, Nothing))
            If iTransCnt > 0 Then
                GetPatControlNbrInfo = True
                sPracticeID = aArray(1, 1)
                sEncNbr = aArray(2, 1)
            Else
                GetPatControlNbrInfo = False
            End If
        End If

EventExit:
        oTrans = Nothing
        Erase aArray

        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatControlNbrInfo")
        GoTo EventExit

    End Function

    ''' <summary>
    ''' Clears only the transaction-level fields; msST03 and the claim- and status-level fields are
    ''' left as they are.
    ''' </summary>
    Private Sub InitClaimValues()

        msTransactionID = String.Empty
        msPayer = String.Empty
        msPayerQualifier = String.Empty
        msPayerDefinition = String.Empty
        msPayerValue = String.Empty
        msRequester = String.Empty
        msRequesterQualifier = String.Empty
        msRequesterDefinition = String.Empty
        msRequesterValue = String.Empty
        msProvider = String.Empty
        msProviderQualifier = String.Empty
        msProviderDefinition = String.Empty
        msProviderValue = String.Empty
        msSubscriber = String.Empty
        msMemberIDNbr = String.Empty
        msEmployersIDNbr = String.Empty
        msSSN = String.Empty
        msPatient = String.Empty
        msPatientRelationship = String.Empty
        msPatientAccountNbr = String.Empty

    End Sub

    ''' <summary>
    ''' Lets a caller set view-only mode before calling ProcessFile directly; cmdOK_Click overwrites
    ''' it from the checkbox.
    ''' </summary>
    Public Property ViewOnly() As Boolean
        Get

            Return mbViewOnly

        End Get
        Set(ByVal Value As Boolean)

            mbViewOnly = Value

        End Set
    End Property

    Public ReadOnly Property ReportTempTableName() As String
        Get

            Return msRPCSTempTable

        End Get
    End Property

    ''' <summary>
    ''' S or R from the last ST03 read, or empty text before any level has been converted.
    ''' </summary>
    Public ReadOnly Property ReportType() As String
        Get

            Return msST03

        End Get
    End Property

End Class
