' Sets up images, animations and command-button looks on late-bound controls. It picks what to do
' from the control's runtime type name and an uppercased case or type string. SetupCommandButton
' takes the type from the control's name when none is given, then hands off to a setup routine for
' that kind of control. COMSetupIcon draws an image into a temporary PictureBox through
' SetupImage, turns it into an icon, and tries the target's Icon and then its Picture property.
' The typed SetupImage overloads go through an Object-typed call and cast the result back.
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Public Class MITAREXImages

    Public Shared Sub SetAnimation(ByVal oCtrl As Object, ByVal sCase As String)
        Call SetImageAnimation(oCtrl, sCase)
    End Sub
    'New 5.5 10
    Public Shared Sub SetImageAnimation(ByVal oCtrl As Object, ByVal sCase As String)
        Dim sCTLTYPE As String = ""
        ' Both strings are trimmed and uppercased, so matching ignores case; an unmatched type or
        ' case leaves the control unchanged.
        sCase = sCase.Trim.ToUpper
        sCTLTYPE = TypeName(oCtrl).Trim().ToUpper()

        Select Case sCTLTYPE
            Case "NGEPMCPANEL"
                Select Case UCase(sCase)
                    Case "SIREN"
                        With oCtrl
                            ' The low-resolution path sets a static background with no frame
                            ' settings; otherwise the bitmap plays as 16 frames. Blue masking
                            ' applies in both branches.
                            If UseLowResImage() Then
                                .BackgroundImage = LoadImageBitmap(BitmapType.SirenA)
                            Else
                                .AnimatedImage = LoadImageBitmap(BitmapType.SirenB)
                                .PictureAnimationEnabled = True
                                .PictureFrames = 16
                            End If
                            .PictureUseMask = True
                            .PictureMaskColor = Color.Blue
                        End With
                    Case "SIRENSMALL"
                        With oCtrl
                            .AnimatedImage = LoadImageBitmap(BitmapType.SirenSmall)
                            .PictureAnimationEnabled = True
                            .PictureFrames = 16
                            .PictureUseMask = True
                            .PictureMaskColor = Color.Blue
                        End With
                End Select
        End Select
    End Sub

    Public Shared Sub SetupCommandButton(ByVal cCtrl As Object, Optional ByVal sType As String = "")
        Dim sCTLTYPE As String = ""
        Dim sCTLName As String
        sCTLTYPE = TypeName(cCtrl).Trim.ToUpper
        sType = sType.Trim.ToUpper

        ' With no type given, one is taken from the name. For "_abcSAVE_1" the text from index 4
        ' up to the last underscore gives "SAVE"; for "cmdSave" the first three characters are
        ' dropped, also giving "SAVE".
        If sType.Length = 0 Then
            sCTLName = cCtrl.Name
            If CStr(sCTLName.Chars(0)) = "_" Then
                sType = sCTLName.Substring(4, sCTLName.LastIndexOf("_") - 4)
            Else
                sType = Right(cCtrl.Name, Len(cCtrl.Name) - 3)
            End If
            sType = sType.ToUpper
        End If

        Select Case sCTLTYPE
            Case "BUTTON"             'legacy
                SetupVBCommandButton(cCtrl, sType)
                ' After the legacy setup the font is rebuilt in Regular style, clearing any bold.
                cCtrl.Font = New Font(CType(cCtrl.Font, Font), FontStyle.Regular)
            Case "TOOLSTRIPBUTTON"
                SetupToolStrip(cCtrl, sType)
            Case "SSCOMMAND"
                SetupSSCommandButton(cCtrl, sType)
            Case "NGEPMCFPBTN"
                With cCtrl
                    ' Bold is turned off before the picture-button setup runs.
                    .FontBold = False
                End With
                SetupPictureCommandButton(cCtrl, sType)
        End Select
    End Sub

    Public Sub COMSetupImage(ByRef oCtrl As Object, Optional ByVal sType As String = "")
        Call SetupImage(oCtrl, sType)
    End Sub
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    'Get Icon for whatever
    Public Sub COMSetupIcon(ByRef oCtrl As Object, Optional ByVal sType As String = "")
        Dim oIcon As System.Drawing.Icon = Nothing
        Dim oImage As Object
        Dim Pix As New PictureBox
        Dim hIcon As IntPtr = IntPtr.Zero
        oImage = Pix
        Try
            Call SetupImage(oImage, sType)
            ' GetHicon makes an unmanaged handle, so the icon is cloned before Finally destroys
            ' the handle and disposes the PictureBox.
            hIcon = CType(Pix.Image, Bitmap).GetHicon
            oIcon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        Finally
            If hIcon <> IntPtr.Zero Then DestroyIcon(hIcon)
            Pix.Dispose()
        End Try

        ' Icon is tried first and success exits. Any failure falls through to Picture, and errors
        ' there are ignored.
        Try
            oCtrl.Icon = Microsoft.VisualBasic.Compatibility.VB6.Support.IconToIPicture(oIcon)
            Exit Sub
        Catch
        End Try
        Try
            oCtrl.Picture = Microsoft.VisualBasic.Compatibility.VB6.Support.IconToIPicture(oIcon)
        Catch
        End Try
    End Sub
    'New 5.5
    Public Shared Sub SetupImage(ByRef oCtrl As Drawing.Image, Optional ByVal sType As String = "")
        ' Going through an Object variable lets the called routine replace the reference; the cast
        ' back requires the result to still be an Image.
        Dim oObject As Object = oCtrl
        Call SetupImage(oObject, sType)
        oCtrl = CType(oObject, Drawing.Image)
    End Sub
    Public Shared Sub SetupImage(ByRef oCtrl As PictureBox, Optional ByVal sType As String = "")
        Dim oObject As Object = oCtrl
        Call SetupImage(oObject, sType)
        oCtrl = CType(oObject, PictureBox)
    End Sub
    Public Shared Sub SetupImageIcon(ByRef oCtrl As Object, Optional ByVal sType As String = "")
    End Sub

End Class
