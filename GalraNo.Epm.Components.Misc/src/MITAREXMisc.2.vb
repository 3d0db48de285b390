' Holds session-wide settings, fixed code constants and small helpers for a class that can be used
' by reference across application domain boundaries because it inherits MarshalByRefObject. Most
' setters in the settings section save the trimmed value into IniFileName through IniHelper as
' well as caching it in a field, while Gamma, Brightness, Contrast and ServerDrive re-read their
' configuration on every get. Process and ReRaiseError depend on state set earlier on the same
' instance: the last SQL text and error, the silent-mode flag and the stored error fields.
' ClipText, the end-time functions and ComputeTimeDifference are stateless apart from ClipText's
' use of moConvertImage as a measuring surface.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Utilities
Imports VB = Microsoft.VisualBasic
Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject

    ''' <summary>
    ''' RepRole holds a role code that callers compare against RepRoleCentralPublisher ("CP") or
    ''' RepRoleSubscriber ("SUB"); the setter stores any string without checking it against either.
    ''' </summary>
    Public Property RepRole() As String
        Get
            Return msRepRole
        End Get
        Set(ByVal Value As String)
            msRepRole = Value
        End Set
    End Property

    Public ReadOnly Property RepRoleCentralPublisher() As String
        Get
            Return "CP"
        End Get
    End Property

    Public ReadOnly Property RepRoleSubscriber() As String
        Get
            Return "SUB"
        End Get
    End Property

    Public Property PackageVersion() As String
        Get
            Return msPackageVersion
        End Get
        Set(ByVal Value As String)
            msPackageVersion = Value
        End Set
    End Property

    Public Property PracticeName() As String
        Get
            Return msPracticeName
        End Get
        Set(ByVal Value As String)
            msPracticeName = Value
        End Set
    End Property

    Public Property IsReportServer() As Boolean
        Get
            Return mbIsReportServer
        End Get
        Set(ByVal Value As Boolean)
            mbIsReportServer = Value
        End Set
    End Property

    Public Property SilentMode() As Boolean
        Get
            Return mbSilentMode
        End Get
        Set(ByVal Value As Boolean)
            mbSilentMode = Value
        End Set
    End Property

    Public Property UnlimitedLicense() As Boolean
        Get
            Return mbUnlimitedLicense
        End Get
        Set(ByVal Value As Boolean)
            mbUnlimitedLicense = Value
        End Set
    End Property

    Public Property ServiceDate() As String
        Get
            Return msServiceDate
        End Get
        Set(ByVal Value As String)
            msServiceDate = Value
        End Set
    End Property

    Public Property SessionSettings() As Boolean
        Get
            Return mbSessionSettings
        End Get
        Set(ByVal Value As Boolean)
            mbSessionSettings = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return msUser
        End Get
        Set(ByVal Value As String)
            msUser = Value
        End Set
    End Property

    Public Property OverrideMemorizedDB() As Boolean
        Get
            Return mbOverrideMemorizedDB
        End Get
        Set(ByVal Value As Boolean)
            mbOverrideMemorizedDB = Value
        End Set
    End Property

    Public Property ConvertImage() As Object
        Get
            Return moConvertImage
        End Get
        Set(ByVal Value As Object)
            moConvertImage = Value
        End Set
    End Property

    ''' <summary>
    ''' The three recall-cancel plan codes are the single letters K, S and N; each getter returns
    ''' its literal, so these never change at run time.
    ''' </summary>
    Public ReadOnly Property RecallCancelPlanKept() As String
        Get
            Return "K"
        End Get
    End Property

    Public ReadOnly Property RecallCancelPlanScheduled() As String
        Get
            Return "S"
        End Get
    End Property

    Public ReadOnly Property RecallCancelPlanNeither() As String
        Get
            Return "N"
        End Get
    End Property

    Public Property LowRes() As Boolean
        Get
            Return mbLowRes
        End Get
        Set(ByVal Value As Boolean)
            mbLowRes = Value
        End Set
    End Property

    Public Property PaymentEntryAccountLimit() As Integer
        Get
            Return mlPayEntryAcctLimit
        End Get
        Set(ByVal Value As Integer)
            mlPayEntryAcctLimit = Value
        End Set
    End Property

    Public Property SingleSignOnParms() As String
        Get
            Return msSingleSignOnParms
        End Get
        Set(ByVal Value As String)
            msSingleSignOnParms = Value
        End Set
    End Property

    Public ReadOnly Property NotesClinical() As String
        Get
            Return "Notes"
        End Get
    End Property

    ''' <summary>
    ''' Write-only; Process is the reader of msLastSQL and msLastSQLError, putting the first 255
    ''' characters of each into its error dialogs, so a caller should set both before passing a
    ''' failing return code to Process.
    ''' </summary>
    Public WriteOnly Property LastSQL() As String
        Set(ByVal Value As String)
            msLastSQL = Value
        End Set
    End Property

    Public WriteOnly Property LastSQLError() As String
        Set(ByVal Value As String)
            msLastSQLError = Value
        End Set
    End Property

    ''' <summary>
    ''' Short codes -1, 1, 2 and 3 distinguish the note word-processor choices; callers compare a
    ''' stored setting against these properties rather than against the bare numbers.
    ''' </summary>
    Public ReadOnly Property mmNoteWPNoOLENotes() As Short
        Get
            Return -1
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWord() As Short
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWordPad() As Short
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWordViewer() As Short
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Letter-type identifiers are fixed uppercase strings used as keys; changing any of them
    ''' breaks matching against values already stored under the old text.
    ''' </summary>
    Public ReadOnly Property mmLtrTypeApptRemindID() As String
        Get
            Return "FTAPPTREMIND"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetFirstID() As String
        Get
            Return "FTBDGTFIRST"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetNormalID() As String
        Get
            Return "FTBDGTNORMAL"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetFinalID() As String
        Get
            Return "FTBDGTFINAL"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetDeliquentID() As String
        Get
            Return "FTBDGTDLQNT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetDefunctID() As String
        Get
            Return "FTBDGTDFNCT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetUnderpayID() As String
        Get
            Return "FTBDGTUNDER"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetMissedID() As String
        Get
            Return "FTBDGTMISSD"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeDemandAcctID() As String
        Get
            Return "FTDEMANDACCT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeDemandVisitID() As String
        Get
            Return "FTDEMANDVIST"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeRecallID() As String
        Get
            Return "FTRECALLLTR"
        End Get
    End Property

    ''' <summary>
    ''' Only a setter exists, so msDate can be read only by other code of this class.
    ''' </summary>
    Public WriteOnly Property TodaysDate() As String
        Set(ByVal Value As String)
            msDate = Value
        End Set
    End Property

    Public ReadOnly Property ErrorContactMsg() As String
        Get
            Return "Please contact technical support."
        End Get
    End Property

    Public ReadOnly Property mmChartNoteEligibility() As String
        Get
            Return "Eligibility Results"
        End Get
    End Property

    Public ReadOnly Property mmChartNoteReferral() As String
        Get
            Return "Referral Results"
        End Get
    End Property

    ''' <summary>
    ''' The setter both caches the value and writes its trimmed form to key Send_File in section
    ''' ClaimS of IniFileName; the getter returns only the cached field, so an INI change made
    ''' elsewhere is not seen here until the field is reloaded.
    ''' </summary>
    Public Property SendFile() As String
        Get
            Return msSendFile
        End Get
        Set(ByVal Value As String)
            msSendFile = Value
            ' Only the INI copy is trimmed; the cached field keeps any leading or trailing spaces
            ' the caller passed.
            IniHelper.WriteString("ClaimS", "Send_File", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property DefaultPrinter() As String
        Get
            Return msDefaultPrinter
        End Get
        Set(ByVal Value As String)
            msDefaultPrinter = Value
        End Set
    End Property

    Public Property ActivePrintDocument() As PrintDocument
        Get
            Return _ActivePrintDocument
        End Get
        Set(ByVal Value As PrintDocument)
            _ActivePrintDocument = Value
        End Set
    End Property

    ''' <summary>
    ''' The client name is computed once and cached in _PrinterClientName: first the
    ''' terminal-session client name from WTSClientInformation, then, if that is empty, the local
    ''' computer name.
    ''' </summary>
    Public ReadOnly Property PrinterClientName() As String
        Get
            If String.IsNullOrEmpty(_PrinterClientName) Then
                Dim oClientInfo As WTSClientInformation
                oClientInfo = New WTSClientInformation(Me)
                oClientInfo.LoadClientInfo()
                _PrinterClientName = oClientInfo.ClientName
                ' An empty client name means no remote client was reported, so the local machine
                ' name is used as the printer client.
                If String.IsNullOrEmpty(_PrinterClientName) Then
                    _PrinterClientName = Windows.Forms.SystemInformation.ComputerName
                End If
            End If
            Return _PrinterClientName
        End Get
    End Property

    Public Property ClaimWriteSize() As Short
        Get
            Return miClaimWriteSize
        End Get
        Set(ByVal Value As Short)
            miClaimWriteSize = Value
        End Set
    End Property

    ''' <summary>
    ''' The acknowledgement file name is written through to section ACK_POSTING, following the same
    ''' cache-plus-INI pattern as SendFile.
    ''' </summary>
    Public Property AckFileName() As String
        Get
            Return msAckFileName
        End Get
        Set(ByVal Value As String)
            msAckFileName = Value
            IniHelper.WriteString("ACK_POSTING", "AckFilename", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property LastSelectedDirectory() As String
        Get
            Return msLastSelectedDirectory
        End Get
        Set(ByVal Value As String)
            msLastSelectedDirectory = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastSelectedDirectory", Trim(Value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' The last acquire profile falls back to "Scanner" when nothing is stored.
    ''' </summary>
    Public Property LastAquireProfile() As String
        Get
            ' In VB a string compared with = Nothing is also True for "", so an empty value reads
            ' back as "Scanner"; the default is only cached, never written to the INI file.
            If msLastAquireProfile = Nothing Then
                msLastAquireProfile = "Scanner"
            End If
            Return msLastAquireProfile
        End Get
        Set(ByVal Value As String)
            msLastAquireProfile = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastAquireProfile", Trim(Value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' ServerDrive is not cached: every get re-reads ENVIRONMENT/ServerDrive and returns "C:\" when
    ''' the key is absent.
    ''' </summary>
    Public ReadOnly Property ServerDrive() As String
        Get
            Return IniHelper.ReadNgConfigString("ENVIRONMENT", "ServerDrive", "C:\")
        End Get
    End Property

    Public Property LastScanTemplate() As String
        Get
            Return msLastScanTemplate
        End Get
        Set(ByVal Value As String)
            msLastScanTemplate = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastScanTemplate", Trim(Value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' CStr of a Boolean saves the text "True" or "False" under ICS_SETTINGS/NonPersonSearch.
    ''' </summary>
    Public Property ICSNonPersonSearch() As Boolean
        Get
            Return mbNonPersonSearch
        End Get
        Set(ByVal Value As Boolean)
            mbNonPersonSearch = Value
            IniHelper.WriteString("ICS_SETTINGS", "NonPersonSearch", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property ScaleToGray() As Boolean
        Get
            Return mbScaleToGray
        End Get
        Set(ByVal Value As Boolean)
            mbScaleToGray = Value
            IniHelper.WriteString("ICS_SETTINGS", "ScaleToGray", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property LastImageState() As String
        Get
            Return msLastImageState
        End Get
        Set(ByVal Value As String)
            msLastImageState = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastImageState", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property SecondaryAdj() As String
        Get
            Return msSecondaryAdj
        End Get
        Set(ByVal Value As String)
            msSecondaryAdj = Value
            IniHelper.WriteString("ERA_POSTING", "SecondaryAdj", Trim(Value), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Each get re-reads Gamma from the INI file with a default of "1.4"; Val returns 0 for text
    ''' that does not begin with a number, so a damaged entry yields a gamma of 0.
    ''' </summary>
    Public Property Gamma() As Double
        Get
            mdGamma = Val(IniHelper.ReadString("ICS_SETTINGS", "Gamma", "1.4", IniFileName))
            Return mdGamma
        End Get
        Set(ByVal Value As Double)
            ' mdGamma is not updated here; the getter overwrites it from the INI file on every
            ' read, so the new value shows up on the next get.
            IniHelper.WriteString("ICS_SETTINGS", "Gamma", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property Brightness() As Double
        Get
            ' Brightness and Contrast follow the same re-read pattern as Gamma, each with a
            ' default of "1".
            mdBrightness = Val(IniHelper.ReadString("ICS_SETTINGS", "Brightness", "1", IniFileName))
            Return mdBrightness
        End Get
        Set(ByVal Value As Double)
            mdBrightness = Value
            IniHelper.WriteString("ICS_SETTINGS", "Brightness", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property Contrast() As Double
        Get
            mdContrast = Val(IniHelper.ReadString("ICS_SETTINGS", "Contrast", "1", IniFileName))
            Return mdContrast
        End Get
        Set(ByVal Value As Double)
            mdContrast = Value
            IniHelper.WriteString("ICS_SETTINGS", "Contrast", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Unlike Gamma, Brightness and Contrast, the getter returns only the cached field and does not
    ''' re-read the INI file.
    ''' </summary>
    Public Property GrayThreshold() As Double
        Get
            Return mdGrayThreshold
        End Get
        Set(ByVal Value As Double)
            mdGrayThreshold = Value
            IniHelper.WriteString("ICS_SETTINGS", "GrayThreshold", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    ''' <summary>
    ''' Form print offsets are kept as strings and saved under a separate INI section for each form
    ''' (ADA06Settings, UB04Settings, CMS1500Settings); no numeric check is made on them.
    ''' </summary>
    Public Property ADA06XOffset() As String
        Get
            Return msADA06XOffSet
        End Get
        Set(ByVal Value As String)
            msADA06XOffSet = Value
            IniHelper.WriteString("ADA06Settings", "XOffset", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property ADA06YOffset() As String
        Get
            Return msADA06YOffSet
        End Get
        Set(ByVal Value As String)
            msADA06YOffSet = Value
            IniHelper.WriteString("ADA06Settings", "YOffset", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property UB04XOffSet() As String
        Get
            Return msUB04XOffSet
        End Get
        Set(ByVal Value As String)
            msUB04XOffSet = Value
            IniHelper.WriteString("UB04Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property UB04YOffSet() As String
        Get
            Return msUB04YOffSet
        End Get
        Set(ByVal Value As String)
            msUB04YOffSet = Value
            IniHelper.WriteString("UB04Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property CMS1500XOffSet() As String
        Get
            Return msCMS1500XOffSet
        End Get
        Set(ByVal Value As String)
            msCMS1500XOffSet = Value
            IniHelper.WriteString("CMS1500Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property CMS1500YOffSet() As String
        Get
            Return msCMS1500YOffSet
        End Get
        Set(ByVal Value As String)
            msCMS1500YOffSet = Value
            IniHelper.WriteString("CMS1500Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property IsOpkRetailFormula() As Boolean
        Get
            Return mbOptikRetailFormula
        End Get
        Set(ByVal Value As Boolean)
            mbOptikRetailFormula = Value
        End Set
    End Property

    ''' <summary>
    ''' Re-raises the stored error only in silent mode, where no dialog has shown it; outside silent
    ''' mode the call does nothing and the caller's own handler deals with the error.
    ''' </summary>
    Public Sub ReRaiseError()
        '*Summary     :This sub calls Err.Raise if we are not showing errors to user
        '*Errors      : None
        '*Created     : 6/12/2008

        If mbSilentMode Then
            ' Dont use Err.Raise if not in silent mode..."On Error Goto" will deal with it!!
            If mlErrorNumber Then
                ' The If test is True for any nonzero mlErrorNumber, so a zero error number raises
                ' nothing; the raised error carries the saved source, description, help file and
                ' help context.
                Call Err.Raise(mlErrorNumber, msErrorSource, msErrorDescription, msErrorHelpfile, mlErrorHelpContext)

            End If
        End If


    End Sub

    ''' <summary>
    ''' Works out the longest form of sText that fits the control's width, adding "..." when text is
    ''' cut, by measuring with a Graphics drawn from moConvertImage's window handle and set to the
    ''' control's font.
    ''' </summary>
    Public Function ClipText(ByRef sText As String, ByRef oTextField As Object) As String
        '$************************************************
        '* Purpose: To clip the characters at the end of
        '* text strings which will not fit inside the
        '* size of the frame where they will be placed.
        '* Used for the very long provider names, client
        '* names, etc.
        '*
        '* Assumptions:
        '*  Make sure Autosize is turned off.
        '*
        '* Parameters:
        '*   sText - the text string to be evaluated
        '*   oTextField - the text field control (could
        '*       be text box or label
        '*
        '* Returns:  The text string that will fit
        '************************************************
        Dim oStringFormat As Drawing.StringFormat = Drawing.StringFormat.GenericTypographic
        Dim iAdjWidth As Short
        Dim iTotalStringLen As Short
        Dim iStringLength As Integer
        Dim sTempString As String
        Dim TempLabel As Windows.Forms.Control

        ' oTextField must be a Windows Forms control, since its Width is read through TempLabel
        ' for the measuring layout width.
        TempLabel = oTextField

        ClipText = Nothing
        ' Radio buttons lose 33 units of usable width; for example a radio button 150 wide clips
        ' at 117.
        If UCase(TypeName(oTextField)) = "RADIOBUTTON" Then
            iAdjWidth = -33 'minor adjustment needed for radio buttons (width
        Else                 'of surrounding box is a little shorter than the
            iAdjWidth = 0    'clickable area of the button.
        End If

        ' With no measuring surface assigned, the text is returned unchanged, never clipped.
        If moConvertImage Is Nothing Then
            ClipText = sText
            Exit Function
        End If

        With moConvertImage
            Dim iTooWide As Short
            Dim iOneDotWide As Short
            Dim iLength As Short
            Dim sFontName As Drawing.Font

            ' The surface's own font is saved so that every return path below can restore it after
            ' measuring with the target control's font.
            sFontName = .Font
            .Font = oTextField.Font
            ' The Using block disposes the Graphics even when an Exit Function inside it returns
            ' early.
            Using oGraphics As Drawing.Graphics = Drawing.Graphics.FromHwnd(.handle)
                iTooWide = oTextField.Width + iAdjWidth 'Allow for inside spacing of the box.  (There is a tiny bit on each side.)
                ' Measuring with a layout width of twice the control width keeps wrapping out of
                ' the measurement for any text up to that width, so the result can be compared
                ' directly with iTooWide.
                iStringLength = oGraphics.MeasureString(sText, .font, TempLabel.Width * 2, oStringFormat).Width
                iOneDotWide = oGraphics.MeasureString("...", .font, TempLabel.Width * 2, oStringFormat).Width
                If iStringLength <= iTooWide Then
                    .Font = sFontName
                    ClipText = sText
                    Exit Function
                ElseIf iOneDotWide > iTooWide Then
                    .Font = sFontName
                    ClipText = ""
                    Exit Function
                Else
                    iTotalStringLen = Len(sText)
                    sTempString = sText
                    ' Drops one character at a time from the end and stops at the first, and
                    ' therefore longest, prefix whose width plus the ellipsis fits.
                    For iLength = iTotalStringLen To 1 Step -1
                        sTempString = VB.Left(sTempString, Len(sTempString) - 1)
                        ' This measurement uses the default string format, unlike the two
                        ' GenericTypographic measurements above.
                        iStringLength = oGraphics.MeasureString(sTempString, .font).Width 'fix for bug#2587
                        ' Example: a label 100 wide whose text measures 140 and "..." measures 12
                        ' keeps losing characters until the prefix measures 88 or less, then gets
                        ' "..." added.
                        If iStringLength + iOneDotWide <= iTooWide Then
                            sTempString = sTempString & "..."
                            Exit For
                        End If
                    Next
                    .Font = sFontName
                    ClipText = sTempString
                End If
            End Using
        End With
    End Function
    ''' <summary>
    ''' Turns a database return code into the value the caller acts on, showing a critical dialog
    ''' for failures; the result starts out equal to iReturnCode, and iReturnCode itself is not
    ''' changed.
    ''' </summary>
    Public Function Process(ByRef iReturnCode As Short) As Short
        '*Summary     :This function handles database anamolies and errors
        '*Errors      : None
        '*Modified    : (8/25/09)Added code to raise Err object when Case 0

        Process = iReturnCode

        Select Case iReturnCode

            ' Codes -1 and -2 have no body, so they return unchanged without any dialog.
            Case -1
                ' user canceling/aborting
                ' is not an error
                ' or
                ' Allows user to abort processing by the system

            Case -2

            ' A code of 0 shows the connection-interrupted dialog and then raises error 50000, so
            ' control passes to the caller's error handler instead of returning the dialog result.
            Case 0
                ' No open connection
                Process = ShowMessageBox("Database connection has been interrupted." & "  " & "Please attempt to restart the application." & "  " & "If you cannot continue, please call your System Administrator or Help Desk." & vbCrLf & vbCrLf & "SQL = " & VB.Left(msLastSQL, 255) & vbCrLf & "Error message = " & VB.Left(msLastSQLError, 255), MsgBoxStyle.Critical, "")
                Err.Raise(50000)

            ' Codes 10, 11 and any unlisted code share the same syntax-error dialog and also end
            ' in error 50000.
            Case 10
                ' No records returned from db,
                Process = ShowMessageBox("" & "A database call has used incorrect syntax" & " " & "resulting in an error." & vbCrLf & vbCrLf & "SQL = " & VB.Left(msLastSQL, 255) & vbCrLf & vbCrLf & "Error message = " & VB.Left(msLastSQLError, 255), MsgBoxStyle.Critical, "")
                Err.Raise(50000)

            Case 11

                ' Invalid parameter list during DB call
                Process = ShowMessageBox("" & "A database call has used incorrect syntax" & " " & "resulting in an error." & vbCrLf & vbCrLf & "SQL = " & VB.Left(msLastSQL, 255) & vbCrLf & vbCrLf & "Error message = " & VB.Left(msLastSQLError, 255), MsgBoxStyle.Critical, "")
                Err.Raise(50000)

            ' -1500 is passed back as is; 2627, 1 and 9 all come back as 9, so Process(2627)
            ' returns 9 with no dialog.
            Case -1500

                Return -1500

            Case 2627

                Return 9

            Case 1

                Return 9

            Case 9

                Return 9

            Case Else
                Process = ShowMessageBox("" & "A database call has used incorrect syntax" & " " & "resulting in an error." & vbCrLf & vbCrLf & "SQL = " & VB.Left(msLastSQL, 255) & vbCrLf & vbCrLf & "Error message = " & VB.Left(msLastSQLError, 255), MsgBoxStyle.Critical, "")
                Err.Raise(50000)

        End Select

    End Function

    ''' <summary>
    ''' Adds ID minutes to an HHMM start time and returns the new HHMM string; sTime is read as its
    ''' first two and last two characters.
    ''' </summary>
    Public Function ComputeEndTime(ByRef sTime As String, ByRef ID As Short) As String
        '*Summary     : This function computes the end time to put in UTB042. It is based on
        '*             : converting a time variable to minutes by parsing out hh & mm - converting
        '*             : the service length to minutes based on a 1 hr scale - dividing the
        '*             : result by 60 to get the relative hour portion and dividing the
        '*             : remainder by 60 to get the relative minute portion of the end time and
        '*             : finally adding the hour portion to the start time hh to get the new time
        '*Errors      : None
        '*Created     : 3/14/01
        On Error GoTo ErrHandler

        ' Fixed-length strings of two characters hold the hour and minute, so an hour of 100 or
        ' more is cut to its first two digits.
        Dim sHour As New VB6.FixedLengthString(2)
        Dim sMinute As New VB6.FixedLengthString(2)

        ' Example: "0945" with ID 50 gives hour 9 + Int(50/60) + Int((45+50)/60) = 10 and minute
        ' 95 Mod 60 = 35, so "1035"; hours do not wrap at 24, so "2330" plus 90 gives "2500".
        sHour.Value = CStr(VB6.Format(Val(VB.Left(Trim(sTime), 2)) + Int(ID / 60) + Int((Val(VB.Right(Trim(sTime), 2)) + (ID Mod 60)) / 60), "00"))
        sMinute.Value = CStr(VB6.Format((Val(VB.Right(Trim(sTime), 2)) + (ID Mod 60)) Mod 60, "00"))
        ComputeEndTime = sHour.Value & sMinute.Value
        Exit Function

' Any error lands here and the function returns Nothing.
ErrHandler:
    End Function

    ''' <summary>
    ''' Same arithmetic as ComputeEndTime, but ID is a Long and the hour is a plain String, so
    ''' durations of many days keep every hour digit.
    ''' </summary>
    Public Function ComputeEndTime30DayIntervalHack(ByRef sTime As String, ByRef ID As Long) As String
        '*Summary     : This function computes the end time to put in UTB042. It is based on
        '*             : converting a time variable to minutes by parsing out hh & mm - converting
        '*             : the service length to minutes based on a 1 hr scale - dividing the
        '*             : result by 60 to get the relative hour portion and dividing the
        '*             : remainder by 60 to get the relative minute portion of the end time and
        '*             : finally adding the hour portion to the start time hh to get the new time
        '*Errors      : None
        '*Created     : 3/14/01

        Dim sHour As String
        Dim sMinute As New VB6.FixedLengthString(2)

        ' Example: "0800" with ID 43200 gives hour 8 + 720 + 0 = 728 and minute 00, so "72800";
        ' CDbl throws on non-numeric text, and there is no handler here to catch it.
        sHour = CStr(VB6.Format(CDbl(VB.Left(Trim(sTime), 2)) + Int(ID / 60) + Int((CDbl(VB.Right(Trim(sTime), 2)) + (ID Mod 60)) / 60), "00"))
        sMinute.Value = CStr(VB6.Format((CDbl(VB.Right(Trim(sTime), 2)) + (ID Mod 60)) Mod 60, "00"))
        ComputeEndTime30DayIntervalHack = sHour & sMinute.Value

    End Function

    ''' <summary>
    ''' Returns the minutes from sTime1 to sTime2 as a string, negative when sTime2 is earlier; both
    ''' times must be four-digit HHMM values, because "930" would be read as hour 93 and minute 30.
    ''' </summary>
    Public Function ComputeTimeDifference(ByRef sTime1 As String, ByRef sTime2 As String) As String
        '*Summary     : This function computes the difference between two times s1 - s2. It is based
        '*             : converting two times to minutes by parsing out hh & mm - computing the
        '*             : difference between the two minutes only
        '*Errors      : None
        '*Created     : 3/14/01

        Dim sT1Hour As New VB6.FixedLengthString(2)
        Dim sT2Hour As New VB6.FixedLengthString(2)
        Dim sT1Minute As New VB6.FixedLengthString(2)
        Dim sT2Minute As New VB6.FixedLengthString(2)

        sT1Hour.Value = VB.Left(Trim(sTime1), 2)
        sT2Hour.Value = VB.Left(Trim(sTime2), 2)
        sT1Minute.Value = VB.Right(Trim(sTime1), 2)
        sT2Minute.Value = VB.Right(Trim(sTime2), 2)
        ' Example: "0930" and "1115" give (11*60+15) - (9*60+30) = 675 - 570 = "105".
        ComputeTimeDifference = CStr((Val(sT2Hour.Value) * 60) + Val(sT2Minute.Value) - ((Val(sT1Hour.Value) * 60) + Val(sT1Minute.Value)))

    End Function


End Class
