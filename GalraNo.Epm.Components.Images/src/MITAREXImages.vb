Option Strict Off
Option Explicit On

Imports GalraNo.Shared.SysInfo
Imports System.Runtime.InteropServices

<ComClass(MITAREXImages.ClassId, MITAREXImages.InterfaceId, MITAREXImages.EventsId)>
Partial Public Class MITAREXImages

#Region "ESDProgram Structure Variables"

    '   Product Info
    Private Shared vSysInfo As ZENREROSysInfo

#End Region

#Region "Constants"
    '   Properties
    Public Const ClassId As String = "e691191a-361a-40d5-8ee4-f61c1cd2ac61"
    ''' <summary>
    ''' These GUIDs are the COM identity that clients register against. Changing any of them breaks
    ''' existing COM callers.
    ''' </summary>
    Public Const InterfaceId As String = "4e059cdd-a5bf-4c78-9543-e0fc32b215da"
    Public Const EventsId As String = "ef95e28e-3386-4f52-ad2e-bfd53acd00e1"

#End Region

    '   Subroutines
    Public Sub InitCom()
        '**********
        ' Purpose:  Called after the New() method has been called on a Visual Basic Class/Object.
        '           Must be called from client apps after creation of the Class object in VB6
        '**********

        'Don't need anything here if not using the WithEvents statement

    End Sub

    ''' <summary>
    ''' COM clients can only create the class through a public parameterless constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    '   Functions
    Shared Function LoadImageBitmap(ByVal eBitmapType As BitmapType) As System.Drawing.Image

        Dim oImage As System.Drawing.Image
        Dim vBitmapType As String = String.Empty

        ' The resource name is the enum's number padded to three digits, so 7 gives "bmp007". A
        ' name with no matching resource yields Nothing.
        vBitmapType = Convert.ToInt32(eBitmapType).ToString("000")

        oImage = CType(My.Resources.BitmapResources.ResourceManager.GetObject("bmp" & vBitmapType), System.Drawing.Bitmap)

        Return oImage

    End Function

    Shared Function LoadImageCursor(ByVal eCursorType As CursorType) As System.Drawing.Image

        Dim vCursorType As String = String.Empty
        Dim oCursors As System.Drawing.Icon = Nothing
        Dim oConv As System.Drawing.ImageConverter
        Dim oImage As System.Drawing.Image

        Try

            vCursorType = Convert.ToInt32(eCursorType).ToString("000")

            oCursors = CType(My.Resources.CursorResources.ResourceManager.GetObject("cur" & vCursorType), Drawing.Icon)

            oConv = New System.Drawing.ImageConverter

            ' An icon converts to its bitmap (Mono's ImageConverter takes no icon).
            oImage = If(oCursors Is Nothing, oConv.ConvertFrom(oCursors), oCursors.ToBitmap())

        Finally
            ' Runs even when the lookup or conversion throws, so the cursor's icon handle is
            ' always released. The exception still reaches the caller.
            If oCursors IsNot Nothing Then
                oCursors.Dispose()
                oCursors = Nothing
            End If

            oConv = Nothing
        End Try

        Return oImage

    End Function

    Shared Function GetImageIcon(ByVal eIconType As IconType) As System.Drawing.Icon

        Dim vIconType As String = Convert.ToInt32(eIconType).ToString("000")
        Dim vImageIcon As Drawing.Icon

        ' The icon is returned without being disposed here, so the caller owns it.
        vImageIcon = CType(My.Resources.IconResources.ResourceManager.GetObject("ico" & vIconType), Drawing.Icon)

        Return vImageIcon

    End Function

    Shared Function LoadImageIcon(ByVal eIconType As IconType) As System.Drawing.Image

        Dim oIcons As System.Drawing.Icon
        Dim oConv As System.Drawing.ImageConverter
        Dim oImage As System.Drawing.Image
        Dim vIconType As String

        '   Need to add a special case for the special icons (over 999)

        If Convert.ToInt32(eIconType) > 999 Then
            ' Numbers above 999 already have more than three digits, so 1005 gives "ico1005".
            vIconType = Convert.ToInt32(eIconType).ToString
        Else
            vIconType = Convert.ToInt32(eIconType).ToString("000")
        End If

        oIcons = CType(My.Resources.IconResources.ResourceManager.GetObject("ico" & vIconType), Drawing.Icon)

        oConv = New System.Drawing.ImageConverter

        ' An icon becomes its bitmap (Mono's ImageConverter converts only bytes).
        oImage = If(oIcons IsNot Nothing, oIcons.ToBitmap(), oConv.ConvertFrom(oIcons))

        Return oImage

    End Function

    Shared Function GetImage(ByVal sSourceGroup As String, ByVal sSubGroup As String, ByVal sImageID As String) As System.Drawing.Image
        '**********
        ' Purpose: This method reads images from file resources.
        '**********

        Dim bm As System.Drawing.Image

        bm = GetImageFromResourceFile(sSourceGroup, sSubGroup, sImageID)

        Return bm

    End Function

End Class
