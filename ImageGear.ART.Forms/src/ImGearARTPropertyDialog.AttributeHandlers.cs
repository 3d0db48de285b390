/*
 * Event handlers for the mark property dialog's controls, kept in a partial of the dialog class.
 * Each handler reads one control, switches on m_Mark.Type, casts m_Mark to the class for that type
 * and writes the value to the matching property; types with no case are left unchanged. Most
 * handlers then call UpdateView so the page view redraws the edited mark at once, and each change
 * reaches the mark as soon as the control changes. Some handlers feed others: the browse button
 * and the file action button set txtFileName.Text, and its TextChanged handler then writes the
 * mark.
 */
namespace ImageGear.ART.Forms
{
    using System;
    using System.Drawing;
    using System.Windows;
    using System.Windows.Forms;
    using ImageGear.ART.Forms.Processors.Helpers;
    using ImageGear.ART;
    using ImageGear.Core;
    using ImageGear.Formats.Vector;

    public partial class ImGearARTPropertyDialog : Form
    {
        /// <summary>
        /// Sets where a text mark's pin sits. The handler assumes m_Mark is an ImGearARTText, since
        /// both casts throw for any other class. A mark with no Pin has nothing to change, yet the
        /// view is still refreshed. SelectedIndex is cast straight to ImGearARTPinAlignment, so
        /// item 0 maps to enum value 0 and item 1 to 1, and the combo's item order has to follow
        /// the enum's numeric order.
        /// </summary>
        private void comboPinAlign_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (((ImGearARTText)m_Mark).Pin != null)
                ((ImGearARTText)m_Mark).Pin.Alignment = (ImGearARTPinAlignment)this.comboPinAlign.SelectedIndex;
            this.UpdateView();
        }

        /// <summary>
        /// Lets the user pick the first colour. The colour dialog opens at the button's current
        /// back colour, so the button also records the last colour chosen for this slot. Cancel
        /// leaves the button, the mark and the view untouched; OK paints the button, hands the
        /// colour to ARTPropertyDialogPrv and refreshes.
        /// </summary>
        private void btnColor1_Click(object sender, EventArgs e)
        {
            dlgColor.Color = btnColor1.BackColor;
            if (dlgColor.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                btnColor1.BackColor = dlgColor.Color;
                ARTPropertyDialogPrv.SetMarkColor1(m_Mark, dlgColor.Color);
                UpdateView();
            }
        }

        /// <summary>
        /// Same flow as btnColor1_Click, for the second slot. The shared dlgColor is reseeded from
        /// this button each time, so a colour chosen for another slot does not carry over.
        /// </summary>
        private void btnColor2_Click(object sender, EventArgs e)
        {
            dlgColor.Color = btnColor2.BackColor;
            if (dlgColor.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                btnColor2.BackColor = dlgColor.Color;
                ARTPropertyDialogPrv.SetMarkColor2(m_Mark, dlgColor.Color);
                UpdateView();
            }
        }

        /// <summary>
        /// Same flow for the third colour slot.
        /// </summary>
        private void btnColor3_Click(object sender, EventArgs e)
        {
            dlgColor.Color = btnColor3.BackColor;
            if (dlgColor.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                btnColor3.BackColor = dlgColor.Color;
                ARTPropertyDialogPrv.SetMarkColor3(m_Mark, dlgColor.Color);
                UpdateView();
            }
        }
        /// <summary>
        /// Same flow for the fourth colour slot.
        /// </summary>
        private void btnColor4_Click(object sender, EventArgs e)
        {
            dlgColor.Color = btnColor4.BackColor;
            if (dlgColor.ShowDialog() == DialogResult.OK)
            {
                btnColor4.BackColor = dlgColor.Color;
                ARTPropertyDialogPrv.SetMarkColor4(m_Mark, dlgColor.Color);
                UpdateView();
            }
        }

        /// <summary>
        /// Same flow for the callout line's colour.
        /// </summary>
        private void btnCalloutColor_Click(object sender, EventArgs e)
        {
            dlgColor.Color = btnCalloutColor.BackColor;
            if (dlgColor.ShowDialog() == DialogResult.OK)
            {
                btnCalloutColor.BackColor = dlgColor.Color;
                ARTPropertyDialogPrv.SetMarkCalloutColor(m_Mark, dlgColor.Color);
                UpdateView();
            }
        }

        /// <summary>
        /// Writes the bar's value as the mark's opacity on every ValueChanged, so dragging the
        /// thumb sends each step along the way and redraws each time, not just once when the drag
        /// ends.
        /// </summary>
        private void trackOpacity_ValueChanged(object sender, EventArgs e)
        {
            ARTPropertyDialogPrv.SetMarkOpacity(m_Mark, this.trackOpacity.Value);
            UpdateView();
        }

        /// <summary>
        /// Applies the chosen pen style. The combo index is cast to ImGearARTPenStyle, so index 2
        /// becomes the style whose numeric value is 2. Line-like marks (line, polyline, ruler,
        /// poly-ruler, protractor, curve) hold the style on the mark itself. Filled and text-like
        /// marks hold it on Border and change only when a Border exists. Hollow shapes, arrows,
        /// free lines, points and any other unlisted type have no case and keep their style.
        /// </summary>
        private void comboStyle_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Rectangle:
                    if (((ImGearARTRectangle)m_Mark).Border != null)
                        ((ImGearARTRectangle)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Ellipse:
                    if (((ImGearARTEllipse)m_Mark).Border != null)
                        ((ImGearARTEllipse)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Polygon:
                    if (((ImGearARTPolygon)m_Mark).Border != null)
                        ((ImGearARTPolygon)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Text:
                    if (((ImGearARTText)m_Mark).Border != null)
                        ((ImGearARTText)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Ruler:
                    ((ImGearARTRuler)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.PolyRuler:
                    ((ImGearARTPolyRuler)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Protractor:
                    ((ImGearARTProtractor)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.RichText:
                    if (((ImGearARTRichText)m_Mark).Border != null)
                        ((ImGearARTRichText)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Curve:
                    ((ImGearARTCurve)m_Mark).Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.Image:
                    if (((ImGearARTImage)m_Mark).Border != null)
                        ((ImGearARTImage)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
                case ImGearARTMarkType.PopupText:
                    if (((ImGearARTPopupText)m_Mark).Border != null)
                        ((ImGearARTPopupText)m_Mark).Border.Style = (ImGearARTPenStyle)this.comboStyle.SelectedIndex;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Applies the width box to the mark. The (int) cast drops any fraction, so 2.7 is written
        /// as 2. Hollow shapes keep their outline width in BorderWidth, which is set with no null
        /// check; line-like marks, points and curves set Width on the mark itself.
        /// </summary>
        private void numWidth_ValueChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                // Filled shapes and text marks write the width to Border.Width. As in the style
                // handler above, a mark with no border drops the width.
                case ImGearARTMarkType.Rectangle:
                    if (((ImGearARTRectangle)m_Mark).Border != null)
                        ((ImGearARTRectangle)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.HollowRectangle:
                    ((ImGearARTHollowRectangle)m_Mark).BorderWidth = (int)this.numWidth.Value;
                    break;
		case ImGearARTMarkType.Ellipse:
                    if (((ImGearARTEllipse)m_Mark).Border != null)
                        ((ImGearARTEllipse)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.HollowEllipse:
                    ((ImGearARTHollowEllipse)m_Mark).BorderWidth = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Arrow:
                    ((ImGearARTArrow)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.FreeLine:
                    ((ImGearARTFreeLine)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Polygon:
                    if (((ImGearARTPolygon)m_Mark).Border != null)
                        ((ImGearARTPolygon)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.HollowPolygon:
                    ((ImGearARTHollowPolygon)m_Mark).BorderWidth = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Text:
                    if (((ImGearARTText)m_Mark).Border != null)
                        ((ImGearARTText)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Ruler:
                    ((ImGearARTRuler)m_Mark).Width = (int)this.numWidth.Value;
                    break;
	        case ImGearARTMarkType.PolyRuler:
                    ((ImGearARTPolyRuler)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Protractor:
                    ((ImGearARTProtractor)m_Mark).Width = (int)this.numWidth.Value;
                    break;
		case ImGearARTMarkType.RichText:
                    if (((ImGearARTRichText)m_Mark).Border != null)
                        ((ImGearARTRichText)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
		case ImGearARTMarkType.Point:
                    ((ImGearARTPoint)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.Curve:
                    ((ImGearARTCurve)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                // An image mark takes the value as its own Width, not its Border's width, while
                // its style case above goes through Border.
                case ImGearARTMarkType.Image:
                    ((ImGearARTImage)m_Mark).Width = (int)this.numWidth.Value;
                    break;
                case ImGearARTMarkType.PopupText:
                    if (((ImGearARTPopupText)m_Mark).Border != null)
                        ((ImGearARTPopupText)m_Mark).Border.Width = (int)this.numWidth.Value;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Switches word wrap on the text box only: it writes nothing to the mark and does not call
        /// UpdateView. With wrap on, lines never run past the right edge, so only the vertical
        /// scroll bar is kept; with wrap off both bars are shown.
        /// </summary>
        private void chkWrap_CheckedChanged(object sender, EventArgs e)
        {
            this.txtText.WordWrap = this.chkWrap.Checked;
            if (chkWrap.Checked)
            {
                txtText.ScrollBars = ScrollBars.Vertical;
            }
            else
            {
                txtText.ScrollBars = ScrollBars.Both;
            }
        }

        /// <summary>
        /// Copies the text box to the mark on every change, so each keystroke reaches the mark and
        /// redraws it. Most text-bearing types take the box as plain Text; a rich-text mark takes
        /// it as Rtf, so for that type the box holds RTF markup, not the text as displayed.
        /// </summary>
        private void txtText_TextChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Button:
                    ((ImGearARTButton)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.RichText:
                    ((ImGearARTRichText)m_Mark).Rtf = this.txtText.Text;
                    break;
                case ImGearARTMarkType.Text:
                    ((ImGearARTText)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.TextCallout:
                    ((ImGearARTTextCallout)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.Note:
                    ((ImGearARTNote)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.TextFromFile:
                    ((ImGearARTTextFromFile)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.TextStamp:
                    ((ImGearARTTextStamp)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.TypedText:
                    ((ImGearARTTypedText)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.PinUpText:
                    ((ImGearARTPinUpText)m_Mark).Text = this.txtText.Text;
                    break;
                case ImGearARTMarkType.PopupText:
                    ((ImGearARTPopupText)m_Mark).Text = this.txtText.Text;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Sets the start head shape from the combo index, cast to ImGearARTLineHeadType in the
        /// same index-equals-enum-value way as the style combo. An arrow has a single head, so this
        /// combo drives its HeadType; comboEnd has no arrow case.
        /// </summary>
        private void comboStart_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).StartHeadType = (ImGearARTLineHeadType)this.comboStart.SelectedIndex;
                    break;
                case ImGearARTMarkType.Arrow:
                    ((ImGearARTArrow)m_Mark).HeadType = (ImGearARTLineHeadType)this.comboStart.SelectedIndex;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).StartHeadType = (ImGearARTLineHeadType)this.comboStart.SelectedIndex;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Sets the start head length for lines, arrows and polylines, and for a curve reuses the
        /// same box as the tension.
        /// </summary>
        private void numStartLen_ValueChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).StartHeadLength = (int)this.numStartLen.Value;
                    break;
                case ImGearARTMarkType.Arrow:
                    ((ImGearARTArrow)m_Mark).HeadLength = (int)this.numStartLen.Value;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).StartHeadLength = (int)this.numStartLen.Value;
                    break;
                case ImGearARTMarkType.Curve:
                    ((ImGearARTCurve)m_Mark).Tension = (float)this.numStartLen.Value / 100;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Sets the start head angle; as with the length, an arrow maps it to its single HeadAngle,
        /// and the int cast drops any fraction.
        /// </summary>
        private void numStartAng_ValueChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).StartHeadAngle = (int)this.numStartAng.Value;
                    break;
                case ImGearARTMarkType.Arrow:
                    ((ImGearARTArrow)m_Mark).HeadAngle = (int)this.numStartAng.Value;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).StartHeadAngle = (int)this.numStartAng.Value;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// End-head shape, length and angle apply only to lines and polylines, the types with two
        /// heads here; any other mark ignores these three controls apart from the view refresh.
        /// </summary>
        private void comboEnd_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).EndHeadType = (ImGearARTLineHeadType)this.comboEnd.SelectedIndex;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).EndHeadType = (ImGearARTLineHeadType)this.comboEnd.SelectedIndex;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// End-head length, written only for lines and polylines.
        /// </summary>
        private void numEndLen_ValueChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).EndHeadLength = (int)this.numEndLen.Value;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).EndHeadLength = (int)this.numEndLen.Value;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// End-head angle, written only for lines and polylines.
        /// </summary>
        private void numEndAng_ValueChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).EndHeadAngle = (int)this.numEndAng.Value;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).EndHeadAngle = (int)this.numEndAng.Value;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Sets IsClosed from the check box for free lines and polylines only; other types keep
        /// their shape and only refresh.
        /// </summary>
        private void chkClosed_CheckedChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.FreeLine:
                    ((ImGearARTFreeLine)m_Mark).IsClosed = this.chkClosed.Checked;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).IsClosed = this.chkClosed.Checked;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Writes the file name box to the mark. It runs both when the user types and when
        /// btnFileName_Click or btnFileAction_Click set the box, so those handlers rely on it to
        /// update the mark.
        /// </summary>
        private void txtFileName_TextChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Audio:
                    ((ImGearARTAudio)m_Mark).FileName = txtFileName.Text;
                    break;
                case ImGearARTMarkType.Image:
                    // For an image, an empty box becomes a null FileName and disables
                    // btnFileAction, whose image action is clearing the name; any other text
                    // enables it. UpdateImageTab is called on both paths.
                    if (txtFileName.Text == "")
                    {
                        ((ImGearARTImage)m_Mark).FileName = null;
                        btnFileAction.Enabled = false;
						UpdateImageTab();
                    }
                    else
                    {
                        ((ImGearARTImage)m_Mark).FileName = txtFileName.Text;
                        btnFileAction.Enabled = true;
						UpdateImageTab();
                    }
                    break;
                // An image reference takes the text as it stands, empty included, and also calls
                // UpdateImageTab.
                case ImGearARTMarkType.ImageRef:
                    ((ImGearARTImageRef)m_Mark).FileName = txtFileName.Text;
					UpdateImageTab();
                    break;
                // For these three text types the box's contents go to the mark's Text property.
                case ImGearARTMarkType.Text:
                    ((ImGearARTText)m_Mark).Text = txtFileName.Text;
                    break;
                case ImGearARTMarkType.TextFromFile:
                    ((ImGearARTTextFromFile)m_Mark).Text = txtFileName.Text;
                    break;
                case ImGearARTMarkType.PopupText:
                    ((ImGearARTPopupText)m_Mark).Text = txtFileName.Text;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Runs the action for the current file. For audio it passes the box's file name to
        /// Sound.Play. For an image it empties the box, and the TextChanged that follows sets
        /// FileName to null and disables this button. Other types do nothing, and no refresh is
        /// made here.
        /// </summary>
        private void btnFileAction_Click(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Audio:
                    Sound.Play(txtFileName.Text);
                    break;
                case ImGearARTMarkType.Image:
                    this.txtFileName.Text = "";
                    break;
            }
        }

        /// <summary>
        /// Sets the open dialog's filter for the mark type, shows it, and on OK puts the chosen
        /// path into txtFileName, whose TextChanged handler then stores it on the mark. Each filter
        /// is a run of display text and pattern pairs split by '|'.
        /// </summary>
        private void btnFileName_Click(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Audio:
                    dlgOpenFile.Filter = "Wave Files (*.wav)|*.wav|All Files (*.*)|*.*";
                    dlgOpenFile.DefaultExt = "*.wav";
                    break;
                // Image and image-reference marks share one case and accept any file.
                case ImGearARTMarkType.ImageRef:
                case ImGearARTMarkType.Image:
                    dlgOpenFile.Filter = "All Files (*.*)|*.*";
                    dlgOpenFile.DefaultExt = "*.*";
                    break;
                // Text and pop-up text share a case; text-from-file uses the same filter in its
                // own case.
                case ImGearARTMarkType.Text:
                case ImGearARTMarkType.PopupText:
                    dlgOpenFile.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*";
                    dlgOpenFile.DefaultExt = "*.txt";
                    break;
                case ImGearARTMarkType.TextFromFile:
                    dlgOpenFile.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*";
                    dlgOpenFile.DefaultExt = "*.txt";
                    break;
            }
            // FilterIndex counts from 1, so 1 selects the first pair, which for audio is the wave
            // filter. For an unlisted type the filter from the previous call stays in place.
            // RestoreDirectory puts the process's current directory back after the dialog closes.
            dlgOpenFile.FilterIndex = 1;
            dlgOpenFile.RestoreDirectory = true;

            if (dlgOpenFile.ShowDialog() == DialogResult.OK)
            {
                txtFileName.Text = dlgOpenFile.FileName;
            }
        }

        /// <summary>
        /// Edits the mark's font in two passes over the same type switch. The first seeds dlgFont
        /// with the mark's current name, size and style so the dialog opens on them; for point,
        /// rich-text, curve, image and unlisted types dlgFont keeps whatever font it last held. The
        /// second pass runs only on OK and writes the choice back.
        /// </summary>
        private void btnFont_Click(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Button:
                    {
                        ImGearARTButton btn = (ImGearARTButton)m_Mark;
                        dlgFont.Font = new Font(btn.FontName, btn.FontSize, btn.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.Text:
                    {
                        ImGearARTText text = (ImGearARTText)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.TextCallout:
                    {
                        ImGearARTTextCallout text = (ImGearARTTextCallout)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.Note:
                    {
                        ImGearARTNote note = (ImGearARTNote)m_Mark;
                        dlgFont.Font = new Font(note.FontName, note.FontSize, note.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.TextFromFile:
                    {
                        ImGearARTTextFromFile text = (ImGearARTTextFromFile)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.TextStamp:
                    {
                        ImGearARTTextStamp text = (ImGearARTTextStamp)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.TypedText:
                    {
                        ImGearARTTypedText text = (ImGearARTTypedText)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.PinUpText:
                    {
                        ImGearARTPinUpText text = (ImGearARTPinUpText)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.Ruler:
                    {
                        ImGearARTRuler text = (ImGearARTRuler)m_Mark;
			dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
			break;
                    }
                case ImGearARTMarkType.PolyRuler:
                    {
                        ImGearARTPolyRuler text = (ImGearARTPolyRuler)m_Mark;
			dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
			break;
                    }
                case ImGearARTMarkType.Protractor:
                    {
                        ImGearARTProtractor text = (ImGearARTProtractor)m_Mark;
			dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
			break;
                    }
                case ImGearARTMarkType.PopupText:
                    {
                        ImGearARTPopupText text = (ImGearARTPopupText)m_Mark;
                        dlgFont.Font = new Font(text.FontName, text.FontSize, text.FontStyleART);
                        break;
                    }
                case ImGearARTMarkType.Point:
                    {
                        break;
                    }
                case ImGearARTMarkType.RichText:
                    {
			break;
                    }
                case ImGearARTMarkType.Curve:
                    break;
                case ImGearARTMarkType.Image:
                    break;
            }
            // Cancel skips both the write-back and the refresh, leaving the mark as it was.
            if (this.dlgFont.ShowDialog() == DialogResult.OK)
            {
                switch (m_Mark.Type)
                {
                    case ImGearARTMarkType.Button:
                        {
                            ImGearARTButton btn = (ImGearARTButton)m_Mark;
                            // Only the family name is kept, so the mark stores the choice as name,
                            // size and style alone.
                            btn.FontName = dlgFont.Font.FontFamily.Name;
                            // Font.Size is a float and the mark takes an int, so 10.5 is stored as
                            // 10, and the next time the dialog opens it is seeded at 10.
                            btn.FontSize = (int)dlgFont.Font.Size;
                            btn.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.Text:
                        {
                            ImGearARTText text = (ImGearARTText)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.TextCallout:
                        {
                            ImGearARTTextCallout text = (ImGearARTTextCallout)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.Note:
                        {
                            ImGearARTNote note = (ImGearARTNote)m_Mark;
                            note.FontName = dlgFont.Font.FontFamily.Name;
                            note.FontSize = (int)dlgFont.Font.Size;
                            note.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.TextFromFile:
                        {
                            ImGearARTTextFromFile text = (ImGearARTTextFromFile)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.TextStamp:
                        {
                            ImGearARTTextStamp text = (ImGearARTTextStamp)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.TypedText:
                        {
                            ImGearARTTypedText text = (ImGearARTTypedText)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    case ImGearARTMarkType.PinUpText:
                        {
                            ImGearARTPinUpText text = (ImGearARTPinUpText)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                case ImGearARTMarkType.Ruler:
                        {
                            ImGearARTRuler text = (ImGearARTRuler)m_Mark;
			                text.FontName = dlgFont.Font.FontFamily.Name;
			                text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
			                break;
                        }
                case ImGearARTMarkType.PolyRuler:
                        {
                            ImGearARTPolyRuler text = (ImGearARTPolyRuler)m_Mark;
			                text.FontName = dlgFont.Font.FontFamily.Name;
			                text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
			                break;
                        }
                case ImGearARTMarkType.Protractor:
                        {
                            ImGearARTProtractor text = (ImGearARTProtractor)m_Mark;
			                text.FontName = dlgFont.Font.FontFamily.Name;
			                text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
			                break;
                        }
                    case ImGearARTMarkType.PopupText:
                        {
                            ImGearARTPopupText text = (ImGearARTPopupText)m_Mark;
                            text.FontName = dlgFont.Font.FontFamily.Name;
                            text.FontSize = (int)dlgFont.Font.Size;
                            text.FontStyleART = dlgFont.Font.Style;
                            break;
                        }
                    // Points, rich text, curves and images take no font here, so OK for them
                    // changes nothing on the mark but still refreshes the view.
                    case ImGearARTMarkType.Point:
                        {
                            break;
                        }
                    case ImGearARTMarkType.RichText:
                        {
			    break;
                        }
                    case ImGearARTMarkType.Curve:
                        break;
                    case ImGearARTMarkType.Image:
                        break;
                }
                this.UpdateView();
            }

        }

        /// <summary>
        /// Stores the password box on an encryption mark at every keystroke; other types ignore it
        /// but still trigger a refresh.
        /// </summary>
        private void txtPassword_TextChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Encryption:
                    ImGearARTEncryption encryp = (ImGearARTEncryption)m_Mark;
                    encryp.Password = this.txtPassword.Text;
                    break;
            }
            this.UpdateView();
        }

        /// <summary>
        /// Toggles no colour for the first colour slot. Checking disables the label and button and
        /// paints the button with the form's own back colour, so it no longer shows a mark colour.
        /// </summary>
        private void chkNoColor1_CheckedChanged(object sender, EventArgs e)
        {
            if (chkNoColor1.Checked)
            {
                lblColor1.Enabled = false;
                btnColor1.Enabled = false;
                btnColor1.BackColor = this.BackColor;
            }
            else
            {
                lblColor1.Enabled = true;
                btnColor1.Enabled = true;
            }

            // For the bordered types listed, checking sets Border.Color to null and unchecking
            // sets it to black, (0,0,0), and paints the button to match; an earlier colour is not
            // brought back. A mark whose Border is null is skipped, so its button keeps the form
            // colour. Difference, curve and poly-ruler marks and unlisted types change only the
            // controls.
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.RichText:
                    ImGearARTRichText textMark = (ImGearARTRichText)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (textMark.Border != null)
                        {
                            textMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (textMark.Border != null)
                        {
                            textMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            // Color.FromArgb with three arguments gives a fully opaque colour, so
                            // the button shows the border's (0,0,0) as solid black.
                            btnColor1.BackColor = Color.FromArgb(textMark.Border.Color.Red, textMark.Border.Color.Green, textMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Text:
                    ImGearARTText txtMark = (ImGearARTText)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (txtMark.Border != null)
                        {
                            txtMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (txtMark.Border != null)
                        {
                            txtMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(txtMark.Border.Color.Red, txtMark.Border.Color.Green, txtMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Rectangle:
                    ImGearARTRectangle rectMark = (ImGearARTRectangle)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (rectMark.Border != null)
                        {
                            rectMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (rectMark.Border != null)
                        {
                            rectMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(rectMark.Border.Color.Red, rectMark.Border.Color.Green, rectMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Ellipse:
                    ImGearARTEllipse ellipseMark = (ImGearARTEllipse)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (ellipseMark.Border != null)
                        {
                            ellipseMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (ellipseMark.Border != null)
                        {
                            ellipseMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(ellipseMark.Border.Color.Red, ellipseMark.Border.Color.Green, ellipseMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Polygon:
                    ImGearARTPolygon polyMark = (ImGearARTPolygon)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (polyMark.Border != null)
                        {
                            polyMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (polyMark.Border != null)
                        {
                            polyMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(polyMark.Border.Color.Red, polyMark.Border.Color.Green, polyMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Image:
                    ImGearARTImage imgMark = (ImGearARTImage)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (imgMark.Border != null)
                        {
                            imgMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (imgMark.Border != null)
                        {
                            imgMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(imgMark.Border.Color.Red, imgMark.Border.Color.Green, imgMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.PopupText:
                    ImGearARTPopupText popMark = (ImGearARTPopupText)m_Mark;
                    if (chkNoColor1.Checked)
                    {
                        if (popMark.Border != null)
                        {
                            popMark.Border.Color = null;
                        }
                    }
                    else
                    {
                        if (popMark.Border != null)
                        {
                            popMark.Border.Color = new ImGearRGBQuad(0, 0, 0);
                            btnColor1.BackColor = Color.FromArgb(popMark.Border.Color.Red, popMark.Border.Color.Green, popMark.Border.Color.Blue);
                        }
                    }
                    break;
                case ImGearARTMarkType.Difference:
                    break;
                case ImGearARTMarkType.Curve:
                    break;
                case ImGearARTMarkType.PolyRuler:
                    break;
            }

            // The refresh runs for every type, including those whose mark was not touched.
            this.UpdateView();
        }
    }
}
