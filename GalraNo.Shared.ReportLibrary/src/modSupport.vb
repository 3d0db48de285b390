' Shared support for the report library: global enterprise, practice, user and report context,
' Win32 declarations and message constants, and small helpers for centering forms, filtering
' numeric keystrokes, packing 16-bit words and scrolling list views. UpdateMisc copies the globals
' into the shared gobjMisc object and reads a control from the filter form held by
' FormReportFilter, so that property must be set first. The list-view helpers send LVM_ messages
' through SendMessage. ListView_SetTopIndex combines two of those messages with EnsureVisible
' calls to bring a chosen row to the top.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module modSupport
    '********************************************************************************
    '   Module: modSupport
    ' Function: Support functions
    '********************************************************************************

    ' public variables
    Public gsEnterpriseID As String
    Public gsEnterpriseName As String
    Public gsPracticeID As String
    Public gsPracticeName As String
    ''' <summary>
    ''' Short user id; UpdateMisc passes it to gobjMisc.User as text.
    ''' </summary>
    Public glUserID As Short
    Public gsUserName As String
    Public gsReportTypeID As String
    Public gsReportTypeDesc As String
    Public gsReportID As String
    Public gsReportDesc As String
    Public gbEnterpriseLevel As Boolean
    Public gsServiceDate As String
    Public gsClosingDate As String 'closing date for the enterprise report
    Public gbForceUnload As Boolean

    Public gbTaskMode As Boolean
    ' Variables...
    Public glNGApplication As Integer

    Public Enum TaskModes
        ngModeNone = 0
        ngModeNew = 1
        ngModeOpen = 2
    End Enum

    '*****************
    'Common Constants
    '*****************

    Public Const SWP_DRAWFRAME As Short = &H20s
    Public Const SWP_HIDEWINDOW As Short = &H80s
    Public Const HWND_BOTTOM As Short = 1
    Public Const WM_FONTCHANGE As Short = &H1Ds
    Public Const HWND_BROADCAST As Integer = &HFFFF

    Private miLastMousePointer() As Short
    ''' <summary>
    ''' Backing field of FormReportFilter; UpdateMisc reads its picConvert control.
    ''' </summary>
    Private mfrmReportFilter As frmReportFilter

    'copies data between Variant structures.
    Declare Sub CopyMemory Lib "kernel32"  Alias "RtlMoveMemory"(ByRef Destination As Short, ByRef Source As Integer, ByVal Length As Integer)
    Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer
    Declare Function GetTempPath Lib "kernel32"  Alias "GetTempPathA"(ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer ' frees memory
    Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Declare Function GetDesktopWindow Lib "user32" () As Integer
    Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Integer) As Integer
    Declare Function SendMessage Lib "user32"  Alias "SendMessageA"(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Declare Function SetActiveWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal CX As Integer, ByVal CY As Integer, ByVal wFlags As Integer) As Integer
    Declare Function AddFontResource Lib "gdi32"  Alias "AddFontResourceA"(ByVal lpFileName As String) As Integer
    Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
    Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer

    '************************
    'Common Windows Constants
    '************************

    Private Const mmRequiredPath As String = "C:\GalraNo\"
    Public Const mmINIFileName As String = "NGCONFIG.INI"
    Public Const mmErrorContactMsg As String = "Please contact technical support."

    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const GMEM_MOVEABLE As Short = &H2s
    Public Const GMEM_ZEROINIT As Short = &H40s
    Public Const LB_ITEMFROMPOINT As Integer = &H1A9

    Public Const LVM_FIRST As Short = &H1000s
    ''' <summary>
    ''' List-view message ids are offsets from LVM_FIRST (&amp;H1000): LVM_GETTOPINDEX is 4096 + 39
    ''' = 4135, and LVM_GETCOUNTPERPAGE is 4136.
    ''' </summary>
    Public Const LVM_GETTOPINDEX As Integer = LVM_FIRST + 39
    Public Const LVM_GETCOUNTPERPAGE As Integer = LVM_FIRST + 40
    Public Const LB_FINDSTRING As Short = &H18Fs
    Public Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 54
    Public Const LVM_GETEXTENDEDLISTVIEWSTYLE As Integer = LVM_FIRST + 55
    Public Const LVM_SETSELECTIONMARK As Integer = LVM_FIRST + 67
    Public Const LVM_SETBKCOLOR As Integer = LVM_FIRST + 1
    Public Const LVM_SETHOTITEM As Integer = LVM_FIRST + 60
    Public Const LVS_EX_FULLROWSELECT As Short = &H20s
    ''' <summary>
    ''' These are the special hWndInsertAfter values for SetWindowPos, and the SWP_ flags choose
    ''' which of its position and size arguments are ignored.
    ''' </summary>
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
    Public Const SWP_NOMOVE As Short = &H2s
    Public Const SWP_NOSIZE As Short = 1


    '*******************
    'Common Structures
    '*******************

    Public Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure


    ''' <summary>
    ''' Centers a form on the primary screen by working in twips: it takes half the difference
    ''' between the screen size and the form size, converts that back to pixels and applies only X
    ''' and Y. At 15 twips per pixel, a 1024-pixel screen and a 400-pixel form give (15360 - 6000) \
    ''' 2 = 4680 twips, which is 312 pixels. X and Y are Short, so each offset has to stay within
    ''' 32767 twips.
    ''' </summary>
    Public Sub CenterForm(ByRef frmIN As System.Windows.Forms.Form)

        Dim X, Y As Short

        ' Minimized or maximized forms are left where they are.
        If frmIN.WindowState <> System.Windows.Forms.FormWindowState.Normal Then Exit Sub

        ' This is required by the Filter Forms
        Y = (VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(CInt(frmIN.Height))) \ 2
        X = (VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(CInt(frmIN.Width))) \ 2
        frmIN.SetBounds(VB6.TwipsToPixelsX(X), VB6.TwipsToPixelsY(Y), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

    End Sub

    Public Sub SaveEntries()
        ' Save the last selected Provider and Operator in System.ini
        With gobjMisc
            .LastOperator = gsUserName
            .LastProvider = gsPracticeID
        End With
    End Sub

    Public Sub UpdateMisc(Optional ByRef bUpdateSecurity As Boolean = True)
        With gobjMisc
            .RequiredPath = mmRequiredPath
            .Version = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
            .EnterpriseID = gsEnterpriseID
            .PracticeID = gsPracticeID
            .IniFileName = mmINIFileName
            .PracticeName = gsPracticeName
            .User = CStr(glUserID)
            .ConvertImage = mfrmReportFilter.Controls.Item("picConvert")
            .LowRes = gbLowRes
        End With
    End Sub
    ''' <summary>
    ''' Returns the key code unchanged for digits (48 to 57), backspace (8) and Enter (13). Any
    ''' other key returns 0; for example, 'a' (97) gives 0, so a caller that assigns the result back
    ''' to KeyAscii discards that key.
    ''' </summary>
    Public Function CheckNumeric(ByRef KeyAscii As Short) As Short
        If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) Then
            If KeyAscii = 8 Or KeyAscii = 13 Then
                'pass key
                CheckNumeric = KeyAscii
            Else
                CheckNumeric = 0
            End If
        Else
            CheckNumeric = KeyAscii
        End If

    End Function

    ''' <summary>
    ''' Copies the first two bytes of dwValue, which on little-endian Windows are the low 16 bits,
    ''' into a signed Short: &amp;H12345678 gives &amp;H5678, and &amp;H0001FFFF gives -1.
    ''' </summary>
    Public Function LoWord(ByRef dwValue As Integer) As Short
        Dim wValue As Short

        wValue = 0
        CopyMemory(wValue, dwValue, 2)
        LoWord = wValue

    End Function

    ''' <summary>
    ''' Builds a 32-bit value from the low words of both arguments, shifting the high word by
    ''' multiplying it by 65536. For example, wLow 10 and wHigh 20 give 20 * 65536 Or 10 = 1310730.
    ''' </summary>
    Public Function MAKELONG(ByRef wLow As Integer, ByRef wHigh As Integer) As Integer
        MAKELONG = LoWord(wLow) Or (65536 * LoWord(wHigh))
    End Function

    Public Function MAKELPARAM(ByRef wLow As Integer, ByRef wHigh As Integer) As Integer
        MAKELPARAM = MAKELONG(wLow, wHigh)
    End Function

    ''' <summary>
    ''' Returns the index of the first visible list-view row.
    ''' </summary>
    Private Function ListView_GetTopIndex(ByRef hwndlv As Integer) As Integer
        ListView_GetTopIndex = SendMessage(hwndlv, LVM_GETTOPINDEX, 0, 0)
    End Function

    ''' <summary>
    ''' Returns how many rows fit fully in the list view's visible area.
    ''' </summary>
    Private Function ListView_GetVisibleCount(ByVal hwndlv As Integer) As Integer
        ListView_GetVisibleCount = SendMessage(hwndlv, LVM_GETCOUNTPERPAGE, 0, 0)
    End Function

    Public Function ListView_SetSelectionMark(ByRef lv As System.Windows.Forms.ListView, ByRef itemIndex As Integer) As Integer
        ListView_SetSelectionMark = SendMessage(lv.Handle.ToInt32, LVM_SETSELECTIONMARK, 0, itemIndex)
    End Function

    Public Function ListView_SetBkColor(ByRef lv As System.Windows.Forms.ListView, ByRef clrBk As Integer) As Integer
        ListView_SetBkColor = SendMessage(lv.Handle.ToInt32, LVM_SETBKCOLOR, 0, clrBk)
    End Function

    Public Function ListView_SetHotItem(ByRef lv As System.Windows.Forms.ListView, ByRef itemIndex As Integer) As Integer
        ListView_SetHotItem = SendMessage(lv.Handle.ToInt32, LVM_SETHOTITEM, itemIndex, 0)
    End Function

    ''' <summary>
    ''' Scrolls so that itemToTop becomes the first visible row and returns the new top index plus
    ''' one; itemToTop must be a valid item index. If the target is at or above the current top,
    ''' EnsureVisible on it scrolls up to it. If the target is off-screen below, or near the end,
    ''' the row visi - 1 further down (or the last row) is made visible, so the target lands on top.
    ''' Otherwise the target is already on screen: with 100 rows, 10 per page, top 20 and target 25,
    ''' the code scrolls to row 99 (top 90), and the recursive call then scrolls up to put row 25 on
    ''' top, returning 26.
    ''' </summary>
    Public Function ListView_SetTopIndex(ByRef lv As System.Windows.Forms.ListView, ByVal itemToTop As Integer) As Integer

        Dim IndexShouldBeAt As Integer
        Dim widget As Integer
        Dim visi As Integer

        widget = ListView_GetTopIndex(lv.Handle.ToInt32)
        visi = ListView_GetVisibleCount(lv.Handle.ToInt32)
        IndexShouldBeAt = itemToTop - visi

        If widget >= itemToTop Then
            lv.Items.Item(itemToTop).EnsureVisible
        Else
            If itemToTop + 1 - widget >= visi Or itemToTop + visi > lv.Items.Count Then
                If itemToTop + visi <= lv.Items.Count Then
                    lv.Items.Item(itemToTop + visi - 1).EnsureVisible
                Else
                    lv.Items.Item(lv.Items.Count - 1).EnsureVisible
                End If
            Else
                lv.Items.Item(lv.Items.Count - 1).EnsureVisible
                ListView_SetTopIndex(lv, itemToTop)
            End If
        End If
        ListView_SetTopIndex = ListView_GetTopIndex(lv.Handle.ToInt32) + 1
    End Function
    ''' <summary>
    ''' MinMaxDate and MinMaxNumeric pick which kind of range SetMinMaxValue prompts for; the
    ''' completion-date handler passes MinMaxDate.
    ''' </summary>
    Public Enum ValueDataType
        MinMaxDate = 1
        MinMaxNumeric = 2
        ' The data types the custom filter rows are laid out by: the codes of
        ' ZALRONIXColumn.FieldType (and MITAREXReportColumns.DataType) for the same kinds.
        NoDataType = 0
        IntType = 3
        BoolType = 4
        MoneyType = 5
        CharType = 6
        DecimalType = 7
        DateTime = 9
    End Enum
    ''' <summary>
    ''' Holds the filter form for this module and has to be set before UpdateMisc runs.
    ''' </summary>
    Public Property FormReportFilter() As frmReportFilter
        Get
            FormReportFilter = mfrmReportFilter
        End Get
        Set(ByVal Value As frmReportFilter)
            mfrmReportFilter = Value
        End Set
    End Property
End Module
