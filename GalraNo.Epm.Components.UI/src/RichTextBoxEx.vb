#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices

#End Region

''' <summary>
''' Derived RichTextBox control which adds a few members to allow for printing through
''' generic printing classes vs. using the internal printing class built into the control.
''' </summary>
''' <remarks>
''' </remarks>
Public Class RichTextBoxEx
    Inherits RichTextBox

#Region " Private Members "

    ''' <summary>
    ''' Field order and Integer widths must match the Win32 CHARRANGE, RECT and FORMATRANGE layouts,
    ''' since stFORMATRANGE is marshalled as raw memory.
    ''' </summary>
    Private Structure CHARRANGE

        Dim cpMin As Integer
        Dim cpMax As Integer

    End Structure '-- CHARRANGE

    Private Structure RECT

        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer

    End Structure '-- RECT

    Private Structure stFORMATRANGE

        Dim hdc As IntPtr
        Dim hdcTarget As IntPtr
        Dim rc As RECT
        Dim rcPage As RECT
        Dim chrg As CHARRANGE

    End Structure '-- stFORMATRANGE


    '-- constants
    Private Const WM_USER As Int32 = &H400
    Private Const EM_FORMATRANGE As Int32 = &H439

    Private Const EM_SETTARGETDEVICE As Int32 = &H448


    Private mbVisible As Boolean = True

#End Region

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage( _
       ByVal hWnd As System.IntPtr, _
       ByVal msg As Integer, _
       ByVal wParam As System.IntPtr, _
       ByVal lParam As System.IntPtr) As System.IntPtr
    End Function

#Region " Public Methods "

    ''' <summary>
    ''' For example, 850 hundredths (8.5 inches) give 12240 twips.
    ''' </summary>
    Private Function HundredthInchToTwips(ByVal n As Integer) As Integer

        '-- 1 inch = 1440 twips (20 * 72)
        '   100 hundredths per inch, 72 points per inch
        Return CInt(n * 14.4)

    End Function '-- HundredthInchToTwips

    ''' <summary>
    ''' lineLen is in hundredths of an inch; the control wraps lines to that width on the device
    ''' behind g. The HDC is released before returning, so g must not be drawn on while the message
    ''' runs.
    ''' </summary>
    Public Function SetTargetDevice(ByVal g As Graphics, _
       ByVal lineLen As Integer) As Boolean

        Dim lineLenTwips As IntPtr
        Dim res As IntPtr
        Dim hdc As IntPtr = g.GetHdc()

        lineLenTwips = New IntPtr(HundredthInchToTwips(lineLen))
        res = SendMessage(Me.Handle, _
                            EM_SETTARGETDEVICE, hdc, lineLenTwips)
        g.ReleaseHdc(hdc)
        Return res.ToInt32() <> 0

    End Function '-- SetTargetDevice

    ''' <summary>
    ''' Renders, or with measureOnly just measures, characters charFrom to charTo into rectPrint
    ''' (hundredths of an inch). It returns the index of the first character that did not fit, for
    ''' use as the next page's charFrom. A charTo of -1 means up to the end.
    ''' </summary>
    Public Function FormatRange(ByVal measureOnly As Boolean, _
          ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
          ByVal charFrom As Integer, _
          ByVal charTo As Integer, _
          ByVal rectPrint As Rectangle) As Integer

        '-- calculate area for rendering and printing
        Dim rectToPrint As RECT
        Dim rectPage As RECT
        Dim hdc As IntPtr
        Dim hdcTarget As IntPtr
        Dim fr As stFORMATRANGE
        Dim wpar As IntPtr
        Dim lpar As IntPtr
        Dim res As IntPtr
        Dim range As CHARRANGE

        '-- specify which characters to print
        range.cpMin = charFrom
        range.cpMax = charTo

        rectToPrint.top = HundredthInchToTwips(rectPrint.Top)
        rectToPrint.bottom = HundredthInchToTwips(rectPrint.Bottom)
        rectToPrint.left = HundredthInchToTwips(rectPrint.Left)
        rectToPrint.right = HundredthInchToTwips(rectPrint.Right)

        rectPage.top = HundredthInchToTwips(rectPrint.Top)
        rectPage.bottom = HundredthInchToTwips(rectPrint.Bottom)
        rectPage.left = HundredthInchToTwips(rectPrint.Left)
        rectPage.right = HundredthInchToTwips(rectPrint.Right)

        '-- get device context of output device
        hdc = e.Graphics.GetHdc()
        ' Output and measuring use the same device, so the layout matches what is printed.
        hdcTarget = hdc

        '-- fill in the FORMATRANGE structure
        fr.chrg = range
        fr.hdc = hdc
        fr.hdcTarget = hdcTarget
        fr.rc = rectToPrint
        fr.rcPage = rectPage

        '-- non-zero wParam means render, 0 means measure
        wpar = New IntPtr(CInt(IIf(measureOnly, 0, 1)))

        '-- allocate memory for the FormatRange structure and
        '   copy the contents of our structure to this memory
        lpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
        ' The memory is fresh, so no old structure is freed; SendMessage is synchronous, so the
        ' block can be freed as soon as it returns.
        Marshal.StructureToPtr(fr, lpar, False)

        '-- send message
        res = SendMessage(Me.Handle, EM_FORMATRANGE, wpar, lpar)

        '-- free allocated memory
        Marshal.FreeCoTaskMem(lpar)

        '-- and release the device context
        e.Graphics.ReleaseHdc(hdc)

        Return res.ToInt32()

    End Function '-- FormatRange

    ''' <summary>
    ''' Call this once after the last page has been rendered.
    ''' </summary>
    Public Sub FormatRangeDone()

        '-- call this at end of rendering, clears formatting information
        '   stored by the control
        Dim wParam As New IntPtr(0)
        Dim lparam As New IntPtr(0)
        SendMessage(Me.Handle, EM_FORMATRANGE, wParam, lparam)

    End Sub '-- FormatRangeDone

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' The requested value is stored separately, so Get returns it even while the base control
    ''' reports hidden because a parent is hidden.
    ''' </summary>
    Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

#End Region

End Class
