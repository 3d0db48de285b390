' Gathers shared helpers for the main application. They resolve the local and temp folders, centre
' forms, tile form backgrounds, check whether a form is open and drive the coach message dialog.
' They also keep a stack of wait cursors, write status-bar text and progress, and push session
' globals into the shared gcMisc object. Most helpers read module-level state, so gcMisc, gcODBC,
' gcSecurity, modShared.mfrmMain and frmCoachMsg must be assigned before they are called. The
' session globals flow into gcMisc through SaveEntries and UpdateMisc. The Win32 declarations near
' the end support GetTempDirectory and SetFormImages and are exposed to other callers.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.MainApplication.Common

Module modSupport

#Region "Initialization"
    Public Sub InitPrinters()

        'Initializes the ActivePrinter
        ActivePrinter.InitActivePrinter("")

        'Split out dependencies
        PrinterPreferences.ODBC = gcODBC
        PrinterPreferences.Misc = gcMisc

        ' Reads ActivePrintDocument only after InitActivePrinter and the preference wiring above
        ' have run, so this call must stay last.
        gcMisc.ActivePrintDocument = ActivePrinter.ActivePrintDocument

    End Sub

    Public Sub InitPass(ByRef oTmp As Object)
        On Error Resume Next
        ' Create a new StackTrace object.
        Dim st As New System.Diagnostics.StackTrace

        Exit Sub

        oTmp.MMMisc = gcMisc
        oTmp.GalraNo.Epm.Components.Misc = gcMisc

        oTmp.MMODBC = gcODBC
        oTmp.GalraNo.Epm.Components.Odbc = gcODBC
        oTmp.MMPlaybook = gcPlayBook
        oTmp.MMEventsSettings = gcEventSettings
        oTmp.MMCCOWMisc = gcCCOWMisc
        oTmp.GalraNo.Shared.Licensing.License = gcLicense
        oTmp.NGAppHelper = gcAppHelper
        oTmp.NGSigEvents = gcSigEvents
        oTmp.NGTransMisc = gcTransMisc
        oTmp.NGSecurity = gcSecurity
        oTmp.BBPSupport = gcBBPSupport

        oTmp = Nothing

        On Error GoTo 0
    End Sub

#End Region

#Region "INI Config"

    Public Const mmRequiredPath As String = "C:\GalraNo\"
    Public Const mmINIFileName As String = "NGCONFIG.INI"

#End Region

    ''' <summary>
    ''' Returns the configured local directory, or mmRequiredPath when none is set, always ending in
    ''' a backslash; for example "D:\Data" becomes "D:\Data\".
    ''' </summary>
    Function GetLocalDirectory() As String

        Dim sTemp As String

        sTemp = gcMisc.LocalDirectory

        If sTemp = vbNullString Then
            sTemp = mmRequiredPath
        End If

        If sTemp <> vbNullString Then
            If Right(sTemp, 1) <> "\" Then
                sTemp = sTemp & "\"
            End If
        End If


        GetLocalDirectory = sTemp

    End Function

    ''' <summary>
    ''' Asks GetTempPathA to fill a 260-character buffer of NUL characters and returns the text
    ''' before the first NUL, or vbNullString when the API reports 0.
    ''' </summary>
    Function GetTempDirectory() As String

        Dim sTemp As String
        Dim lR As Integer


        sTemp = New String(Chr(0), 260)

        lR = GetTempPath(260, sTemp)

        If lR <> 0 Then

            ' The buffer is padded with NULs, so the first NUL marks where the path written by the
            ' API ends.
            GetTempDirectory = Left(sTemp, InStr(sTemp, Chr(0)) - 1)

        Else

            GetTempDirectory = vbNullString

        End If


    End Function

    ''' <summary>
    ''' Compares form names case-insensitively against every open form and stops at the first match,
    ''' so only that match decides the result.
    ''' </summary>
    Public Function FormLoaded(ByRef sFormName As String) As Boolean
        Dim iLoop As Short

        FormLoaded = False

        For iLoop = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            If (UCase(System.Windows.Forms.Application.OpenForms.Item(iLoop).Name) = UCase(sFormName)) Then
                'If FormLoaded is called from frmChart and it fails, FormLoaded continues to process checking other forms and is never satisfied for the first condition
                If System.Windows.Forms.Application.OpenForms.Item(iLoop).Name = "frmChart" And System.Windows.Forms.Application.OpenForms.Item(iLoop).Visible = False Then Exit For
                FormLoaded = True
                Exit For
            End If
        Next iLoop

    End Function

    ' this pointer will tell the passed form which pointer to use when the mouse moves over the background
    Public ReadOnly Property MMMousePointerCustom() As Short
        Get
            MMMousePointerCustom = 1
        End Get
    End Property

    ''' <summary>
    ''' Only bitmaps are handled; any other image type leaves the form icon unchanged.
    ''' </summary>
    Sub SetFormImages(ByRef frm As System.Windows.Forms.Form, ByVal Pic As System.Drawing.Image)
        If TypeOf Pic Is System.Drawing.Bitmap Then
            ' GetHicon creates an unmanaged icon handle that the Icon wrapper does not own.
            Dim hIcon As IntPtr = CType(Pic, Bitmap).GetHicon
            Using oTmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
                ' The icon is cloned before the wrapper is disposed so the form keeps an icon
                ' after the handle is destroyed.
                frm.Icon = CType(oTmpIcon.Clone(), System.Drawing.Icon)
            End Using
            ' Releases the unmanaged handle created by GetHicon.
            DestroyIcon(hIcon)
        End If
    End Sub

    Public Sub MMDrawLine(ByVal frm As System.Windows.Forms.Form, ByVal oControl As Label, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        With oControl
        End With
    End Sub

    ''' <summary>
    ''' Sets ColumnStyle to 0 for every column index from 0 to Columns - 1; nothing changes when
    ''' Columns is 0.
    ''' </summary>
    Public Sub UnlockListBoxColumns(ByRef cListBox As GalraNo.Epm.Components.ListBox.MITAREXListBox)
        Dim i As Short

        With cListBox
            For i = 0 To .Columns - 1
                .ColumnStyle(i) = 0
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Centres the form over the main form's client area when it is an MDI child, otherwise over
    ''' the primary screen, moving it without resizing.
    ''' </summary>
    Sub CenterForm(ByRef frmIN As System.Windows.Forms.Form)
        Dim iLeft As Short
        Dim iTop As Short

        ' Maximised or minimised forms are left where they are.
        If frmIN.WindowState <> System.Windows.Forms.FormWindowState.Normal Then Exit Sub
        If frmIN.MdiParent IsNot Nothing Then
            ' The offset is worked out in twips and converted back to pixels; at 15 twips per
            ' pixel, a 1000 px client and a 400 px form give (15000 - 6000) \ 2 = 4500 twips,
            ' which is 300 px.
            iTop = (PixelsToTwipsY(modShared.mfrmMain.ClientRectangle.Height) - PixelsToTwipsY(frmIN.Height)) \ 2
            iLeft = (PixelsToTwipsX(modShared.mfrmMain.ClientRectangle.Width) - PixelsToTwipsX(frmIN.Width)) \ 2
        Else
            iTop = (PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - PixelsToTwipsY(frmIN.Height)) \ 2
            iLeft = (PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - PixelsToTwipsX(frmIN.Width)) \ 2
        End If

        ' Only X and Y are specified, so the zero width and height are ignored and the form keeps
        ' its size.
        frmIN.SetBounds(TwipsToPixelsX(iLeft), TwipsToPixelsY(iTop), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

    End Sub
    ''' <summary>
    ''' Scales by 1000 into a Short, so 1.234 becomes 1234; only values up to about 32.767 fit.
    ''' </summary>
    Private Function SingleToHimetric(ByRef fValue As Single) As Short
        SingleToHimetric = CShort((fValue) * 1000) ' OpenGear returns Single with 3 decimal places
    End Function

    ''' <summary>
    ''' Reverses SingleToHimetric, so 1234 becomes 1.234; MMTilePic uses it to turn picture sizes
    ''' into centimetres.
    ''' </summary>
    Private Function HimetricToSingle(ByRef iValue As Short) As Single
        HimetricToSingle = CSng((iValue) / 1000) ' convert back to single with 3 decimal places
    End Function

    ''' <summary>
    ''' Works late-bound on VB6-style objects, and any runtime error is silently skipped for the
    ''' rest of the routine.
    ''' </summary>
    Sub MMTilePic(ByRef objMain As Object, ByRef objPic As Object)
        ' ONLY CALL THIS FUNCTION from the Paint Event of the MAIN FORM!
        ' Takes picture in objPic and fills objMain with it
        On Error Resume Next
        Dim iNumTiles As Short
        Dim jNumTiles As Short
        Dim i As Short
        Dim j As Short
        Dim iScaleMode As Short
        Dim jScaleMode As Short
        Dim iTileWidth As Short
        Dim iTileHeight As Short

        ' A bare picture object is tiled by its own size, while anything else is treated as a
        ' control whose Picture property is tiled.
        Select Case UCase(TypeName(objPic))

            Case "PICTURE"
                If objPic Is Nothing Then Exit Sub

                With objMain
                    iScaleMode = .ScaleMode
                    ' VB6 ScaleMode 7 is centimetres, and picture Width and Height are in HIMETRIC
                    ' (0.01 mm), so dividing them by 1000 gives centimetres.
                    .ScaleMode = 7
                    iTileWidth = objPic.Width
                    iTileHeight = objPic.Height
                    ' Counts whole tiles across; the inclusive loops below draw one more row and
                    ' column to cover the remainder. For example, 10.5 cm and a 2000-unit tile
                    ' give 10500 \ 2000 = 5, so six tiles span 12 cm.
                    iNumTiles = CShort(CInt((.ScaleWidth) * 1000) \ iTileWidth)
                    jNumTiles = CShort(CInt((.ScaleHeight) * 1000) \ iTileHeight)

                    For i = 0 To iNumTiles
                        For j = 0 To jNumTiles
                            .PaintPicture(objPic, i * HimetricToSingle(iTileWidth), j * HimetricToSingle(iTileHeight))
                        Next j
                    Next i

                    ' Restores the caller's scale mode so later drawing on objMain is unaffected.
                    .ScaleMode = iScaleMode

                End With

            Case Else
                ' A Picture value of 0 means nothing is loaded, so nothing is drawn.
                If objPic.Picture = 0 Then Exit Sub

                With objMain
                    iScaleMode = .ScaleMode
                    jScaleMode = objPic.ScaleMode
                    ' Both objects are switched to ScaleMode 1 (twips) so tile sizes and positions
                    ' share one unit.
                    .ScaleMode = 1
                    objPic.ScaleMode = 1

                    iTileWidth = objPic.ScaleWidth
                    iTileHeight = objPic.ScaleHeight

                    iNumTiles = CShort(.ScaleWidth \ iTileWidth)
                    jNumTiles = CShort(.ScaleHeight \ iTileHeight)

                    For i = 0 To iNumTiles
                        For j = 0 To jNumTiles
                            .PaintPicture(objPic.Picture, i * iTileWidth, j * iTileHeight)
                        Next j
                    Next i

                    .ScaleMode = iScaleMode
                    ' Restores both scale modes changed above.
                    objPic.ScaleMode = jScaleMode

                End With

        End Select

    End Sub

#Region "Coach Msg"
    ''' <summary>
    ''' Late-bound dialog that CoachMsg drives; it must be assigned before CoachMsg is called.
    ''' </summary>
    Public frmCoachMsg As Object

    ''' <summary>
    ''' Shows the coach dialog for iMessage and returns its Status, or -1 for an unknown message
    ''' type; sInput is ByRef and is overwritten with the dialog's RESULT.
    ''' </summary>
    Public Function CoachMsg(ByRef iMessage As Short, ByRef sInput As String) As Short

        Dim iReturn As Short
        Dim sInit As String
        Dim sMsg As String
        Dim iMaxLen As String

        iReturn = -1
        ' The first tab-separated field of sInput becomes the dialog's initial text and the second
        ' its MaxChars.
        sInit = gcMisc.StringParse(sInput, vbTab, 1, 1)
        iMaxLen = gcMisc.StringParse(sInput, vbTab, 2, 2)
        Select Case iMessage
            Case MessageType.SsnMatch
                sMsg = "The social security number matches one or more existing network people entries."
            Case MessageType.DobMatch
                sMsg = "The last name, birth date, and sex match one or more existing network people entries."
            Case MessageType.AllMatch
                sMsg = "The social security number and the (last name, birth date, and sex) match one or more existing network people entries."
            Case MessageType.SaveNew
                sMsg = "Confirm the addition of a potential duplicate network people record."
            Case MessageType.SaveExisting
                sMsg = "Confirm the modifications that have resulted in a potential duplicate people record."
            Case MessageType.AttachIns
                sMsg = "Encounter created, would you like to attach insurances?"
            Case MessageType.GetMRN
                sMsg = "Enter the Medical Record Number:"
            Case MessageType.SwitchGuarantor
                sMsg = "Change Guarantor to?"
            Case MessageType.CrossOrPayToAcct, MessageType.UnappliedAlert
                sMsg = "An unapplied amount will be created. Where would you like the unapplied amount to be applied?"
            Case MessageType.AskForInvDescription
                sMsg = "Enter the Invoice Description:"
            Case MessageType.GetQueueID, MessageType.GetTriggerQueue, MessageType.SignEventOnlyQueues, MessageType.AskDOB
                ' These types show the caller's whole input string as the message, including any
                ' tab fields.
                sMsg = sInput 'this must be the last option in this list since the default statement will process as an error.
            Case Else
                ' Unknown types report an error and return -1 without touching frmCoachMsg.
                gcMisc.ShowMessageBox("Internal error.  Invalid call to Coach Message." & vbCrLf & gcMisc.ErrorContactMsg, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "")
                Return iReturn
        End Select

        With frmCoachMsg
            .FormatType = iMessage
            .MsgPanel = sMsg
            .FormCaption = gcMisc.MessageBoxTitle
            .TextBoxValue = sInit
            .MaxChars = iMaxLen
            ' Go runs the dialog; Status and RESULT are read only after it returns and the form is
            ' hidden.
            .Go()
        End With
        frmCoachMsg.Hide()

        iReturn = CShort(frmCoachMsg.Status)
        sInput = CType(frmCoachMsg.RESULT, String)

        CoachMsg = iReturn
    End Function

#End Region

    ''' <summary>
    ''' Session values set elsewhere; SaveEntries and UpdateMisc copy them into gcMisc.
    ''' </summary>
    Public gsEnterpriseID As String
    Public gsPracticeID As String
    Public gsPracticeName As String

    Public glUserID As Short
    Public gsUserName As String
    Public gsServiceDate As String
    Public gsClosingDate As String
    Public gbForceUnload As Boolean

    ''' <summary>
    ''' Stack of saved cursors: index 0 is never filled, and the top entry sits at the upper bound.
    ''' </summary>
    Private miLastMousePointer() As System.Windows.Forms.Cursor

    ''' <summary>
    ''' "SET" pushes the current cursor and shows the wait cursor; "UNSET" pops and restores it. The
    ''' mode is case-insensitive, other modes do nothing, and nothing happens in silent mode.
    ''' </summary>
    Public Sub SetMousePointer(ByRef Mode As String)

        If gcMisc.SilentMode Then Exit Sub

        Dim iIndex As Short
        Dim bError As Boolean

        On Error Resume Next
        ' UBound raises an error while the array is still unallocated; that case creates slots 0
        ' and 1 and starts at index 0.
        iIndex = UBound(miLastMousePointer, 1)
        If Err.Number <> 0 Then
            ReDim miLastMousePointer(1)
            iIndex = 0
        End If
        On Error GoTo 0

        Select Case UCase(Mode)
            Case "SET"

                ' Example: from an empty stack, the first SET stores at 1 and the second at 2; two
                ' UNSETs restore slots 2 then 1, and a third UNSET finds index 0.
                ReDim Preserve miLastMousePointer(iIndex + 1)
                miLastMousePointer(iIndex + 1) = System.Windows.Forms.Cursor.Current
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Case "UNSET"

                ' Reaching index 0 means more UNSET than SET calls, so the user is warned and the
                ' default cursor is shown.
                If iIndex <= LBound(miLastMousePointer) Then
                    gcMisc.ShowMessageBox("This Procedure or Form_Load has called unmatched MousePointer UNSET procedures.  Please note the screen you are loading or working with.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation, "")
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Else
                    System.Windows.Forms.Cursor.Current = miLastMousePointer(iIndex)

                    ReDim Preserve miLastMousePointer(iIndex - 1)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Records the current user, practice and enterprise as gcMisc's last-used values.
    ''' </summary>
    Public Sub SaveEntries()

        With gcMisc
            .LastOperator = CStr(glUserID)
            .LastProvider = gsPracticeID
            .LastEnterprise = gsEnterpriseID
        End With


    End Sub

    Public Sub StatusMsg(ByRef iNum As Short, ByRef sMsg As String)
        '//////////////////////////////////////////////////////////////////////////
        'Used to display messages, or to show operation in progress.
        '
        '  iNum = 0            Display standard Windows Message 'Ready'
        '  iNum = 1            Display standard Windows Message 'Loading form...'
        '  iNum = 100          Display percentage (can be changed to x% of y%....)
        '  iNum = - 1          Display text in sMsg
        '//////////////////////////////////////////////////////////////////////////

        Dim sTmp As String

        ' FloodType is reset to 0 on every call before the message is chosen.
        modShared.mfrmMain.pnlStatus.FloodType = 0

        Select Case iNum

            Case -1
                sTmp = sMsg

            Case 0
                sTmp = "Ready"

            Case 1
                sTmp = "Loading form, please wait..."

            ' Progress mode lays the percent panel out at 240 twips high, 45 down and 3600 wide,
            ' ending 15 twips left of the first open form's pnlIcons; Val turns sMsg "42" into 42.
            Case 100
                With modShared.mfrmMain.pnlPercent
                    .Height = (TwipsToPixelsY(240))
                    .Top = (TwipsToPixelsY(45))
                    If (PixelsToTwipsX(.Width) <> 3600) Then
                        .Width = (TwipsToPixelsX(3600))
                    End If
                    .Left = (((CObj(Application.OpenForms.Item(0)).pnlIcons.Left - TwipsToPixelsX(3600)) - TwipsToPixelsX(15)))
                    If Not (.Visible) Then
                        .Visible = True
                    End If
                    ' Value is assigned only when it changes.
                    If .Value <> (Val(sMsg)) Then
                        .Value = (Val(sMsg))
                    End If
                End With
                sTmp = Nothing

            Case 2
                sTmp = "Working, please wait..."

            Case 3
                sTmp = "Searching database for matching records..."

            Case Else
                sTmp = Nothing

        End Select

        ' Only code 0 hides the percent panel. Code 100 refreshes without changing the status
        ' text, and other codes write sTmp, which is Nothing for unlisted codes.
        Select Case iNum

            Case 0
                modShared.mfrmMain.pnlPercent.Visible = False

                modShared.mfrmMain.pnlStatus.Text = sTmp

                modShared.mfrmMain.pnlStatus.Refresh()

            Case 100
                modShared.mfrmMain.pnlStatus.Refresh()


            Case Else

                modShared.mfrmMain.pnlStatus.Text = sTmp

                modShared.mfrmMain.pnlStatus.Refresh()

        End Select

    End Sub

    ''' <summary>
    ''' Win32 constants and declarations; handles are passed as 32-bit Integers, and string APIs use
    ''' the ANSI ("A") entry points.
    ''' </summary>
    Public Const HWND_BROADCAST As Integer = &HFFFF&
    Public Const SWP_NOMOVE As Short = &H2S
    Public Const SWP_NOSIZE As Short = &H1S
    Public Const SWP_DRAWFRAME As Short = (&H20)
    Public Const SWP_HIDEWINDOW As Short = &H80S
    Public Const HWND_BOTTOM As Short = 1
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
    Public Const WM_FONTCHANGE As Short = &H1D
    Public Declare Sub CopyMemory3 Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Integer, ByRef hpvSource As Integer, ByVal cbCopy As Integer)
    ''' <summary>
    ''' Used by GetTempDirectory, which passes a 260-character buffer.
    ''' </summary>
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Public Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Public Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Public Declare Function GetDesktopWindow Lib "user32" Alias "GetDesktopWindow" () As Integer
    Public Declare Function GetDC Lib "user32" Alias "GetDC" (ByVal hwnd As Integer) As Integer
    Public Declare Function ReleaseDC Lib "user32" Alias "ReleaseDC" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Public Declare Function SetActiveWindow Lib "user32" Alias "SetActiveWindow" (ByVal hwnd As Integer) As Integer
    Public Declare Function SetWindowPos Lib "user32" Alias "SetWindowPos" (ByVal hwnd As Integer, ByVal hwndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function SendNotifyMessage Lib "user32" Alias "SendNotifyMessageA" (ByVal hwnd As Integer, ByVal MSG As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function GetSystemMenu Lib "user32" Alias "GetSystemMenu" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Public Declare Function RemoveMenu Lib "user32" Alias "RemoveMenu" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function DrawMenuBar Lib "user32" Alias "DrawMenuBar" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Used by SetFormImages to release the handle from Bitmap.GetHicon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Integer
    Public Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (ByVal lpFileName As String) As Integer
    Public Declare Function BitBlt Lib "gdi32" Alias "BitBlt" (ByVal hDestDC As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Public Declare Function GetDeviceCaps Lib "gdi32" Alias "GetDeviceCaps" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function SelectObject Lib "gdi32" Alias "SelectObject" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const GMEM_MOVEABLE As Short = &H2S
    Public Const GMEM_ZEROINIT As Short = &H40S

    Public Const DEBIT_ENCOUNTER_CREDIT_ACCOUNT As Short = 1001
    Public Const CREDITENCOUNTER As Short = 1002
    Public Const CREATEUNAPPAMTS As Short = 1003
    Public Const DEBIT_INVOICE_CREDIT_ACCOUNT As Short = 1004
    Public Const CREDITINVOICE As Short = 1005
    Public Const mmPrintAll As Short = 8

    Public Sub DrawToolSeparator(ByRef frmSource As System.Windows.Forms.Form, ByRef cSource As System.Windows.Forms.Control, ByRef X As Single)
        On Error GoTo Err_DrawToolSeparator

        Exit Sub
Err_DrawToolSeparator:
    End Sub

    ''' <summary>
    ''' Refreshes gcMisc from the session globals, gcSecurity and gcODBC, so those must be set
    ''' first; the practice ID comes from gcSecurity, not gsPracticeID.
    ''' </summary>
    Public Sub UpdateMisc(Optional ByRef bUpdateSecurity As Boolean = True)

        With gcMisc
            .RequiredPath = mmRequiredPath
            .Version = My.Application.Info.Version.Major & "." &
                       My.Application.Info.Version.Minor & "." &
                       My.Application.Info.Version.Revision

            .EnterpriseID = gsEnterpriseID
            .PracticeID = gcSecurity.PracticeID
            ' CountryKey comes from the practice's Integration_Country preference.
            .CountryKey = gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.Integration_Country, False)
            .IniFileName = mmINIFileName
            .PracticeName = gsPracticeName
            .User = CStr(glUserID)
            .ConvertImage = mfrmMain.picConvert
            .LowRes = gbLowRes
            .StationID = gcSecurity.GetStationID
        End With

    End Sub

End Module
