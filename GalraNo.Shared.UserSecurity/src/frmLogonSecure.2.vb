' Lays out the secure logon form's controls for the current login configuration and exposes the
' values the form works with. The read-write properties store and return private fields for the
' enterprise and practice collections and the connection string, while AuthMode only reads back
' the mode field. PositionImages reads that mode field along with the PIN, bypass and auth-option
' flags and picks one of six fixed layouts, setting the client size and each control's position. A
' final step aligns the system message label with the product picture and disclaimer placed by
' whichever layout ran, so that step must stay after the branching.
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Data.Library
Imports GalraNo.Data.Library.Project


Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Sets mbMoved on every move and never clears it here. Move is raised whenever the form's
    ''' location changes, including changes made in code, so the flag alone does not prove the user
    ''' dragged the window.
    ''' </summary>
    Private Sub frmLogonSecure_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        mbMoved = True

    End Sub

    ''' <summary>
    ''' lblDatabase and lblVersion are always placed as a pair in the top-right corner, with
    ''' lblVersion 14 pixels below lblDatabase in every layout.
    ''' </summary>
    Public WithEvents lblDatabase As System.Windows.Forms.Label
    Public WithEvents txtDisclaimer As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' imgCloseReg and imgCloseFly always get identical coordinates, so the two close images
    ''' overlap exactly.
    ''' </summary>
    Public WithEvents imgCloseReg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents imgCloseFly As GalraNo.Epm.Components.UI.ImageHoverButton
#End Region
#Region "Constants and Variables"
#End Region
#Region "Properties"
    ''' <summary>
    ''' Read-only and returns the mode field itself. PositionImages branches on the same field, so
    ''' the layout always matches what this property reports.
    ''' </summary>
    Public ReadOnly Property AuthMode() As AuthenticationMode
        Get
            AuthMode = mbAuthMode
        End Get
    End Property
    ''' <summary>
    ''' Returns or replaces the stored enterprise collection with no checks, so Nothing is accepted
    ''' and handed back unchanged.
    ''' </summary>
    Public Property Enterprises() As ZENREROEnterprises
        Get
            Enterprises = mcolEnterprises
        End Get
        Set(ByVal Value As ZENREROEnterprises)

            mcolEnterprises = Value

        End Set
    End Property
    Public Property Practices() As ZENREROPractices
        Get
            Practices = mcolPractices
        End Get
        Set(ByVal Value As ZENREROPractices)

            mcolPractices = Value

        End Set
    End Property
    '******************************************************************************
    ' Set Database connect string
    '******************************************************************************
    Public Property DBConnectionString() As String
        Get
            ' Uses the VB idiom of assigning to the property name to set the return value.
            DBConnectionString = msConnectionString
        End Get
        Set(ByVal Value As String)

            msConnectionString = Value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Positions every logon control with hard-coded pixel values for one of six layouts. A
    ''' GalraNoClientDb mode with PIN allowed gives two keypad layouts, without PIN gives two plain
    ''' layouts, and every other mode gives two domain layouts; mbBypassEntPract chooses within each
    ''' pair. Controls that a branch does not mention keep their current positions.
    ''' </summary>
    Private Sub PositionImages()


        ' Overwritten by the assignment a few lines below, so only (-1, -1) takes effect.
        pnlBG.Location = New Point(-12, -9)

        ' Despite its name, this is a base X offset for the keypad columns, not an image width.
        ' Both PIN layouts reduce it by 12 to 38 before use.
        Dim fWidthOfImage As Integer = 50
        ' Used as an extra X step per keypad column: 0 for the first column, 7 for the second, 14
        ' for the third.
        Dim fHeightOfImage As Integer = 7

        ' Keeps Tab navigation from stopping on the disclaimer box.
        txtDisclaimer.TabStop = False

        ' Places the background panel one pixel past the client area's top-left corner on each
        ' axis.
        pnlBG.Location = New Point(-1, -1)


        ' Only GalraNoClientDb gets the PIN keypad and can hide the auth-mode controls. Every
        ' other mode takes the domain layout below, where the auth-mode controls are always
        ' placed.
        If mbAuthMode = AuthenticationMode.GalraNoClientDb Then

            ' The keypad layouts only run when PIN entry is allowed. Otherwise the keypad images
            ' and txtPIN are not moved at all.
            If mbAllowPIN Then
                ' Base Y offset added to each keypad row. Each layout adjusts it before any row is
                ' placed.
                Dim nVerticalIncrement As Integer = 82

                ' Without the enterprise and practice selectors, the keypad sits on the left and
                ' the user-name and password boxes sit in a right-hand column at X 276.
                If mbBypassEntPract Then

                    ' Sets the client area, not the outer window, so borders and caption add to
                    ' this 532 by 533 size.
                    Me.ClientSize = New Size(532, 533)

                    ' Worked columns: X = 38+13 = 51, 7+38+55 = 100 and 14+38+94 = 146, which puts
                    ' the columns 49 and 46 pixels apart.
                    fWidthOfImage = fWidthOfImage - 12
                    nVerticalIncrement = nVerticalIncrement - 10

                    ' SetBounds with only X and Y specified ignores the zero width and height, so
                    ' each control keeps its designer size and only moves.
                    txtPIN.SetBounds(56, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' Rows use Y = base + 72: 78→150, 122→194, 166→238 and 210→282. That gives a 3
                    ' by 4 grid of 1-2-3, 4-5-6, 7-8-9 and erase-0-back. Each key's Reg and Fly
                    ' images share one point.
                    img1Reg.SetBounds(fWidthOfImage + 13, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img1Fly.SetBounds(fWidthOfImage + 13, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img2Reg.SetBounds(fHeightOfImage + fWidthOfImage + 55, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img2Fly.SetBounds(fHeightOfImage + fWidthOfImage + 55, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img3Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img3Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (78 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img4Reg.SetBounds(fWidthOfImage + 13, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img4Fly.SetBounds(fWidthOfImage + 13, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img5Reg.SetBounds(fHeightOfImage + fWidthOfImage + 55, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img5Fly.SetBounds(fHeightOfImage + fWidthOfImage + 55, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img6Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img6Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (122 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img7Reg.SetBounds(fWidthOfImage + 13, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img7Fly.SetBounds(fWidthOfImage + 13, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img8Reg.SetBounds(fHeightOfImage + fWidthOfImage + 55, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img8Fly.SetBounds(fHeightOfImage + fWidthOfImage + 55, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img9Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img9Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (166 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgEraseReg.SetBounds(fWidthOfImage + 13, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgEraseFly.SetBounds(fWidthOfImage + 13, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img0Reg.SetBounds(fHeightOfImage + fWidthOfImage + 55, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img0Fly.SetBounds(fHeightOfImage + fWidthOfImage + 55, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgBackReg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgBackFly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 94, (210 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' The user-name and password boxes line up with txtPIN's top at Y 111.
                    txtUserName.SetBounds(276, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    txtPassword.SetBounds(276, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' These calls specify all bounds, so the buttons are resized to 69 by 23 as
                    ' well as moved.
                    btnLogon.SetBounds(325, 300, 69, 23)
                    btnExit.SetBounds(406, 300, 69, 23)
                    txtDisclaimer.SetBounds(22, 418, 486, 73)
                    lblCopyright.SetBounds(19, 496, 500, 30)


                    lblDatabase.SetBounds(368, 14, 150, 13)
                    lblVersion.SetBounds(368, 28, 150, 13)

                    ' Sits 41 pixels in from the 532-pixel client width.
                    imgCloseReg.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    imgCloseFly.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    picProduct.Location = New Point(20, 16)
                    ' Either auth-option flag is enough to place the auth-mode label and combo.
                    If mbAllowADAuth Or mbAllowWIAuth Then
                        lblAuthMode.SetBounds(276, 209, 150, 13)
                        cboAuthMode.Location = New Point(358, 204)
                    Else
                        ' This method only ever hides these two controls; nothing here sets
                        ' Visible back to True. A later change of flags and a second call will not
                        ' bring them back.
                        lblAuthMode.Visible = False
                        cboAuthMode.Visible = False

                    End If

                Else
                    ' This layout is 59 pixels taller than the bypass keypad layout because it
                    ' must fit the enterprise and practice boxes above the user-name and password
                    ' boxes on the left.
                    Me.ClientSize = New Size(532, 592)

                    ' Ends at 92 - 10 = 82, so the rows fall at 68→150, 114→196, 160→242 and
                    ' 206→288, 46 pixels apart.
                    nVerticalIncrement = 92
                    fWidthOfImage = fWidthOfImage - 12
                    nVerticalIncrement = nVerticalIncrement - 10

                    ' The keypad moves to the right-hand side here, with txtPIN at X 329 above it.
                    txtPIN.SetBounds(329, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' Worked columns: X = 38+287 = 325, 7+38+325 = 370 and 14+38+363 = 415.
                    img1Reg.SetBounds(fWidthOfImage + 287, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img1Fly.SetBounds(fWidthOfImage + 287, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img2Reg.SetBounds(fHeightOfImage + fWidthOfImage + 325, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img2Fly.SetBounds(fHeightOfImage + fWidthOfImage + 325, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img3Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img3Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (68 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img4Reg.SetBounds(fWidthOfImage + 287, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img4Fly.SetBounds(fWidthOfImage + 287, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img5Reg.SetBounds(fHeightOfImage + fWidthOfImage + 325, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img5Fly.SetBounds(fHeightOfImage + fWidthOfImage + 325, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img6Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img6Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (114 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img7Reg.SetBounds(fWidthOfImage + 287, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img7Fly.SetBounds(fWidthOfImage + 287, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img8Reg.SetBounds(fHeightOfImage + fWidthOfImage + 325, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img8Fly.SetBounds(fHeightOfImage + fWidthOfImage + 325, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img9Reg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img9Fly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (160 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgEraseReg.SetBounds(fWidthOfImage + 287, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgEraseFly.SetBounds(fWidthOfImage + 287, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img0Reg.SetBounds(fHeightOfImage + fWidthOfImage + 325, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    img0Fly.SetBounds(fHeightOfImage + fWidthOfImage + 325, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgBackReg.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgBackFly.SetBounds((fHeightOfImage * 2) + fWidthOfImage + 363, (206 + nVerticalIncrement), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' The left column stacks enterprise at Y 112, practice at 161, user name at
                    ' 255 and password at 303.
                    txtUserName.SetBounds(76, 255, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    txtPassword.SetBounds(76, 303, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    cboEnterprise.SetBounds(76, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    cboPractice.SetBounds(76, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    btnLogon.SetBounds(306, 360, 70, 23)
                    btnExit.SetBounds(387, 360, 70, 23)
                    txtDisclaimer.SetBounds(22, 478, 486, 73)

                    lblCopyright.SetBounds(19, 556, 500, 30)

                    lblDatabase.SetBounds(368, 14, 150, 13)
                    lblVersion.SetBounds(368, 28, 150, 13)

                    imgCloseReg.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    imgCloseFly.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    picProduct.Location = New Point(20, 16)
                    ' In this layout the auth-mode row sits below the password box, at Y 351 for
                    ' the label and 346 for the combo.
                    If mbAllowADAuth Or mbAllowWIAuth Then
                        lblAuthMode.SetBounds(76, 351, 150, 13)
                        cboAuthMode.Location = New Point(158, 346)
                    Else
                        lblAuthMode.Visible = False
                        cboAuthMode.Visible = False

                    End If
                End If

            Else 'Non PIN
                ' Plain user-name and password layouts with no keypad and no domain selector.
                If mbBypassEntPract Then

                    ' The narrowest layout, at 482 by 450, because it shows only one column of
                    ' inputs.
                    Me.ClientSize = New Size(482, 450)

                    ' Centres the two boxes at X 137 because there is no enterprise or practice
                    ' column beside them.
                    txtUserName.SetBounds(137, 120, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    txtPassword.SetBounds(137, 166, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)


                    ' The buttons sit below the password box and share its vertical band with the
                    ' auth-mode row placed further down.
                    btnLogon.SetBounds(185, 218, 72, 23)
                    btnExit.SetBounds(266, 218, 72, 23)
                    txtDisclaimer.SetBounds(23, 344, 438, 68)
                    lblCopyright.SetBounds(20, 417, 460, 30)


                    lblDatabase.SetBounds(321, 16, 150, 13)
                    lblVersion.SetBounds(321, 30, 150, 13)

                    picProduct.Location = New Point(20, 16)
                    imgCloseReg.SetBounds(441, 19, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgCloseFly.SetBounds(441, 19, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' The auth-mode row sits between the password box and the buttons, at Y 195
                    ' for the label and 190 for the combo.
                    If mbAllowADAuth Or mbAllowWIAuth Then
                        lblAuthMode.SetBounds(135, 195, 150, 13)
                        cboAuthMode.Location = New Point(217, 190)
                    Else
                        lblAuthMode.Visible = False
                        cboAuthMode.Visible = False
                    End If

                Else

                    ' Two columns: credentials on the left at X 34 and enterprise and practice on
                    ' the right at X 271, at matching heights of 112 and 160.
                    Me.ClientSize = New Size(500, 450)

                    txtUserName.SetBounds(34, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    txtPassword.SetBounds(34, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    cboEnterprise.SetBounds(271, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    cboPractice.SetBounds(271, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    btnLogon.SetBounds(319, 208, 72, 23)
                    btnExit.SetBounds(400, 208, 72, 23)
                    txtDisclaimer.SetBounds(34, 333, 437, 78)
                    lblCopyright.SetBounds(31, 416, 460, 30)

                    lblDatabase.SetBounds(335, 14, 150, 13)
                    lblVersion.SetBounds(335, 28, 150, 13)

                    picProduct.Location = New Point(20, 15)
                    imgCloseReg.SetBounds(468, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                    imgCloseFly.SetBounds(468, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                    ' The auth-mode row goes under the password box in the left column, level with
                    ' the buttons on the right at Y 208.
                    If mbAllowADAuth Or mbAllowWIAuth Then
                        lblAuthMode.SetBounds(34, 208, 150, 13)
                        cboAuthMode.Location = New Point(116, 203)
                    Else
                        lblAuthMode.Visible = False
                        cboAuthMode.Visible = False
                    End If
                End If
            End If
        Else
            ' Every mode other than GalraNoClientDb lands here. The domain combo is placed and the
            ' auth-mode controls are always positioned, never hidden. The keypad and txtPIN are
            ' not touched.
            If mbBypassEntPract Then

                ' 39 pixels taller than the plain bypass layout, to make room for the domain combo
                ' and the auth-mode row.
                Me.ClientSize = New Size(482, 489)

                txtUserName.SetBounds(138, 120, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                txtPassword.SetBounds(138, 167, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                ' Stacked 47 pixels under the password box, continuing the 120→167 spacing of the
                ' column above.
                cboDomain.SetBounds(138, 214, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                btnLogon.SetBounds(185, 266, 72, 23)
                btnExit.SetBounds(267, 266, 72, 23)
                txtDisclaimer.SetBounds(23, 387, 438, 68)
                lblCopyright.SetBounds(20, 460, 460, 26)

                ' The auth-mode label sits between the domain combo at Y 214 and the buttons at Y
                ' 266.
                lblAuthMode.SetBounds(138, 245, 150, 13)
                cboAuthMode.Location = New Point(218, 240)

                lblDatabase.SetBounds(319, 16, 150, 13)
                lblVersion.SetBounds(319, 30, 150, 13)

                imgCloseReg.SetBounds(450, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                imgCloseFly.SetBounds(450, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                picProduct.Location = New Point(21, 18)

            Else

                ' Two-column domain layout: the left column holds user name at Y 113, password at
                ' 161 and domain at 209; the right column holds enterprise and practice.
                Me.ClientSize = New Size(505, 465)

                cboDomain.SetBounds(35, 209, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                txtUserName.SetBounds(35, 113, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                txtPassword.SetBounds(35, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                cboEnterprise.SetBounds(272, 113, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                cboPractice.SetBounds(272, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                btnLogon.SetBounds(321, 228, 72, 23)
                btnExit.SetBounds(402, 228, 72, 23)

                ' Placed below the domain combo, at label Y 240 and combo Y 235, while the buttons
                ' sit at Y 228 in the right column.
                lblAuthMode.SetBounds(34, 240, 150, 13)
                cboAuthMode.Location = New Point(116, 235)

                txtDisclaimer.SetBounds(35, 348, 437, 78)
                lblCopyright.SetBounds(32, 431, 460, 30)

                lblDatabase.SetBounds(340, 24, 150, 13)
                lblVersion.SetBounds(340, 38, 150, 13)

                imgCloseReg.SetBounds(473, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                imgCloseFly.SetBounds(473, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

                picProduct.Location = New Point(20, 15)

            End If
        End If

        ' Runs after every branch because it reads picProduct and txtDisclaimer, which each layout
        ' has just positioned or resized.
        lblSystemMessage.Top = 70
        ' The message is left-aligned with the product picture: 20 or 21 depending on the layout.
        lblSystemMessage.Left = picProduct.Left
        ' The message takes the disclaimer's width, for example 437 in the two-column layouts and
        ' 486 in the keypad layouts.
        lblSystemMessage.Width = txtDisclaimer.Width

    End Sub

#End Region

End Class
