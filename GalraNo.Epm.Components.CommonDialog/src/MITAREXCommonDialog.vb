Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports System.IO
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6


''' <summary>
''' Values are the Win32 ChooseColor CC_ flag bits and can be combined with Or.
''' </summary>
Public Enum MMCommonDialogColorFlags
    MM_CD_FULLOPEN = &H2
    MM_CD_SHOWHELP = &H8
    MM_CD_PREVENTFULLOPEN = &H4
    MM_CD_RGBINIT = &H1
End Enum

''' <summary>
''' Encapsulates the functionality of the Common Dialog API to display 
''' dialogs like font, color, file save, file open etc..
''' </summary>
Public Class MITAREXCommonDialog

    ''' <summary>
    ''' The ANSI entry point is used, so string fields in stCHOOSEFONT and LOGFONT are marshalled as
    ''' single-byte text.
    ''' </summary>
    Private Declare Function CHOOSEFONT Lib "comdlg32.dll" Alias "ChooseFontA" (ByRef pChoosefont As stCHOOSEFONT) As Integer
    Private Declare Function CommDlgExtendedError Lib "comdlg32.dll" () As Integer

    ''' <summary>
    ''' Adds the font file to the GDI font table for this session so the native font dialog can list
    ''' it. Returns the number of fonts added, 0 on failure.
    ''' </summary>
    Public Declare Function AddFontResource Lib "gdi32" Alias "AddFontResourceA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer

    ''' <summary>
    ''' Shares the value &amp;H2000 with CF_LIMITSIZE. One goes in nFontType and the other in flags,
    ''' so they are not interchangeable.
    ''' </summary>
    Private Const SCREEN_FONTTYPE As Integer = &H2000
    Private Const FW_NORMAL As Integer = 400
    Private Const DEFAULT_CHARSET As Integer = 1
    Private Const OUT_DEFAULT_PRECIS As Integer = 0
    Private Const CLIP_DEFAULT_PRECIS As Integer = 0
    Private Const DEFAULT_QUALITY As Integer = 0
    Private Const DEFAULT_PITCH As Integer = 0
    Private Const FF_ROMAN As Integer = 16
    Private Const CF_PRINTERFONTS As Integer = &H2
    Private Const CF_SCREENFONTS As Integer = &H1
    Private Const CF_BOTH As Integer = (CF_SCREENFONTS Or CF_PRINTERFONTS)
    Private Const CF_EFFECTS As Integer = &H100
    Private Const CF_FORCEFONTEXIST As Integer = &H10000
    ''' <summary>
    ''' Using this flag eliminates problem where dialog doesn't
    ''' show the font currently selected in the control passed
    ''' to the API. 
    ''' </summary>
    Private Const CF_INITTOLOGFONTSTRUCT As Integer = &H40
    Private Const CF_LIMITSIZE As Integer = &H2000
    Private Const REGULAR_FONTTYPE As Integer = &H400
    Private Const LF_FACESIZE As Integer = 32
    Private Const CCHDEVICENAME As Integer = 32
    Private Const CCHFORMNAME As Integer = 32
    Private Const GMEM_MOVEABLE As Integer = 2
    Private Const GMEM_ZEROINIT As Integer = &H40
    Private Const DM_DUPLEX As Integer = &H1000
    Private Const DM_ORIENTATION As Integer = &H1
    Private Const PD_PRINTSETUP As Integer = &H40
    Private Const PD_DISABLEPRINTTOFILE As Integer = &H80000

    Private Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Private Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer

    ''' <summary>
    ''' Copies the data of a specified memory block from one location to another.
    ''' </summary>
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Private Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Private Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer

    ''' <summary>
    ''' Contains information that the system stores about the attributes
    ''' of a logical font.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure LOGFONT
        ''' <summary>
        ''' The height, in logical units, of the font's character cell or 
        ''' character. 
        ''' </summary>
        Public lfHeight As Integer

        ''' <summary>
        ''' The average width, in logical units, of characters in the font. If 
        ''' lfWidth is zero, the aspect ratio of the device is matched against 
        ''' the digitized aspect ratio of the available fonts to find the closest 
        ''' match, determined by the absolute value of the difference.
        ''' </summary>
        Public lfWidth As Integer

        ''' <summary>
        ''' The angle, in tenths of degrees, between the escapement vector 
        ''' and the x-axis of the device. The escapement vector is parallel 
        ''' to the base line of a row of text. 
        ''' </summary>
        Public lfEscapement As Integer

        ''' <summary>
        ''' The angle, in tenths of degrees, between each character's 
        ''' base line and the x-axis of the device. 
        ''' </summary>
        Public lfOrientation As Integer

        ''' <summary>
        ''' The weight of the font in the range 0 through 1000.
        ''' </summary>
        ''' <remarks>
        ''' For example, 400 is normal and 700 is bold. If this 
        ''' value is zero, a default weight is used.
        ''' </remarks>
        Public lfWeight As Integer

        ''' <summary>
        ''' An italic font if set to a nonzero value.
        ''' </summary>
        Public lfItalic As Byte

        ''' <summary>
        ''' An underlined font if set to a nonzero value.
        ''' </summary>
        Public lfUnderline As Byte

        ''' <summary>
        ''' A strikeout font if set to a nonzero value.
        ''' </summary>
        Public lfStrikeOut As Byte

        ''' <summary>
        ''' The character set.
        ''' </summary>
        Public lfCharSet As Byte

        ''' <summary>
        ''' The output precision. The output precision defines how closely the 
        ''' output must match the requested font's height, width, character 
        ''' orientation, escapement, pitch, and font type.
        ''' </summary>
        Public lfOutPrecision As Byte

        ''' <summary>
        ''' The clip precision. The clipping precision defines how to clip 
        ''' characters that are partially outside the clipping region.
        ''' </summary>
        Public lfClipPrecision As Byte

        ''' <summary>
        ''' The output quality. The output quality defines how carefully the 
        ''' graphics device interface (GDI) must attempt to match the 
        ''' logical-font attributes to those of an actual physical font. 
        ''' </summary>
        Public lfQuality As Byte

        ''' <summary>
        ''' The pitch and family of the font.
        ''' </summary>
        Public lfPitchAndFamily As Byte

        ''' <summary>
        ''' Marshalled as an inline fixed buffer of LF_FACESIZE (32) characters including the
        ''' terminator, so a face name keeps at most 31 characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=LF_FACESIZE)> _
        Public lfFaceName As String
    End Structure
    ' Structure used to get the font
    Public Structure stCHOOSEFONT
        ''' <summary>
        ''' Field order and sizes must match the native CHOOSEFONT layout. lStructSize must be set
        ''' to Len(cf) before the call or the dialog fails.
        ''' </summary>
        Public lStructSize As Integer
        Public hwndOwner As Integer       '  caller's window handle
        Public hDC As Integer                 '  printer DC/IC or NULL
        Public lpLogFont As Integer           '  ptr. to a LOGFONT struct
        Public iPointSize As Integer          '  10 * size in points of selected font
        Public flags As Integer            '  enum. type flags
        Public rgbColors As Integer           '  returned text color
        Public lCustData As Integer           '  data passed to hook fn.
        Public lpfnHook As Integer            '  ptr. to hook function
        Public lpTemplateName As String     '  custom template name
        Public hInstance As Integer           '  instance handle of.EXE that
        '   contains cust. dlg. template
        Public lpszStyle As String          '  return the style field here
        '  must be LF_FACESIZE or bigger
        Public nFontType As Short              '  same value reported to the EnumFonts
        '   call back with the extra FONTTYPE_
        '   bits added
        Public MISSING_ALIGNMENT As Short
        ''' <summary>
        ''' MISSING_ALIGNMENT pads the two-byte nFontType so that nSizeMin starts on a four-byte
        ''' boundary as in the native layout.
        ''' </summary>
        Public nSizeMin As Integer            '  minimum pt size allowed &
        Public nSizeMax As Integer            '  max pt size allowed if
        '   CF_LIMITSIZE is used
    End Structure

    ''' <summary>
    ''' Maps a family name to a family loaded from a .ttf beside the application. Fonts built from
    ''' these names alone are not found, so the font dialog uses this map to rebuild them. A later
    ''' file with the same family name replaces the earlier entry.
    ''' </summary>
    Private gSharedFonts As New System.Collections.Generic.Dictionary(Of String, FontFamily)
    Private mfrmCaller As Form
    ''' <summary>
    ''' Initial color value to display in the Color Dialog
    ''' </summary>
    Private mlInitColor As Integer

    ''' <summary>
    ''' Color returned from the Color Dialog
    ''' </summary>
    Private mlReturnColor As Integer


    Private mbCustomColors As Boolean
    Private mbAnyColor As Boolean
    Private mbFullOpen As Boolean
    Private mbSolidColorOnly As Boolean
    ''' <summary>
    ''' Set by every dialog method, so it reflects only the most recent dialog shown.
    ''' </summary>
    Private mbCancelled As Boolean

    ''' <summary>
    '''  number of pages in the document. 
    ''' </summary>
    Dim miNumPages As Integer
    Dim msDeviceName As String = String.Empty
    Dim miStartPage As Integer
    Dim miEndPage As Integer
    Dim miNumCopies As Short
    Dim miOrientation As Integer
    Dim mbCollate As Boolean
    Private mbAllowCurrentPage As Boolean
    Private mbAllowPrintToFile As Boolean
    Private mbAllowSelection As Boolean
    Private mbAllowSomePages As Boolean
    Private mbShowNetwork As Boolean

    Private mbFontItalic As Boolean
    Private mbFontStrikethru As Boolean
    Private mbFontUnderline As Boolean
    Private mbFontBold As Boolean
    Private miFontSize As Integer
    Private msFontName As String = String.Empty
    Private mlForeColor As Color

    ' common private members
    Private msFileName As String = String.Empty
    ''' <summary>
    ''' Stays Nothing until MMFileOpen succeeds. With Multiselect off it holds a single element.
    ''' </summary>
    Private msFileNames() As String
    Private msFileTitle As String = String.Empty
    Private msFilter As String = String.Empty
    Private miFilterIndex As Integer
    Private msInitDir As String = String.Empty
    Private msDefaultExt As String = String.Empty
    Private msDialogTitle As String = String.Empty
    Private mlFlags As Integer
    Private mbAddExtension As Boolean
    Private mbCheckFileExists As Boolean
    Private mbCheckPathExists As Boolean
    Private mbDereferenceLinks As Boolean
    Private mbMultiselect As Boolean
    Private mbReadOnlyChecked As Boolean
    Private mbRestoreDirectory As Boolean
    Private mbShowHelp As Boolean
    Private mbShowReadOnly As Boolean
    Private mbSupportMultiDottedExtensions As Boolean

    ''' <summary>
    ''' Written only by MMFontDialogNEW_IfWeNeedIt on OK, and only when a font could be built.
    ''' Otherwise it keeps its previous value.
    ''' </summary>
    Private moReturnFont As Font
    Private moDialogResult As DialogResult


    Public WriteOnly Property Caller() As Form
        Set(ByVal value As Form)
            mfrmCaller = value
        End Set
    End Property
    Public WriteOnly Property InitColor() As Integer
        Set(ByVal value As Integer)
            mlInitColor = value
        End Set
    End Property

    Public WriteOnly Property NumPages() As Integer
        Set(ByVal value As Integer)
            miNumPages = value
        End Set
    End Property

    Public Property FntItalic() As Boolean
        Get
            Return mbFontItalic
        End Get
        Set(ByVal value As Boolean)
            mbFontItalic = value
        End Set
    End Property
    Public Property FntStrikeThru() As Boolean
        Get
            Return mbFontStrikethru
        End Get
        Set(ByVal value As Boolean)
            mbFontStrikethru = value
        End Set
    End Property

    Public Property FntUnderline() As Boolean
        Get
            Return mbFontUnderline
        End Get
        Set(ByVal value As Boolean)
            mbFontUnderline = value
        End Set
    End Property

    Public Property FntBold() As Boolean
        Get
            Return mbFontBold
        End Get
        Set(ByVal value As Boolean)
            mbFontBold = value
        End Set
    End Property

    Public Property FntSize() As Integer
        Get
            Return miFontSize
        End Get
        Set(ByVal value As Integer)
            miFontSize = value
        End Set
    End Property

    Public Property FntName() As String
        Get
            Return msFontName
        End Get
        Set(ByVal value As String)
            msFontName = value
        End Set
    End Property

    Public Property FntForeColor() As Color
        Get
            Return mlForeColor
        End Get
        Set(ByVal value As Color)
            mlForeColor = value
        End Set
    End Property

    Public ReadOnly Property ReturnColor() As Integer
        Get
            Return mlReturnColor
        End Get
    End Property

    Public WriteOnly Property CustomColors() As Boolean
        Set(ByVal value As Boolean)
            mbCustomColors = value
        End Set
    End Property

    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return mbCancelled
        End Get
    End Property


    Public ReadOnly Property DeviceName() As String
        Get
            Return msDeviceName
        End Get
    End Property

    Public ReadOnly Property StartPageNum() As Integer
        Get
            Return miStartPage
        End Get
    End Property
    Public ReadOnly Property CollateReport() As Boolean
        Get
            Return mbCollate
        End Get
    End Property


    Public ReadOnly Property NumCopies() As Short
        Get
            Return miNumCopies
        End Get
    End Property

    Public ReadOnly Property Orientation() As Integer
        Get
            Return miOrientation
        End Get
    End Property

    Public ReadOnly Property EndPageNum() As Integer
        Get
            Return miEndPage
        End Get
    End Property

    Public Property FileName() As String
        Get
            Return msFileName
        End Get
        Set(ByVal Value As String)
            msFileName = Value
        End Set
    End Property

    Public Property FileNames() As String()
        Get
            Return msFileNames
        End Get
        Set(ByVal Value As String())
            msFileNames = Value
        End Set
    End Property

    Public Property FileTitle() As String
        Get
            Return msFileTitle
        End Get
        Set(ByVal Value As String)
            msFileTitle = Value
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return msFilter
        End Get
        Set(ByVal Value As String)
            msFilter = Value
        End Set
    End Property

    Public Property FilterIndex() As Integer
        Get
            Return miFilterIndex
        End Get
        Set(ByVal Value As Integer)
            miFilterIndex = Value
        End Set
    End Property

    Public Property InitDir() As String
        Get
            Return msInitDir
        End Get
        Set(ByVal Value As String)
            msInitDir = Value
        End Set
    End Property

    Public Property DefaultExt() As String
        Get
            Return msDefaultExt
        End Get
        Set(ByVal Value As String)
            msDefaultExt = Value
        End Set
    End Property

    Public Property DialogTitle() As String
        Get
            Return msDialogTitle
        End Get
        Set(ByVal Value As String)
            msDialogTitle = Value
        End Set
    End Property

    Public Property flags() As Integer
        Get
            Return mlFlags
        End Get
        Set(ByVal Value As Integer)
            mlFlags = Value
        End Set
    End Property

    Public Property AddExtension() As Boolean
        Get
            Return mbAddExtension
        End Get
        Set(ByVal Value As Boolean)
            mbAddExtension = Value
        End Set
    End Property

    Public Property CheckFileExists() As Boolean
        Get
            Return mbCheckFileExists
        End Get
        Set(ByVal Value As Boolean)
            mbCheckFileExists = Value
        End Set
    End Property

    Public Property CheckPathExists() As Boolean
        Get
            Return mbCheckPathExists
        End Get
        Set(ByVal Value As Boolean)
            mbCheckPathExists = Value
        End Set
    End Property

    Public Property DereferenceLinks() As Boolean
        Get
            Return mbDereferenceLinks
        End Get
        Set(ByVal Value As Boolean)
            mbDereferenceLinks = Value
        End Set
    End Property

    Public Property Multiselect() As Boolean
        Get
            Return mbMultiselect
        End Get
        Set(ByVal Value As Boolean)
            mbMultiselect = Value
        End Set
    End Property

    Public Property ReadOnlyChecked() As Boolean
        Get
            Return mbReadOnlyChecked
        End Get
        Set(ByVal Value As Boolean)
            mbReadOnlyChecked = Value
        End Set
    End Property

    Public Property RestoreDirectory() As Boolean
        Get
            Return mbRestoreDirectory
        End Get
        Set(ByVal Value As Boolean)
            mbRestoreDirectory = Value
        End Set
    End Property

    Public Property ShowHelp() As Boolean
        Get
            Return mbShowHelp
        End Get
        Set(ByVal Value As Boolean)
            mbShowHelp = Value
        End Set
    End Property

    Public Property ShowReadOnly() As Boolean
        Get
            Return mbShowReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mbShowReadOnly = Value
        End Set
    End Property
    Public Property SupportMultiDottedExtensions() As Boolean
        Get
            Return mbSupportMultiDottedExtensions
        End Get
        Set(ByVal Value As Boolean)
            mbSupportMultiDottedExtensions = Value
        End Set
    End Property
    ''' <summary>
    ''' Specifies whether the Current Page radio button in the Print Dialog 
    ''' box is enabled.
    ''' </summary>
    Public Property AllowCurrentPage() As Boolean
        Get
            Return mbAllowCurrentPage
        End Get
        Set(ByVal Value As Boolean)
            mbAllowCurrentPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies whether the Print to file checkbox in the Print Dialog box is enabled. 
    ''' </summary>
    Public Property AllowPrintToFile() As Boolean

        Get
            Return mbAllowPrintToFile
        End Get
        Set(ByVal Value As Boolean)
            mbAllowPrintToFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies whether the Selection radio button in the Print Dialog box is enabled. 
    ''' </summary>
    Public Property AllowSelection() As Boolean
        Get
            Return mbAllowSelection
        End Get
        Set(ByVal Value As Boolean)
            mbAllowSelection = Value
        End Set
    End Property

    ''' <summary>
    ''' Specifies whether the Pages radio button in the Print Dialog box is enabled.
    ''' </summary>
    Public Property AllowSomePages() As Boolean
        Get
            Return mbAllowSomePages
        End Get
        Set(ByVal Value As Boolean)
            mbAllowSomePages = Value
        End Set
    End Property

    Public Property ShowNetwork() As Boolean
        Get
            Return mbShowNetwork
        End Get
        Set(ByVal Value As Boolean)
            mbShowNetwork = Value
        End Set
    End Property

    Public Property AnyColor() As Boolean
        Get
            Return mbAnyColor
        End Get
        Set(ByVal Value As Boolean)
            mbAnyColor = Value
        End Set
    End Property

    Public Property FullOpen() As Boolean
        Get
            Return mbFullOpen
        End Get
        Set(ByVal Value As Boolean)
            mbFullOpen = Value
        End Set
    End Property

    Public Property SolidColorOnly() As Boolean
        Get
            Return mbSolidColorOnly
        End Get
        Set(ByVal Value As Boolean)
            mbSolidColorOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets colour, page and font state and sets the owner form. File dialog settings, the colour
    ''' option flags and the loaded fonts are left as they are.
    ''' </summary>
    Public Sub InitCom(ByVal frm As Form)

        mbCustomColors = False

        ' Initialize return color to default
        mlInitColor = 0
        mlReturnColor = 0
        mbCancelled = False

        miNumPages = 1 ' Initialize default pages
        msDeviceName = String.Empty
        miStartPage = 1
        miEndPage = 1

        miNumCopies = 1
        miOrientation = 0
        mbCollate = False


        mbFontItalic = False
        mbFontStrikethru = False
        mbFontUnderline = False
        mbFontBold = False
        miFontSize = 8
        msFontName = "MS Sans Sarif"
        mlForeColor = Color.Empty

        mfrmCaller = frm

    End Sub
    ''' <summary>
    ''' Each .ttf in the application folder is registered twice. GDI gets it so the native dialog
    ''' can list it, and GDI+ gets it in a PrivateFontCollection so a Font object can be made from
    ''' it. Errors are swallowed, so construction never fails because of a font file, but the map
    ''' may end up partly filled.
    ''' </summary>
    Private Sub InitFonts()

        Dim result As Integer

        Try
            For Each fontFile As String In
                System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath,
                "*.ttf")
                result = AddFontResource(fontFile)
                ' Only files GDI accepted are loaded for GDI+. Each file gets its own collection,
                ' so Families(0) is that file's family.
                If result > 0 Then
                    Dim collection As New PrivateFontCollection
                    collection.AddFontFile(fontFile)
                    Try
                        gSharedFonts(collection.Families(0).Name) = collection.Families(0)
                    Catch
                    End Try
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only loads fonts. Fields keep their declared defaults (zero, False, empty), so call InitCom
    ''' to get the defaults New(frm) sets, such as font size 8 and one copy.
    ''' </summary>
    Public Sub New()
        InitFonts()
    End Sub
    ''' <summary>
    ''' Repeats the resets in InitCom, then loads the fonts.
    ''' </summary>
    Public Sub New(ByVal frm As Form)
        mbCustomColors = False

        ' Initialize return color to default
        mlInitColor = 0
        mlReturnColor = 0
        mbCancelled = False

        miNumPages = 1 ' Initialize default pages
        msDeviceName = String.Empty
        miStartPage = 1
        miEndPage = 1

        miNumCopies = 1
        miOrientation = 0
        mbCollate = False


        mbFontItalic = False
        mbFontStrikethru = False
        mbFontUnderline = False
        mbFontBold = False
        miFontSize = 8
        msFontName = "MS Sans Sarif"
        mlForeColor = Color.Empty

        mfrmCaller = frm
        InitFonts()

    End Sub

    ''' <summary>
    ''' Shows the native font dialog directly. It starts from a LOGFONT with no face name and normal
    ''' weight. The result goes only to ReturnFont; the Fnt* properties and Cancelled are not
    ''' changed.
    ''' </summary>
    Public Sub MMFontDialogNEW_IfWeNeedIt()
        Dim cf As stCHOOSEFONT
        Dim retvalue As Long
        Dim errorValue As Integer
        Dim lpLogFont As Integer
        Dim pLockedLogFont As Integer
        Dim Fonts As LOGFONT

        With Fonts
            .lfHeight = 0
            .lfWidth = 0
            .lfEscapement = 0
            .lfOrientation = 0
            .lfWeight = FW_NORMAL
            .lfCharSet = DEFAULT_CHARSET
            .lfOutPrecision = OUT_DEFAULT_PRECIS
            .lfClipPrecision = CLIP_DEFAULT_PRECIS
            .lfQuality = DEFAULT_QUALITY
            .lfPitchAndFamily = DEFAULT_PITCH Or FF_ROMAN
        End With

        'Allocate our buffer
        lpLogFont = GlobalAlloc(GMEM_MOVEABLE Or GMEM_ZEROINIT, Len(Fonts) + 32)

        ' The dialog reads and writes the LOGFONT through the pointer returned here. The chosen
        ' font is read back from cf.lpLogFont after the call.
        pLockedLogFont = GlobalLock(lpLogFont)
        ' lock the object into memory 
        Dim ptrFont As IntPtr

        ' The managed LOGFONT is marshalled into a temporary unmanaged block, then copied into the
        ' locked block passed to the dialog.
        ptrFont = Marshal.AllocHGlobal(Len(Fonts) + 32)
        Marshal.StructureToPtr(Fonts, ptrFont, False)

        Call CopyMemory(pLockedLogFont, ptrFont.ToInt32, Len(Fonts))
        Marshal.FreeHGlobal(ptrFont)

        cf.lStructSize = Len(cf)
        ' The dialog is owned by the first open form, not by Caller. At least one form must be
        ' open or this indexing throws.
        cf.hwndOwner = Application.OpenForms(0).Handle.ToInt32
        cf.hDC = 0
        cf.hInstance = GetHInstance.ToInt32
        cf.lpLogFont = pLockedLogFont

        'Set our font size
        cf.iPointSize = 120
        'Set our dialog flags to allow user font/color changes
        'Using effects allows the user to select color, underline, and strikethru
        cf.flags = CF_SCREENFONTS Or CF_EFFECTS Or CF_LIMITSIZE Or CF_FORCEFONTEXIST Or CF_INITTOLOGFONTSTRUCT
        'Set our color

        cf.rgbColors = RGB(0, 0, 0)
        'Limit the screen fonts
        cf.nFontType = SCREEN_FONTTYPE
        'Set the size limits
        cf.nSizeMin = 10
        ' With CF_LIMITSIZE the dialog accepts only sizes from nSizeMin to nSizeMax, here 10 to 72
        ' points. iPointSize is in tenths of a point, so 120 starts it at 12 pt.
        cf.nSizeMax = 72

        'Show the dialog
        retvalue = CHOOSEFONT(cf)

        ' Must be called straight after CHOOSEFONT. It returns 0 when the user cancelled and an
        ' error code when the dialog failed.
        errorValue = CommDlgExtendedError()

        ' A nonzero return means the user pressed OK and the LOGFONT holds the choice.
        If retvalue Then
            'Move the information from the pointer
            'to your structure
            Dim LF As LOGFONT

            Dim TmpPtr As New IntPtr(cf.lpLogFont)
            Dim Z = Marshal.PtrToStructure(TmpPtr, GetType(LOGFONT))

            Dim result As LOGFONT = DirectCast(Z, LOGFONT)

            LF = result

            ' Now you can get your font from the font structure
            Dim myFont As Font
            myFont = Font.FromLogFont(LF)
            Dim TextFont As Font = Nothing
            If Not myFont Is Nothing Then

                ' When the face is known only through the private font files, FromLogFont gives
                ' back a different family. The name mismatch detects this, and the family from
                ' gSharedFonts is used instead. If the name is in neither, TextFont stays Nothing.
                If Not myFont.Name.Equals(LF.lfFaceName) Then
                    If gSharedFonts.ContainsKey(LF.lfFaceName) Then
                        Dim style As FontStyle = FontStyle.Regular
                        TextFont = New Font(gSharedFonts(LF.lfFaceName), myFont.SizeInPoints, myFont.Style)
                        myFont.Dispose()
                        myFont = TextFont.Clone
                    End If
                Else
                    If myFont IsNot Nothing Then
                        TextFont = New Font(myFont.FontFamily, myFont.SizeInPoints, myFont.Style)
                    End If

                End If

            End If

            If TextFont IsNot Nothing Then
                moReturnFont = TextFont.Clone
                TextFont.Dispose()
            End If
            If myFont IsNot Nothing Then
                myFont.Dispose()
            End If
        End If
        GlobalUnlock(lpLogFont)
        GlobalFree(lpLogFont)
    End Sub
    Public ReadOnly Property ReturnFont() As Font
        Get
            Return moReturnFont
        End Get
    End Property
    ''' <summary>
    ''' Builds the starting font from the Fnt* properties and writes the user's choice back to them
    ''' on OK. On cancel the properties keep their values.
    ''' </summary>
    Public Sub MMFontDialog()
        Dim result As DialogResult
        Dim myFont As Font
        Dim fntStyle As System.Drawing.FontStyle
        Dim cldg As FontDialog

        fntStyle = FontStyle.Regular
        If mbFontItalic Then
            fntStyle = fntStyle Or FontStyle.Italic
        End If

        If mbFontStrikethru Then
            fntStyle = fntStyle Or FontStyle.Strikeout
        End If

        If mbFontUnderline Then
            fntStyle = fntStyle Or FontStyle.Underline
        End If

        If mbFontBold Then
            fntStyle = fntStyle Or FontStyle.Bold
        End If

        ' FntSize must be greater than 0 or this constructor throws. A name that is not installed
        ' is replaced by a default family rather than failing.
        myFont = New Font(msFontName, CSng(miFontSize), fntStyle)

        cldg = New FontDialog
        cldg.Font = myFont
        cldg.Color = mlForeColor
        cldg.ShowApply = False
        cldg.ShowColor = True
        cldg.ShowEffects = True

        result = cldg.ShowDialog(mfrmCaller)
        If (result = DialogResult.OK) Then

            mbCancelled = False

            msFontName = cldg.Font.FontFamily.Name
            ' Convert.ToInt16 rounds halves to even, so 10.5 pt becomes 10 and 11.5 pt becomes 12.
            miFontSize = Convert.ToInt16(cldg.Font.Size)

            mbFontItalic = cldg.Font.Italic
            mbFontStrikethru = cldg.Font.Strikeout
            mbFontUnderline = cldg.Font.Underline
            mlForeColor = cldg.Color

            mbFontBold = cldg.Font.Bold
        Else
            mbCancelled = True
        End If
        cldg.Dispose()
        cldg = Nothing
        myFont.Dispose()
    End Sub

    Private Sub OLD_MMFontDialog_OLD()

    End Sub

    Public Sub MMPrintDialog()
        Return

    End Sub
    Private Sub OLD_MMPrintDialog_OLD(Optional ByVal bSetup As Boolean = False)

        Return
    End Sub

    Public ReadOnly Property DialogResult() As DialogResult
        Get
            Return moDialogResult
        End Get
    End Property
    'If dialog canceled, valid elements of this control remain same as those passed in
    ''' <summary>
    ''' Displays the Color dialog. Look at the ReturnColor property to get the color that was chosen or, if the Color Dialog was cancelled, the initial color.
    ''' </summary>
    ''' <remarks>Make sure you set the objects InitColor property before calling. 
    ''' In addtion other properites with defaults are:
    ''' CustomColors:    False
    ''' AnyColor:       False
    ''' FullOpen:       False
    ''' SolidColorOnly: False
    ''' </remarks>
    Public Sub MMColorDialog()
        ' Shows the colour dialog. On OK ReturnColor holds the chosen colour; on cancel it holds
        ' InitColor unchanged.
        Dim cldg As ColorDialog

        cldg = New ColorDialog
        ' The CustomColors property controls whether the user may open the custom colour section.
        cldg.AllowFullOpen = mbCustomColors 'Show custom colors button
        cldg.AnyColor = mbAnyColor
        cldg.FullOpen = mbFullOpen
        cldg.SolidColorOnly = mbSolidColorOnly
        ' The Integer is read as ARGB, but the dialog ignores alpha. An InitColor of &HFF0000
        ' shows as red.
        cldg.Color = Color.FromArgb(mlInitColor)

        ' DialogResult is updated only here, so it does not reflect the font or file dialogs.
        moDialogResult = cldg.ShowDialog(mfrmCaller)

        If (moDialogResult = DialogResult.OK) Then

            mbCancelled = False
            ' ToArgb always includes an opaque alpha byte. Picking red returns &HFFFF0000
            ' (-65536), while a cancel returns InitColor as given, for example &HFF0000
            ' (16711680).
            mlReturnColor = cldg.Color.ToArgb

        Else
            mbCancelled = True
            mlReturnColor = mlInitColor
        End If



        cldg.Dispose()
        cldg = Nothing

    End Sub

    Private Sub OLD_MMColorDialog_OLD()

        Return
    End Sub

    ''' <summary>
    ''' Displays a Save File dialog box. On exit the FileName property holds the full path of the file name selected by the user,
    ''' and the FilterIndex property stores which filter was selected by the user. 
    ''' </summary>
    Public Sub MMFileSave()
        Dim result As DialogResult

        Dim cldg As SaveFileDialog

        cldg = New SaveFileDialog

        ' The filter must be pairs such as "Text|*.txt"; a malformed string makes this assignment
        ' throw.
        cldg.Filter = msFilter
        ' FilterIndex counts from 1.
        cldg.FilterIndex = (miFilterIndex)
        cldg.FileName = msFileName
        ' A non-blank FileTitle is used as the window caption. After OK it is replaced by the
        ' chosen file's name, so the next dialog shows that name as its caption unless FileTitle
        ' is set again.
        If msFileTitle.Trim().Length > 0 Then
            cldg.Title = msFileTitle
        End If
        cldg.InitialDirectory = msInitDir
        cldg.DefaultExt = msDefaultExt

        cldg.AddExtension = mbAddExtension
        cldg.CheckFileExists = mbCheckFileExists
        cldg.CheckPathExists = mbCheckPathExists
        cldg.DereferenceLinks = mbDereferenceLinks
        cldg.RestoreDirectory = mbRestoreDirectory
        cldg.ShowHelp = mbShowHelp
        cldg.SupportMultiDottedExtensions = mbSupportMultiDottedExtensions
        result = cldg.ShowDialog(mfrmCaller)

        If (result = DialogResult.OK) Then

            mbCancelled = False
            msFileName = cldg.FileName
            msFileTitle = Path.GetFileName(msFileName)
            FilterIndex = cldg.FilterIndex
        Else
            mbCancelled = True
        End If

        cldg.Dispose()
        cldg = Nothing

    End Sub

    Private Sub OLD_MMFileSave_OLD()

        Return
    End Sub

    ''' <summary>
    ''' Displays an Open File dialog box. On exit the FileName and FileNames properties hold the files selected by the user,
    ''' and the FilterIndex property stores which filter was selected by the user. 
    ''' </summary>
    Public Sub MMFileOpen()
        Dim result As DialogResult

        Dim cldg As New OpenFileDialog

        With cldg

            .Filter = msFilter
            .FilterIndex = (miFilterIndex)
            .FileName = msFileName
            If msFileTitle.Trim().Length > 0 Then
                .Title = msFileTitle
            End If
            .InitialDirectory = msInitDir
            .DefaultExt = msDefaultExt

            .AddExtension = mbAddExtension
            .CheckFileExists = mbCheckFileExists
            .CheckPathExists = mbCheckPathExists
            .DereferenceLinks = mbDereferenceLinks
            .Multiselect = mbMultiselect
            .ReadOnlyChecked = mbReadOnlyChecked
            .RestoreDirectory = mbRestoreDirectory
            .ShowHelp = mbShowHelp
            .ShowReadOnly = mbShowReadOnly
            .SupportMultiDottedExtensions = mbSupportMultiDottedExtensions
            result = .ShowDialog(mfrmCaller)

            If (result = DialogResult.OK) Then

                mbCancelled = False

                'copy returned values
                msFileName = .FileName
                ' With Multiselect on, FileName holds only the first selected file and FileNames
                ' holds them all.
                msFileNames = .FileNames
                msFileTitle = Path.GetFileName(msFileName)
                FilterIndex = cldg.FilterIndex
            Else
                mbCancelled = True
            End If

        End With
        cldg.Dispose()
        cldg = Nothing

    End Sub

    Private Sub OLD_MMFileOpen_OLD()

        Return
    End Sub

    Private Sub OLD_ShowFileDialog_OLD(ByVal iAction As Integer)

        Return

    End Sub


End Class
