' Prepares the visual state of the authorization maintenance form: tab order, images, window icon,
' read-only counter boxes and the column layouts of the CPT4, ICD, encounter and
' pending-appointment lists. Layout depends on two flags. When myMode is 1, the encounter and
' pending lists and the who/when button are hidden. When ReferralFlag is set, the authorization
' spread and notes are hidden. Either way the buttons are moved and the form height is recomputed
' from the Cancel button. The AppointmentTracking practice preference is read in both setup
' methods, and each hides the pending-appointment controls when it is off.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAuthMaint
    Inherits NGEPMBaseForm

#Region "Private methods"

    ''' <summary>
    ''' Win32 call that releases the unmanaged icon handle created by Bitmap.GetHicon, which the
    ''' garbage collector does not free.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' If each call moves its control to the front of the tab order, the final sequence is the
    ''' reverse of this list: it starts at optEncounterMode and ends at cmdCancel, so a new control
    ''' belongs one line above the control it should precede.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(Me.cmdCancel)
        SetToTopTabIndex(Me.cmdOK)
        SetToTopTabIndex(Me.txtNotes)
        SetToTopTabIndex(Me.sprAuthorizationSpread)
        SetToTopTabIndex(Me.lstApptsPending)
        SetToTopTabIndex(Me.lstEncounters)
        SetToTopTabIndex(Me.lstCPT4)
        SetToTopTabIndex(Me.lstICD9)
        SetToTopTabIndex(Me.txtDesc)
        SetToTopTabIndex(Me.cboProvider)
        SetToTopTabIndex(Me.txtNbrEncounters)
        SetToTopTabIndex(Me.txtExpDate)
        SetToTopTabIndex(Me.txtEffDate)
        SetToTopTabIndex(Me.txtRefNbr)
        SetToTopTabIndex(Me.txtAuthCode)
        SetToTopTabIndex(Me.optUnitsMode)
        SetToTopTabIndex(Me.optEncounterMode)
    End Sub

    Private Sub MMFormUseObjects()

        MITAREXImages.SetupImage(imgAuth, "AUTHMAINT")

        MITAREXImages.SetupImage(imgCheck, "CHECK")

        MITAREXImages.SetupCommandButton(Me.cmdCancel, "CANCELSMALL")
        MITAREXImages.SetupCommandButton(Me.cmdOK, "OKSMALL")
        MITAREXImages.SetupCommandButton(Me.cmdWhoWhen, "")
        MITAREXImages.SetupCommandButton(Me.cmdDrillICD9, "Menu")
        MITAREXImages.SetupCommandButton(Me.cmdDrillCPT4, "Menu")
        MITAREXImages.SetupImage(pCheck, "Check")

        ' The who/when button shows in every mode except 1.
        Me.cmdWhoWhen.Visible = Not (Me.myMode = 1)

        mcMisc.SetFormDefaults(Me, True)

        ' Icon.FromHandle does not take ownership of the handle, so the icon is cloned while the
        ' temporary wrapper is alive and the handle is destroyed only after the clone exists;
        ' destroying it earlier would leave the form icon pointing at a freed handle.
        Dim hIcon As IntPtr = CType(Me.imgAuth.Image, Bitmap).GetHicon
        Using tmpIcon As Icon = Icon.FromHandle(hIcon)
            Me.Icon = CType(tmpIcon.Clone(), Icon)
        End Using
        DestroyIcon(hIcon)

        ' Counter boxes are display-only: disabled background, no editing, skipped by Tab.
        With Me.txtNbrCodesUsed
            .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            .ReadOnly = True
            .TabStop = False
        End With

        With Me.txtUsed
            .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            .ReadOnly = True
            .TabStop = False
        End With

        With Me.txtPending

            ' With appointment tracking off, the pending box, its label and the pending list are
            ' hidden, and the encounters-left label and codes-used box slide left into the freed
            ' slot.
            If (mcODBC.GetPracticePref(PreferenceKeyID.AppointmentTracking, False) = False) Then
                .Visible = False
                Me.lblPending.Visible = False
                Me.lblEncountersLeft.Left = lblPending.Left
                Me.txtNbrCodesUsed.Left = Me.txtPending.Left
                Me.lblApptPend.Visible = False
                Me.lstApptsPending.Visible = False
            Else
                .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                .ReadOnly = True
                .TabStop = False
            End If

        End With
    End Sub

    Private Sub MMSetupListBoxes()

        ' The wrapper field is pointed at the designer control and initialised with mcMisc and
        ' mcODBC before any column is defined.
        Me.mclstCPT4 = Me.lstCPT4
        With Me.mclstCPT4
            .Init(mcMisc, mcODBC)
            .Clear()
            .Columns = 8
            .ColumnText(0) = "hidden thru CPT4"
            .ColumnText(1) = "CPT4"
            .ColumnText(2) = "Thru CPT4"
            .ColumnText(3) = "Rendering"
            .ColumnText(4) = "Nbr Units"
            .ColumnText(5) = "Units Left"
            .ColumnText(6) = "Rendering ID"
            ' Only the header of column 7 differs between authorization and referral use.
            If (Me.ReferralFlag = False) Then
                .ColumnText(7) = "Line Item Authorization"
            Else
                .ColumnText(7) = "Line Item Referral"
            End If
            ' Columns 0 and 6 have zero width, so they carry the hidden thru code and the
            ' rendering ID without being displayed.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 47
            .ColumnWidth(2) = 60
            .ColumnWidth(3) = 87
            .ColumnWidth(4) = 40
            .ColumnWidth(5) = 33
            .ColumnWidth(6) = 0
            .ColumnWidth(7) = 80
            .ColumnTextStyle(1) = HeaderStyles.Center
            .ColumnTextStyle(2) = HeaderStyles.Center
            .ColumnTextStyle(3) = HeaderStyles.Center
            .ColumnTextStyle(4) = HeaderStyles.Right
            .ColumnTextStyle(5) = HeaderStyles.Right
            .ColumnTextStyle(7) = HeaderStyles.Center
            .ColumnStyle(4) = 3
            .ColumnStyle(5) = 3
            .ColumnStyle(7) = 2
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        ' The ICD list follows the same pattern: column 0 has zero width and holds the hidden thru
        ' code.
        Me.mclstICD9 = Me.lstICD9
        With Me.mclstICD9
            .Init(mcMisc, mcODBC)
            .Clear()
            .Columns = 3
            .ColumnText(0) = "hidden thru ICD"
            .ColumnText(1) = "ICD"
            .ColumnText(2) = "Thru ICD"
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 60
            .ColumnWidth(2) = 7
            .ColumnTextStyle(1) = HeaderStyles.Center
            .ColumnTextStyle(2) = HeaderStyles.Center
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        ' In mode 1 the encounter and pending areas are hidden. For authorizations, the spread and
        ' notes move up to the encounter label's row and the buttons sit at y 500; for referrals,
        ' the buttons move up to y 369.
        If (Me.myMode = 1) Then
            Me.lblEncAuth.Visible = False
            Me.lstEncounters.Visible = False
            Me.lblApptPend.Visible = False
            Me.lstApptsPending.Visible = False
            Me.lblEncAuth.Visible = False
            Me.lblApptPend.Visible = False
            If (Me.ReferralFlag = False) Then
                Me.sprAuthorizationSpread.Visible = True
                Me.lblAuthAdmin.Visible = True
                Me.lblNotes.Visible = True
                Me.txtNotes.Visible = True
                Me.lblNotes.Top = Me.lblEncAuth.Top
                Me.lblAuthAdmin.Top = Me.lblEncAuth.Top
                Me.txtNotes.Location = New System.Drawing.Point(339, 369)
                Me.sprAuthorizationSpread.Location = New System.Drawing.Point(10, 375)
                Me.cmdOK.Top = Me.sprAuthorizationSpread.Top
                Me.cmdOK.Location = New System.Drawing.Point(373, 500)
                Me.cmdCancel.Location = New System.Drawing.Point(454, 500)
            Else
                Me.sprAuthorizationSpread.Visible = False
                Me.lblAuthAdmin.Visible = False
                Me.lblNotes.Visible = False
                Me.txtNotes.Visible = False
                Me.cmdOK.Top = Me.lblEncAuth.Top
                Me.cmdCancel.Top = Me.lblEncAuth.Top
                Me.cmdOK.Location = New System.Drawing.Point(373, 369)
                Me.cmdCancel.Location = New System.Drawing.Point(454, 369)
            End If

            ' Height is the Cancel button's bottom plus a 600-twip margin; at 15 twips per pixel,
            ' Top 500 and Height 25 give 7500 + 375 + 600 = 8475 twips, or 565 pixels.
            Me.Height = TwipsToPixelsY(PixelsToTwipsY(Me.cmdCancel.Top) + PixelsToTwipsY(Me.cmdCancel.Height) + 600)
        Else
            Me.lblEncAuth.Visible = True
            Me.lstEncounters.Visible = True
            Me.lblApptPend.Visible = True
            Me.lstApptsPending.Visible = True
            If (Me.ReferralFlag = False) Then
                Me.sprAuthorizationSpread.Visible = True
                Me.lblAuthAdmin.Visible = True
                Me.lblNotes.Visible = True
                Me.txtNotes.Visible = True
                ' Outside mode 1, authorizations keep OK and Cancel on the who/when button's row.
                Me.cmdOK.Top = Me.cmdWhoWhen.Top
                Me.cmdCancel.Top = Me.cmdWhoWhen.Top
            Else
                Me.sprAuthorizationSpread.Visible = False
                Me.lblAuthAdmin.Visible = False
                Me.lblNotes.Visible = False
                Me.txtNotes.Visible = False
                ' For referrals, the who/when and OK buttons rise to the hidden spread's row, then
                ' OK and Cancel get fixed positions at y 480; the Location of OK overrides its
                ' Top.
                Me.cmdWhoWhen.Top = Me.sprAuthorizationSpread.Top
                Me.cmdOK.Top = Me.sprAuthorizationSpread.Top
                Me.cmdOK.Location = New System.Drawing.Point(373, 480)
                Me.cmdCancel.Location = New System.Drawing.Point(454, 480)
            End If

            ' The encounter list is wrapped and given columns only outside mode 1; the height is
            ' set first because only button positions feed it.
            Me.mclstEncounters = Me.lstEncounters
            Me.Height = TwipsToPixelsY(PixelsToTwipsY(Me.cmdCancel.Top) + PixelsToTwipsY(Me.cmdCancel.Height) + 600)
            With Me.mclstEncounters
                .Init(mcMisc, mcODBC)
                .Clear()
                .Columns = 3
                ' Column 0 has no header and zero width.
                .ColumnText(0) = Nothing
                .ColumnText(1) = "Encounter Number"
                .ColumnText(2) = "Encounter Date"
                .ColumnWidth(0) = 0
                .ColumnWidth(1) = 113
                .ColumnWidth(2) = 60
                .ColumnTextStyle(1) = HeaderStyles.Right
                .ColumnTextStyle(2) = HeaderStyles.Center
                .ColumnStyle(1) = 3
                .SetHeader()
                .RecalcHorizontalExtent()
                .AutoRespond = False
            End With
        End If

        ' The pending list is configured in every mode, even when hidden, and receives mcMisc and
        ' mcODBC through properties rather than Init.
        Me.mclstApptsPending = Me.lstApptsPending
        With Me.mclstApptsPending
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            .Columns = 2
            .ColumnText(0) = "Case Description"
            .ColumnText(1) = "Appointment Date"
            .ColumnWidth(0) = 167
            .ColumnWidth(1) = 60
            .ColumnTextStyle(0) = HeaderStyles.Right
            .ColumnTextStyle(1) = HeaderStyles.Center
            .ColumnStyle(0) = 0
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        ' The preference is checked again here, so the pending controls stay hidden after list
        ' setup, and the codes-used box again takes the pending box's position.
        If (mcODBC.GetPracticePref(PreferenceKeyID.AppointmentTracking, False) = False) Then
            Me.lblPending.Visible = False
            Me.txtPending.Visible = False
            Me.lblUsed.Left = Me.lblUsed.Left
            Me.txtNbrCodesUsed.Left = Me.txtPending.Left
            Me.lblApptPend.Visible = False
            Me.lstApptsPending.Visible = False
        End If

    End Sub

#End Region

End Class
