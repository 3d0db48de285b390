' Lays out the optional filter controls in one row of the person lookup form, based on the value
' currently chosen in cboViewBy. A single Select Case decides which filters appear and what
' caption lblLabel(10) shows. It then places the visible controls left to right, each starting 90
' twips past the right edge of the control before it, beginning after cboViewBy. The end of the
' row (external ID type, external ID, the expired and relations checkboxes, and phonetic search)
' is rebuilt in every branch, so it always follows whatever filters come before it. Positions
' persist on the controls between calls, so any coordinate a branch does not set keeps its value
' from an earlier layout or from the designer.
Option Strict Off
Option Explicit On

#If Not OLDVBRUNTIME Then
Imports Microsoft.VisualBasic.Compatibility
#End If
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports GalraNo.Epm.Base.DAL
Imports GalraNo.Epm.Base.Params
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchDemographics
Imports GalraNo.Epm.Components.UI
Imports GalraNo.NextMD.UserInterface.BaseViewClass
Imports GalraNo.Epm.Collections
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Base.DataStructures
Imports GalraNo.Epm.Base.SettingsInfo
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.InclusionExclusionList

Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Implements System.Windows.Forms.IMessageFilter


    ''' <summary>
    ''' Takes no arguments and changes only control visibility, captions, widths and positions,
    ''' driven by the current cboViewBy value. Every branch sets the Visible flag of all eleven
    ''' optional filter controls and labels, so switching views never leaves a filter from the
    ''' previous view showing. Coordinates that the chosen branch does not reassign are inherited
    ''' from earlier calls.
    ''' </summary>
    Private Sub PositionViewByControls()

        ' Layout is suspended so that the many moves and visibility changes below are applied in
        ' one pass when ResumeLayout runs, instead of reflowing the form after each assignment.
        Me.SuspendLayout()

        ' The selector comes from gcMisc.MMGetCurrentComboValue with cboViewBy, column 1 and the
        ' current ListIndex. Each Case compares it with a string produced by CStr, so code 10
        ' matches only the text "10". Any value matching no Case falls through to Case Else, which
        ' hides every optional filter.
        Select Case gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex)

            ' Default location shows cboLocation as the only selector after cboViewBy.
            ' lblLabel(10) is reused as the caption for whichever single selector a view shows.
            Case CStr(10) 'DEFAULT LOCATION
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                cboRendering.Visible = False
                cboLocation.Visible = True
                ' Each placement converts to twips, adds a 90-twip gap and converts back to
                ' pixels. At 96 DPI (15 twips per pixel), a cboViewBy with Left 8 and Width 121
                ' pixels gives 120 + 1815 + 90 = 2025 twips, so cboLocation lands at pixel 135.
                cboLocation.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                      VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Visible = True
                lblLabel.Item(10).Text = "Default Location"
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                ' The caption is aligned with txtProvider's current Left, not with the visible
                ' combo. Its horizontal position therefore depends on where txtProvider was last
                ' placed, by the referring physician branch or by the designer.
                lblLabel.Item(10).Left = txtProvider.Left
                cboRendering.Top = cboViewBy.Top
                ' Captions in this row share lblLabel(8)'s Top, while the inputs share cboViewBy's
                ' Top, which keeps labels and inputs on two aligned lines.
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                ' The end of the row starts after txtProvider's right edge even though txtProvider
                ' is hidden here. The external ID type label and combo therefore begin wherever
                ' txtProvider's stored Left plus Width ends.
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + _
                                                            VB6.PixelsToTwipsX(txtProvider.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                ' chkExpired takes the next column, and chkRelations is put in that same column by
                ' copying its Left. Their Tops, which this method never sets, are all that keeps
                ' them apart.
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                ' 2650 twips is about 177 pixels at 96 DPI. The full "Exclude Expired Patients"
                ' caption is paired with this width.
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            ' The preferred physician, PCP and rendering physician branches are identical apart
            ' from the caption. In each, cboRendering is the single selector in the slot after
            ' cboViewBy, and txtProvider with its button stays hidden.
            Case CStr(8) 'PREFERRED PHYSICIAN
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                cboRendering.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(10).Visible = True
                lblLabel.Item(10).Text = "Preferred Physician"
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Left = txtProvider.Left
                cboRendering.Top = cboViewBy.Top
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + _
                                                            VB6.PixelsToTwipsX(txtProvider.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            Case CStr(9) 'PCP
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                cboRendering.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(10).Visible = True
                lblLabel.Item(10).Text = "Primary Care Physician"
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Left = txtProvider.Left
                cboRendering.Top = cboViewBy.Top
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + _
                                                            VB6.PixelsToTwipsX(txtProvider.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            Case CStr(3) 'RENDERING PHYSICIAN
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                cboRendering.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(10).Visible = True
                lblLabel.Item(10).Text = "Rendering Physician"
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Left = txtProvider.Left
                cboRendering.Top = cboViewBy.Top
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + _
                                                            VB6.PixelsToTwipsX(txtProvider.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            ' Referring physician is the only view that shows txtProvider with cmdProvider. Moving
            ' txtProvider into the slot after cboViewBy here also sets the Left that the other
            ' single-selector branches copy into lblLabel(10).
            Case CStr(2) 'REFERRING PHYSICIAN
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cboRendering.Visible = False
                cmdProvider.Visible = True
                txtProvider.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(10).Visible = True
                lblLabel.Item(10).Text = "Referring Physician"
                txtProvider.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                      VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Left = txtProvider.Left
                txtProvider.Top = cboViewBy.Top
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                ' cmdProvider overlays the right end of txtProvider: its Left is the text box's
                ' right edge minus the button width and a 45-twip inset. With txtProvider at 2025
                ' twips, width 2250 and a 300-twip button, Left is 2025 + 2250 - 345 = 3930 twips,
                ' which is pixel 262 at 96 DPI.
                cmdProvider.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + VB6.PixelsToTwipsX(txtProvider.Width) - (VB6.PixelsToTwipsX(cmdProvider.Width) + 45))
                ' The button sits 30 twips (two pixels at 96 DPI) below the text box's top edge.
                cmdProvider.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtProvider.Top) + 30)
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtProvider.Left) + _
                                                            VB6.PixelsToTwipsX(txtProvider.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            ' Clinical group shows two selectors: cboRendering after cboViewBy, then cboSpecialty
            ' after cboRendering, with the end of the row following cboSpecialty. Unlike the
            ' single-selector branches, lblLabel(10) aligns with cboRendering itself, and
            ' cboRendering's Top is left as previously set. The expired checkbox gets the
            ' abbreviated caption but keeps the 2650-twip width.
            Case CStr(4) 'CLINICAL GROUP
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cmdProvider.Visible = False
                lblLabel.Item(10).Visible = True
                txtProvider.Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                cboRendering.Visible = True
                cboSpecialty.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(12).Visible = True
                lblLabel.Item(10).Text = "Rendering Physician"
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(10).Left = cboRendering.Left
                ' cboSpecialty's Left is computed from the Left that cboRendering was just given,
                ' so this order matters. Moving the cboRendering assignment below this line would
                ' place the specialty combo from an older position.
                cboSpecialty.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboRendering.Left) + _
                                                       VB6.PixelsToTwipsX(cboRendering.Width) + 90)
                lblLabel.Item(12).Left = cboSpecialty.Left
                cboSpecialty.Top = cboViewBy.Top
                lblLabel.Item(12).Top = lblLabel.Item(8).Top
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboSpecialty.Left) + _
                                                            VB6.PixelsToTwipsX(cboSpecialty.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exc Exp Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            ' Scheduled appointments (5) and next available (7) share one layout: the appointment
            ' date box after cboViewBy, then txtRoom, then the end of the row, with no physician
            ' selector. txtRoom's Top is not set here, so it keeps the value from code 6 or from
            ' the designer.
            Case CStr(5), CStr(7) 'SCHEDULED APPTS or next available
                txtApptDate.Visible = True
                lblLabel.Item(11).Visible = True
                cmdProvider.Visible = False
                txtProvider.Visible = False
                lblLabel.Item(10).Visible = False
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                cboRendering.Visible = False
                cboLocation.Visible = False
                lblLabel.Item(9).Visible = True
                txtRoom.Visible = True
                txtApptDate.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                lblLabel.Item(11).Left = txtApptDate.Left
                txtApptDate.Top = cboViewBy.Top
                lblLabel.Item(11).Top = lblLabel.Item(8).Top
                ' txtRoom is measured from txtApptDate's position set just above, and the next
                ' line measures the end of the row from txtRoom. These assignments must stay in
                ' this order.
                txtRoom.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtApptDate.Left) + VB6.PixelsToTwipsX(txtApptDate.Width) + 90)
                lblLabel.Item(9).Left = txtRoom.Left
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtRoom.Left) + VB6.PixelsToTwipsX(txtRoom.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

            ' Code 6 combines cboRendering with txtRoom: the room box follows the physician combo,
            ' and the end of the row follows the room box. This is the only branch that narrows
            ' chkExpired, to 1500 twips (100 pixels at 96 DPI), alongside the abbreviated caption.
            Case CStr(6)
                cboSpecialty.Visible = False
                lblLabel.Item(12).Visible = False
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                cboRendering.Visible = True
                cboLocation.Visible = False
                lblLabel.Item(10).Visible = True
                lblLabel.Item(9).Visible = True
                txtRoom.Visible = True
                cboRendering.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                       VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                ' As in the single-physician branches, the caption takes txtProvider's stored Left
                ' rather than cboRendering's Left.
                lblLabel.Item(10).Left = txtProvider.Left
                cboRendering.Top = cboViewBy.Top
                lblLabel.Item(10).Top = lblLabel.Item(8).Top
                lblLabel.Item(10).Text = "Rendering Physician"
                ' The room box is placed from cboRendering's freshly set Left and Width, and both
                ' its Top and its caption's Top are set here, unlike in the appointment branch.
                txtRoom.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboRendering.Left) + _
                                                  VB6.PixelsToTwipsX(cboRendering.Width) + 90)
                lblLabel.Item(9).Left = txtRoom.Left
                txtRoom.Top = cboViewBy.Top
                lblLabel.Item(9).Top = lblLabel.Item(8).Top
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtRoom.Left) + _
                                                            VB6.PixelsToTwipsX(txtRoom.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exc Exp Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(1500)
                chkRelations.Left = chkExpired.Left
            ' Any other view-by value hides every optional filter, so the end of the row starts
            ' directly after cboViewBy. This is also the only branch that sets chkPhoneticSearch's
            ' caption; every other view leaves that caption unchanged.
            Case Else
                txtApptDate.Visible = False
                lblLabel.Item(11).Visible = False
                cmdProvider.Visible = False
                txtProvider.Visible = False
                lblLabel.Item(10).Visible = False
                cboSpecialty.Visible = False
                cboRendering.Visible = False
                cboLocation.Visible = False
                lblLabel.Item(12).Visible = False
                lblLabel.Item(9).Visible = False
                txtRoom.Visible = False
                lblLabel.Item(14).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboViewBy.Left) + _
                                                            VB6.PixelsToTwipsX(cboViewBy.Width) + 90)
                cboExtType.Left = lblLabel.Item(14).Left
                lblLabel.Item(13).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cboExtType.Left) + _
                                                            VB6.PixelsToTwipsX(cboExtType.Width) + 90)
                txtExternalID.Left = lblLabel.Item(13).Left
                chkExpired.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + _
                                                     VB6.PixelsToTwipsX(txtExternalID.Width) + 90)
                chkExpired.Text = "Exclude Expired Patients"
                chkExpired.Width = VB6.TwipsToPixelsX(2650)
                chkRelations.Left = chkExpired.Left

                'Make the phonetic search checkbox longer, since it
                'is displayed alone on the page.

                chkPhoneticSearch.Text = "Phonetic Search"
                chkPhoneticSearch.Width = VB6.TwipsToPixelsX(2650)

        End Select

        chkPhoneticSearch.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(chkExpired.Left) + VB6.PixelsToTwipsX(chkExpired.Width) + 90)

        ' The Left that takes effect is txtExternalID's right edge plus 90 twips. Every branch
        ' gives chkExpired and chkRelations this same column, so the three checkboxes are
        ' separated only vertically.
        chkPhoneticSearch.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(txtExternalID.Left) + VB6.PixelsToTwipsX(txtExternalID.Width) + 90)

        'Keep the phonetic search checkbox wide enough that its caption
        'is always readable.

        chkPhoneticSearch.Width = VB6.TwipsToPixelsX(2650)

        ' Top is in pixels here, so the checkbox sits 12 pixels above txtExternalID's top edge at
        ' any DPI, unlike the twip-based gaps used for horizontal placement.
        chkPhoneticSearch.Top = txtExternalID.Top - 12
        ' Applies all pending changes in one layout pass. It pairs with the SuspendLayout at the
        ' start, so any early exit added to the Select would also need to reach this call.
        Me.ResumeLayout()

    End Sub

End Class
