/*
 * Event handlers and helpers of the mark property dialog copy control values back into the mark
 * being edited, m_Mark. Each handler switches on m_Mark.Type, casts to the matching mark class,
 * sets one property, and then calls UpdateView. Types a handler does not list are left unchanged.
 * The "No…" checkboxes either set a sub-object (fill, border, pin, callout, callout line) to null
 * or build a default one, and they enable or disable the related controls. Some handlers set
 * another checkbox's Checked value, which runs that box's handler in turn. PrepareImageTab fills
 * the alignment combos that UpdateImageTab then selects from.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;

namespace ImageGear.ART.Forms
{
	public partial class ImGearARTPropertyDialog : System.Windows.Forms.Form
	{
		/// <summary>
		/// Clears or restores the second colour, which is the fill colour for the mark types listed
		/// below. The controls are updated first, then the mark. When the box is checked, the fill
		/// becomes null. When it is unchecked, the mark gets a fixed default fill and the button is
		/// painted with it.
		/// </summary>
		private void chkNoColor2_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chkNoColor2.Checked)
			{
				lblColor2.Enabled = false;
				btnColor2.Enabled = false;
				// Painting the disabled button with the form's own background makes it look empty
				// rather than keeping the last colour.
				btnColor2.BackColor = this.BackColor;
			}
			else
			{
				lblColor2.Enabled = true;
				btnColor2.Enabled = true;
			}
			// Mark types not listed here only get the control changes above; their colours are
			// left as they were.
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.RichText:
				{
					ImGearARTRichText m = (ImGearARTRichText)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						m.FillColor = new ImGearRGBQuad(255, 255, 0);
						if (m.FillColor != null)
							btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						m.FillColor = new ImGearRGBQuad(255, 255, 0);
						btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.Rectangle:
				{
					ImGearARTRectangle m = (ImGearARTRectangle)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						// The restored default differs by type: (255,0,0) for Rectangle, (0,0,255)
						// for Polygon, and (255,255,0) for the other filled types.
						m.FillColor = new ImGearRGBQuad(255, 0, 0);
						btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.Ellipse:
				{
					ImGearARTEllipse m = (ImGearARTEllipse)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						m.FillColor = new ImGearRGBQuad(255, 255, 0);
						btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.Polygon:
				{
					ImGearARTPolygon m = (ImGearARTPolygon)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						m.FillColor = new ImGearRGBQuad(0, 0, 255);
						btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.PopupText:
				{
					ImGearARTPopupText m = (ImGearARTPopupText)m_Mark;
					if (chkNoColor2.Checked)
						m.FillColor = null;
					else
					{
						m.FillColor = new ImGearRGBQuad(255, 255, 0);
						btnColor2.BackColor = System.Drawing.Color.FromArgb((int)m.FillColor.Red, (int)m.FillColor.Green, (int)m.FillColor.Blue);
					}
					break;
				}
			}

			UpdateView();
		}

		/// <summary>
		/// Same pattern as chkNoColor2, but for the third colour, which is the text colour. Only
		/// Text and PopupText marks are changed, and unchecking restores (0,0,0).
		/// </summary>
		private void chkNoColor3_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chkNoColor3.Checked)
			{
				lblColor3.Enabled = false;
				btnColor3.Enabled = false;
				btnColor3.BackColor = this.BackColor;
			}
			else
			{
				lblColor3.Enabled = true;
				btnColor3.Enabled = true;
			}
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoColor3.Checked)
						m.TextColor = null;
					else
					{
						m.TextColor = new ImGearRGBQuad(0, 0, 0);
						btnColor3.BackColor = System.Drawing.Color.FromArgb((int)m.TextColor.Red, (int)m.TextColor.Green, (int)m.TextColor.Blue);
					}
					break;
				}
				case ImGearARTMarkType.PopupText:
				{
					ImGearARTPopupText m = (ImGearARTPopupText)m_Mark;
					if (chkNoColor3.Checked)
						m.TextColor = null;
					else
					{
						m.TextColor = new ImGearRGBQuad(0, 0, 0);
						btnColor3.BackColor = System.Drawing.Color.FromArgb((int)m.TextColor.Red, (int)m.TextColor.Green, (int)m.TextColor.Blue);
					}
					break;
				}
			}

			UpdateView();
		}

		/// <summary>
		/// Removes the border or builds a new one from the current controls. The new border is
		/// always coloured (0,0,0), takes its width from numWidth truncated to int, and its pen
		/// style from comboStyle's index. The mark is changed before the controls, so the checkbox
		/// changes made below see the new border state.
		/// </summary>
		private void chkNoBorder_CheckedChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
					{
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
						// For Text marks, the shading box is re-synced from the mark. This raises
						// chkShading_CheckedChanged when the value differs, and that handler
						// writes the same value back.
						chkShading.Checked = m.BorderShading;
					}
					break;
				}
				case ImGearARTMarkType.Rectangle:
				{
					ImGearARTRectangle m = (ImGearARTRectangle)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
				case ImGearARTMarkType.Ellipse:
				{
					ImGearARTEllipse m = (ImGearARTEllipse)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
				case ImGearARTMarkType.Polygon:
				{
					ImGearARTPolygon m = (ImGearARTPolygon)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
				case ImGearARTMarkType.RichText:
				{
					ImGearARTRichText m = (ImGearARTRichText)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
				case ImGearARTMarkType.Image:
				{
					ImGearARTImage m = (ImGearARTImage)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
				case ImGearARTMarkType.PopupText:
				{
					ImGearARTPopupText m = (ImGearARTPopupText)m_Mark;
					if (chkNoBorder.Checked)
						m.Border = null;
					else
						m.Border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), (int)numWidth.Value, (ImGearARTPenStyle)comboStyle.SelectedIndex);
					break;
				}
			}

			// Turning the border off forces chkNoColor1 on and locks it. Turning it on unchecks
			// chkNoColor1. Each assignment raises that box's CheckedChanged when the value
			// actually changes, so the border colour follows the border.
			if (chkNoBorder.Checked)
			{
				lblStyle.Enabled = false;
				lblWidth.Enabled = false;
				comboStyle.Enabled = false;
				numWidth.Enabled = false;
				chkNoColor1.Checked = true;
				chkNoColor1.Enabled = false;
				chkShading.Enabled = false;
			}
			else
			{
				lblStyle.Enabled = true;
				lblWidth.Enabled = true;
				comboStyle.Enabled = true;
				numWidth.Enabled = true;
				chkNoColor1.Checked = false;
				chkNoColor1.Enabled = true;
				chkShading.Enabled = true;
			}

			UpdateView();
		}

		/// <summary>
		/// Only Text marks take the shading flag; for any other type this just redraws.
		/// </summary>
		private void chkShading_CheckedChanged(object sender, System.EventArgs e)
		{	
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
					((ImGearARTText)m_Mark).BorderShading = chkShading.Checked;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Clears or restores the pin colour of a Text mark; unchecking assigns (255,255,0) and
		/// paints btnColor4 with it. The unchecked path reads m.Pin directly, so a pin must already
		/// exist by then. chkNoPin_CheckedChanged makes sure of that by creating the pin before it
		/// unchecks this box.
		/// </summary>
		private void chkNoColor4_CheckedChanged(object sender, System.EventArgs e)
		{
			if (chkNoColor4.Checked)
			{
				lblColor4.Enabled = false;
				btnColor4.Enabled = false;
				btnColor4.BackColor = this.BackColor;
			}
			else
			{
				lblColor4.Enabled = true;
				btnColor4.Enabled = true;
			}

			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoColor4.Checked)
					{
						if (m.Pin != null)
							m.Pin.Color = null;
					}
					else
					{
						m.Pin.Color = new ImGearRGBQuad(255, 255, 0);
						btnColor4.BackColor = System.Drawing.Color.FromArgb((int)m.Pin.Color.Red, (int)m.Pin.Color.Green, (int)m.Pin.Color.Blue);
					}
					break;
				}
			}

			UpdateView();
		}
		/// <summary>
		/// Adds or removes the pin of a Text mark. A new pin gets colour (255,255,0) and the
		/// alignment given by comboPinAlign's index cast to ImGearARTPinAlignment.
		/// </summary>
		private void chkNoPin_CheckedChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoPin.Checked)
						m.Pin = null;
					else
						m.Pin = new ImGearARTPin(new ImGearRGBQuad(255, 255, 0), (ImGearARTPinAlignment)comboPinAlign.SelectedIndex);
					break;
				}
			}

			// Runs after the pin is assigned. Setting chkNoColor4 here triggers its handler, which
			// reads the pin, and that pin must already reflect this change.
			if (chkNoPin.Checked)
			{
				lblPinAlign.Enabled = false;
				comboPinAlign.Enabled = false;
				chkNoColor4.Checked = true;
				chkNoColor4.Enabled = false;
			}
			else
			{
				lblPinAlign.Enabled = true;
				comboPinAlign.Enabled = true;
				chkNoColor4.Checked = false;
				chkNoColor4.Enabled = true;
			}

			UpdateView();
		}

		/// <summary>
		/// The horizontal alignment combo index is shifted left by four bits to get the enum value.
		/// For example, index 1 gives 16 and index 2 gives 32. UpdateImageTab undoes this with a
		/// right shift.
		/// </summary>
		private void comboImageAlign_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
					((ImGearARTText)m_Mark).AlignmentH = (ImGearAlignmentHModes)(comboImageAlign.SelectedIndex << 4);
					break;
				case ImGearARTMarkType.Image:
					((ImGearARTImage)m_Mark).AlignmentH = (ImGearAlignmentHModes)(comboImageAlign.SelectedIndex << 4);
					break;
				case ImGearARTMarkType.ImageEmbedded:
					((ImGearARTImageEmb)m_Mark).AlignmentH = (ImGearAlignmentHModes)(comboImageAlign.SelectedIndex << 4);
					break;
				case ImGearARTMarkType.ImageRef:
					((ImGearARTImageRef)m_Mark).AlignmentH = (ImGearAlignmentHModes)(comboImageAlign.SelectedIndex << 4);
					break;
				case ImGearARTMarkType.PopupText:
					((ImGearARTPopupText)m_Mark).AlignmentH = (ImGearAlignmentHModes)(comboImageAlign.SelectedIndex << 4);
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// The vertical alignment is the combo index cast directly, with no shift, so index 0 to 2
		/// map to enum values 0 to 2.
		/// </summary>
		private void comboImageAlign2_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
					((ImGearARTText)m_Mark).AlignmentV = (ImGearAlignmentVModes)comboImageAlign2.SelectedIndex;
					break;
				case ImGearARTMarkType.Image:
					((ImGearARTImage)m_Mark).AlignmentV = (ImGearAlignmentVModes)comboImageAlign2.SelectedIndex;
					break;
				case ImGearARTMarkType.ImageEmbedded:
					((ImGearARTImageEmb)m_Mark).AlignmentV = (ImGearAlignmentVModes)comboImageAlign2.SelectedIndex;
					break;
				case ImGearARTMarkType.ImageRef:
					((ImGearARTImageRef)m_Mark).AlignmentV = (ImGearAlignmentVModes)comboImageAlign2.SelectedIndex;
					break;
				case ImGearARTMarkType.PopupText:
					((ImGearARTPopupText)m_Mark).AlignmentV = (ImGearAlignmentVModes)comboImageAlign2.SelectedIndex;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// The orientation enum starts one above the combo index, so index 0 stores orientation
		/// value 1 and index 3 stores 4. UpdateImageTab subtracts one when reading back.
		/// </summary>
		private void comboImageOrientation_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Image:
					((ImGearARTImage)m_Mark).Orientation = (ImGearOrientationModes)(comboImageOrientation.SelectedIndex + 1);
					break;
				case ImGearARTMarkType.ImageEmbedded:
					((ImGearARTImageEmb)m_Mark).Orientation = (ImGearOrientationModes)(comboImageOrientation.SelectedIndex + 1);
					break;
				case ImGearARTMarkType.ImageRef:
					((ImGearARTImageRef)m_Mark).Orientation = (ImGearOrientationModes)(comboImageOrientation.SelectedIndex + 1);
					break;
				case ImGearARTMarkType.Text:
					((ImGearARTText)m_Mark).Orientation = (ImGearOrientationModes)(comboImageOrientation.SelectedIndex + 1);
					break;
				case ImGearARTMarkType.PopupText:
					((ImGearARTPopupText)m_Mark).Orientation = (ImGearOrientationModes)(comboImageOrientation.SelectedIndex + 1);
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Fit mode applies only to the three image mark types and is the combo index cast
		/// directly.
		/// </summary>
		private void comboImageFitMode_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Image:
					((ImGearARTImage)m_Mark).FitMode = (ImGearFitModes)comboImageFitMode.SelectedIndex;
					break;
				case ImGearARTMarkType.ImageEmbedded:
					((ImGearARTImageEmb)m_Mark).FitMode = (ImGearFitModes)comboImageFitMode.SelectedIndex;
					break;
				case ImGearARTMarkType.ImageRef:
					((ImGearARTImageRef)m_Mark).FitMode = (ImGearFitModes)comboImageFitMode.SelectedIndex;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Parses the aspect ratio on every keystroke. Empty text, a leading minus sign, or text
		/// that double.TryParse rejects under the current culture selects the text, warns, and
		/// returns without touching the mark or redrawing. Text such as "1.5" is stored as 1.5, and
		/// "0" passes these checks.
		/// </summary>
		private void txtImageAspect_TextChanged(object sender, System.EventArgs e)
		{
			double aspectRatio;
			if (txtImageAspect.Text == "" || txtImageAspect.Text.StartsWith("-") || !double.TryParse(txtImageAspect.Text, out aspectRatio))
			{
				txtImageAspect.SelectAll();
				MessageBox.Show("Invalid format! Must be positive integer value.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}

			// Only the three image mark types take an aspect ratio; other types just redraw.
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Image:
					((ImGearARTImage)m_Mark).AspectRatio = aspectRatio;
					break;
				case ImGearARTMarkType.ImageEmbedded:
					((ImGearARTImageEmb)m_Mark).AspectRatio = aspectRatio;
					break;
				case ImGearARTMarkType.ImageRef:
					((ImGearARTImageRef)m_Mark).AspectRatio = aspectRatio;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Switches a Text or PopupText mark between inline text and the other text type, and
		/// reshapes the tabs to match. Inline text enables txtText, removes tabFile and shows
		/// tabText. Any other type disables txtText, adds tabFile, copies the mark's Text into
		/// txtFileName and shows tabFile.
		/// </summary>
		private void comboTextType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					// The combo index is cast straight to ImGearARTTextType, so the combo's item
					// order must match the enum order.
					m.TextType = (ImGearARTTextType)comboTextType.SelectedIndex;
					if (m.TextType == ImGearARTTextType.Text)
					{
						txtText.Enabled = true;
						tabAttrs.Controls.Remove(tabFile);
						tabAttrs.SelectedTab = tabText;
					}
					else
					{
						txtText.Enabled = false;
						tabAttrs.Controls.Add(tabFile);
						txtFileName.Text = m.Text;
						tabAttrs.SelectedTab = tabFile;
					}
					break;
				}
				case ImGearARTMarkType.PopupText:
				{
					ImGearARTPopupText m = (ImGearARTPopupText)m_Mark;
					m.TextType = (ImGearARTTextType)comboTextType.SelectedIndex;
					if (m.TextType == ImGearARTTextType.Text)
					{
						txtText.Enabled = true;
						tabAttrs.Controls.Remove(tabFile);
						tabAttrs.SelectedTab = tabText;
					}
					else
					{
						txtText.Enabled = false;
						tabAttrs.Controls.Add(tabFile);
						txtFileName.Text = m.Text;
						tabAttrs.SelectedTab = tabFile;
					}
					break;
				}
			}

			UpdateView();
		}

		/// <summary>
		/// Adds the image tab and fills both alignment combos. The item order Left/Center/Right and
		/// Top/Center/Bottom is what the index-to-enum mappings in the alignment handlers depend
		/// on. This must run before UpdateImageTab, because setting SelectedIndex past the items a
		/// combo holds throws ArgumentOutOfRangeException.
		/// </summary>
		private void PrepareImageTab()
		{
			tabAttrs.Controls.Add(tabImage);

			lblImageAlign.Text = "Alignment: H,V";
			comboImageAlign.Items.Add("Left");
			comboImageAlign.Items.Add("Center");
			comboImageAlign.Items.Add("Right");

			comboImageAlign2.Items.Add("Top");
			comboImageAlign2.Items.Add("Center");
			comboImageAlign2.Items.Add("Bottom");
		}

		/// <summary>
		/// Loads the current mark's layout values into the image-tab controls. Each SelectedIndex
		/// assignment raises that combo's SelectedIndexChanged when the value changes, so the
		/// handlers above write the same value back and call UpdateView.
		/// </summary>
		private void UpdateImageTab()
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Image:
				{
					ImGearARTImage m = (ImGearARTImage)m_Mark;
					// Reverses the left shift in comboImageAlign_SelectedIndexChanged: an
					// AlignmentH of 32 selects index 2.
					comboImageAlign.SelectedIndex = (int)m.AlignmentH >> 4;
					comboImageAlign2.SelectedIndex = (int)m.AlignmentV;
					// Reverses the +1 in comboImageOrientation_SelectedIndexChanged: orientation
					// value 1 selects index 0.
					comboImageOrientation.SelectedIndex = (int)m.Orientation - 1;
					comboImageFitMode.SelectedIndex = (int)m.FitMode;
					// Setting the text raises txtImageAspect_TextChanged, which parses the value
					// back into the mark. Text formatted by ToString parses under the same
					// culture.
					txtImageAspect.Text = m.AspectRatio.ToString();
					break;
				}
				case ImGearARTMarkType.ImageEmbedded:
				{
					ImGearARTImageEmb m = (ImGearARTImageEmb)m_Mark;
					comboImageAlign.SelectedIndex = (int)m.AlignmentH >> 4;
					comboImageAlign2.SelectedIndex = (int)m.AlignmentV;
					comboImageOrientation.SelectedIndex = (int)m.Orientation - 1;
					comboImageFitMode.SelectedIndex = (int)m.FitMode;
					txtImageAspect.Text = m.AspectRatio.ToString();
					break;
				}
				case ImGearARTMarkType.ImageRef:
				{
					ImGearARTImageRef m = (ImGearARTImageRef)m_Mark;
					comboImageAlign.SelectedIndex = (int)m.AlignmentH >> 4;
					comboImageAlign2.SelectedIndex = (int)m.AlignmentV;
					comboImageOrientation.SelectedIndex = (int)m.Orientation - 1;
					comboImageFitMode.SelectedIndex = (int)m.FitMode;
					txtImageAspect.Text = m.AspectRatio.ToString();
					break;
				}
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					comboImageAlign.SelectedIndex = (int)m.AlignmentH >> 4;
					comboImageAlign2.SelectedIndex = (int)m.AlignmentV;
					comboImageOrientation.SelectedIndex = (int)m.Orientation - 1;
					// Text marks have no fit mode or aspect ratio, so those controls and labels
					// are hidden, and the tab is relabelled "Layout" because only alignment and
					// orientation remain.
					comboImageFitMode.Visible = false;
					txtImageAspect.Visible = false;
					lblImageFitMode.Visible = false;
					lblImageAspect.Visible = false;
					tabImage.Text = "Layout";
					break;
				}
				case ImGearARTMarkType.PopupText:
				{
					ImGearARTPopupText m = (ImGearARTPopupText)m_Mark;
					comboImageAlign.SelectedIndex = (int)m.AlignmentH >> 4;
					comboImageAlign2.SelectedIndex = (int)m.AlignmentV;
					comboImageOrientation.SelectedIndex = (int)m.Orientation - 1;
					comboImageFitMode.Visible = false;
					txtImageAspect.Visible = false;
					lblImageFitMode.Visible = false;
					lblImageAspect.Visible = false;
					tabImage.Text = "Layout";
					break;
				}
			}
		}

		/// <summary>
		/// Precision is shared by the two ruler types and the protractor. The NumericUpDown decimal
		/// is truncated to int, so 3.7 would store 3.
		/// </summary>
		private void numPrecision_ValueChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Ruler:
					((ImGearARTRuler)m_Mark).Precision = (int)numPrecision.Value;
					break;
				case ImGearARTMarkType.PolyRuler:
					((ImGearARTPolyRuler)m_Mark).Precision = (int)numPrecision.Value;
					break;
				case ImGearARTMarkType.Protractor:
					((ImGearARTProtractor)m_Mark).Precision = (int)numPrecision.Value;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// The same control means different things by type. For rulers it is the start line length;
		/// for the protractor it is the arc radius.
		/// </summary>
		private void numMeasure1_ValueChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Ruler:
					((ImGearARTRuler)m_Mark).StartLineLength = (int)numMeasure1.Value;
					break;
				case ImGearARTMarkType.PolyRuler:
					((ImGearARTPolyRuler)m_Mark).StartLineLength = (int)numMeasure1.Value;
					break;
				case ImGearARTMarkType.Protractor:
					((ImGearARTProtractor)m_Mark).ArcRadius = (int)numMeasure1.Value;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// The end line length applies only to the two ruler types; the protractor has no second
		/// measure here.
		/// </summary>
		private void numMeasure2_ValueChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.Ruler:
					((ImGearARTRuler)m_Mark).EndLineLength = (int)numMeasure2.Value;
					break;
				case ImGearARTMarkType.PolyRuler:
					((ImGearARTPolyRuler)m_Mark).EndLineLength = (int)numMeasure2.Value;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Visibility is set on the base mark, so it applies to every mark type without a switch.
		/// </summary>
		private void chkVisible_CheckedChanged(object sender, System.EventArgs e)
		{
			m_Mark.Visible = chkVisible.Checked;

			UpdateView();
		}

		/// <summary>
		/// The line style is applied only when both the callout and its line exist. Otherwise the
		/// mark is left as it was and the view is still redrawn.
		/// </summary>
		private void comboCalloutStyle_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.TextCallout:
					if (((ImGearARTTextCallout)m_Mark).Callout != null &&
						((ImGearARTTextCallout)m_Mark).Callout.Line != null)
						((ImGearARTTextCallout)m_Mark).Callout.Line.Style = (ImGearARTPenStyle)comboCalloutStyle.SelectedIndex;
					break;
				case ImGearARTMarkType.Text:
					if (((ImGearARTText)m_Mark).Callout != null &&
						((ImGearARTText)m_Mark).Callout.Line != null)
						((ImGearARTText)m_Mark).Callout.Line.Style = (ImGearARTPenStyle)comboCalloutStyle.SelectedIndex;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Writes the callout line width for TextCallout and Text marks, truncating the decimal to
		/// int.
		/// </summary>
		private void numCalloutWidth_ValueChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.TextCallout:
					((ImGearARTTextCallout)m_Mark).Callout.Line.Width = (int)numCalloutWidth.Value;
					break;
				case ImGearARTMarkType.Text:
					((ImGearARTText)m_Mark).Callout.Line.Width = (int)numCalloutWidth.Value;
					break;
			}

			UpdateView();
		}

		/// <summary>
		/// Adds or removes the callout of a TextCallout or Text mark. A new callout takes its type
		/// from comboCalloutType's index and its size from the mark bounds. For a 200 by 41 mark,
		/// the size is 200 by 41*3/2 = 61 in integer arithmetic.
		/// </summary>
		private void chkNoCallout_CheckedChanged(object sender, System.EventArgs e)
		{
			// Forcing the line-attributes box on runs its handler first, when the value changes.
			// That clears the line of any existing callout and forces chkNoCalloutColor on before
			// the callout itself is replaced. A newly created callout therefore starts with the
			// attributes box still checked.
			chkNoCalloutAttrs.Checked = true;

			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.TextCallout:
				{
					ImGearARTTextCallout m = (ImGearARTTextCallout)m_Mark;
					if (chkNoCallout.Checked)
						m.Callout = null;
					else
						m.Callout = new ImGearARTCallout((ImGearARTCalloutType)comboCalloutType.SelectedIndex, m.Bounds.Width, m.Bounds.Height * 3 / 2);
					break;
				}
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoCallout.Checked)
						m.Callout = null;
					else
						m.Callout = new ImGearARTCallout((ImGearARTCalloutType)comboCalloutType.SelectedIndex, m.Bounds.Width, m.Bounds.Height * 3 / 2);
					break;
				}
			}

			// With no callout, the type combo and the attributes box are locked as well, so they
			// cannot act on a callout that is not there.
			if (chkNoCallout.Checked)
			{
				lblCalloutType.Enabled = false;
				comboCalloutType.Enabled = false;
				chkNoCalloutAttrs.Enabled = false;
			}
			else
			{
				lblCalloutType.Enabled = true;
				comboCalloutType.Enabled = true;				
				chkNoCalloutAttrs.Enabled = true;
			}

			UpdateView();
		}

		/// <summary>
		/// Removes or rebuilds the line of the current callout; nothing happens to the mark when
		/// there is no callout. The colour box is always forced on first, which also runs its
		/// handler when the value changes.
		/// </summary>
		private void chkNoCalloutAttrs_CheckedChanged(object sender, System.EventArgs e)
		{
			chkNoCalloutColor.Checked = true;

			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.TextCallout:
				{
					ImGearARTTextCallout m = (ImGearARTTextCallout)m_Mark;
					if (chkNoCalloutAttrs.Checked)
					{
						if (m.Callout != null)
							m.Callout.Line = null;
					}
					else
					{
						// A rebuilt line starts with a null colour, which matches the colour box
						// forced on above. Width and style come from the current controls.
						if (m.Callout != null)
							m.Callout.Line = new ImGearARTBorder(null, (int)numCalloutWidth.Value, (ImGearARTPenStyle)comboCalloutStyle.SelectedIndex);
					}
					break;
				}
				case ImGearARTMarkType.Text:
				{
					ImGearARTText m = (ImGearARTText)m_Mark;
					if (chkNoCalloutAttrs.Checked)
					{
						if (m.Callout != null)
							m.Callout.Line = null;
					}
					else
					{
						if (m.Callout != null)
							m.Callout.Line = new ImGearARTBorder(null, (int)numCalloutWidth.Value, (ImGearARTPenStyle)comboCalloutStyle.SelectedIndex);
					}
					break;
				}
			}

			// Locks the style, width and colour controls whenever the line is off, so they only
			// act while a line exists.
			if (chkNoCalloutAttrs.Checked)
			{
				lblCalloutStyle.Enabled = false;
				comboCalloutStyle.Enabled = false;
				lblCalloutWidth.Enabled = false;
				numCalloutWidth.Enabled = false;
				chkNoCalloutColor.Enabled = false;
			}
			else
			{
				lblCalloutStyle.Enabled = true;
				comboCalloutStyle.Enabled = true;
				lblCalloutWidth.Enabled = true;
				numCalloutWidth.Enabled = true;
				chkNoCalloutColor.Enabled = true;
			}

			UpdateView();
		}

		/// <summary>
		/// Sets the callout type from the combo index when a callout exists. With no callout, the
		/// choice is kept only in the combo, where chkNoCallout_CheckedChanged reads it when it
		/// builds the next callout.
		/// </summary>
		private void comboCalloutType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch (m_Mark.Type)
			{
				case ImGearARTMarkType.TextCallout:
					if (((ImGearARTTextCallout)m_Mark).Callout != null)
						((ImGearARTTextCallout)m_Mark).Callout.Type = (ImGearARTCalloutType)comboCalloutType.SelectedIndex;
					break;
				case ImGearARTMarkType.Text:
					if (((ImGearARTText)m_Mark).Callout != null)
						((ImGearARTText)m_Mark).Callout.Type = (ImGearARTCalloutType)comboCalloutType.SelectedIndex;
					break;
			}

			UpdateView();
		}
	}
}
