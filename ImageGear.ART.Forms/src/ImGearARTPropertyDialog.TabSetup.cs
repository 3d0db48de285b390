/*
 * Fills the property dialog for one annotation mark, `m_Mark`, by loading its current values into
 * the form's controls. The method first fills the fixed choice lists and removes every optional
 * tab page. A switch on the mark's type then re-adds only the pages that type uses, relabels and
 * shows or hides the shared controls, and copies the mark's values into them. The same widgets
 * mean different things for different types: `btnColor1` can be a border, fill, text or line
 * color, and `numStartLen` can be a head length or a curve tension. Order matters here: the lists
 * must be filled before any case sets a `SelectedIndex`, and the statistics page is added only
 * after the switch, so it is always the last tab.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using ImageGear.Core;
using ImageGear.ART;
using ImageGear.Windows.Forms;


namespace ImageGear.ART.Forms
{
    /// <summary>
    /// Summary description for ImGearARTPropertyDialog.
    /// </summary>
    public partial class ImGearARTPropertyDialog : System.Windows.Forms.Form
    {
        /// <summary>
        /// Only reads from `m_Mark` and `m_MeasurementUnits` and writes to controls; no line here
        /// changes the mark. Every list is filled with `Items.Add`, so calling this a second time
        /// on the same form would append duplicate entries and add each abbreviation pair again.
        /// Each case reveals the controls its type needs and hides the ones it doesn't, on the
        /// assumption that they start in their designer state.
        /// </summary>
        private void InitPrivateMembers()
        {
            // Pairs each measurement unit with its abbreviation, one `Add` per unit in
            // `m_MeasurementUnits`. This happens before the switch, whose ruler branches later
            // turn a label's abbreviation back into a unit.
            foreach (ImGearARTMeasurementUnit unit in m_MeasurementUnits)
            {
                m_measurementUnitsAbbreviations.Add(unit.Abbreviation, unit);
            }
            // Specific adjustments for every type of markup
            trackOpacity.Minimum = 0;
            // Gives the opacity slider a 0 to 255 scale, so an opacity of 128 sits near the
            // middle. A case that assigns `trackOpacity.Value` must supply a number within the
            // current Minimum and Maximum, or TrackBar throws ArgumentOutOfRangeException. Eight
            // cases later cut Maximum to 1 to turn the slider into a two-position switch.
            trackOpacity.Maximum = 255;

            // The position of each entry must equal the numeric value of the matching line style,
            // because the cases set `comboStyle.SelectedIndex = (int)...Style`. For example, a
            // style whose value is 5 selects "PDF Dash 1". Inserting an entry in the middle would
            // shift every later mapping. A value of 11 or more exceeds the list, and ComboBox
            // throws ArgumentOutOfRangeException.
            comboStyle.Items.Add("Solid");
            comboStyle.Items.Add("Dash");
            comboStyle.Items.Add("Dot");
            comboStyle.Items.Add("Dash Dot");
            comboStyle.Items.Add("Dash Dot Dot");
            comboStyle.Items.Add("PDF Dash 1");
            comboStyle.Items.Add("PDF Dash 2");
            comboStyle.Items.Add("PDF Dash 3");
            comboStyle.Items.Add("PDF Dash 4");
            comboStyle.Items.Add("PDF Dash 5");
            comboStyle.Items.Add("PDF Dash 6");

            // Indexed by `(int)CapStyle` in the Line, Polyline, Ruler, PolyRuler, Protractor and
            // Curve cases, so 0 shows Flat and 1 shows Round.
            comboCap.Items.Add("Flat");
            comboCap.Items.Add("Round");

            // Indexed by `(int)JoinStyle` in the Polyline, PolyRuler and Protractor cases: 0 is
            // Miter, 1 is Round.
            comboJoin.Items.Add("Miter");
            comboJoin.Items.Add("Round");

            // Indexed by `(int)Callout.Type`. When a Text or TextCallout mark has no callout at
            // all, the code falls back to index 1, which is "Triangle".
            comboCalloutType.Items.Add("Line");
            comboCalloutType.Items.Add("Triangle");

            // Has the same order as `comboStyle`, because it is indexed the same way, by
            // `(int)Callout.Line.Style`, for the callout line.
            comboCalloutStyle.Items.Add("Solid");
            comboCalloutStyle.Items.Add("Dash");
            comboCalloutStyle.Items.Add("Dot");
            comboCalloutStyle.Items.Add("Dash Dot");
            comboCalloutStyle.Items.Add("Dash Dot Dot");
            comboCalloutStyle.Items.Add("PDF Dash 1");
            comboCalloutStyle.Items.Add("PDF Dash 2");
            comboCalloutStyle.Items.Add("PDF Dash 3");
            comboCalloutStyle.Items.Add("PDF Dash 4");
            comboCalloutStyle.Items.Add("PDF Dash 5");
            comboCalloutStyle.Items.Add("PDF Dash 6");

            // The entry's position is the head type's numeric value. This list is selected by
            // `(int)StartHeadType` for lines and polylines and by `(int)HeadType` for the
            // single-headed arrow.
            comboStart.Items.Add("Pointer");
            comboStart.Items.Add("Solid");
            comboStart.Items.Add("Open");
            comboStart.Items.Add("Pointer Solid");
            comboStart.Items.Add("None");
            comboStart.Items.Add("Square");
            comboStart.Items.Add("Diamond");
            comboStart.Items.Add("Circle");
            comboStart.Items.Add("Slash");
            comboStart.Items.Add("None");


            // Selected by `(int)EndHeadType` in the Line and Polyline cases. As with the start
            // list, an entry's position must match the enum value.
            comboEnd.Items.Add("Pointer");
            comboEnd.Items.Add("Solid");
            comboEnd.Items.Add("Open");
            comboEnd.Items.Add("Pointer Solid");
            comboEnd.Items.Add("None");
            comboEnd.Items.Add("Square");
            comboEnd.Items.Add("Diamond");
            comboEnd.Items.Add("Circle");
            comboEnd.Items.Add("Slash");

            // Eight orientation choices. This method never sets their `SelectedIndex`; the
            // image-tab calls made by the image, text and popup cases handle that page.
            comboImageOrientation.Items.Add("Top Left (Normal)");
            comboImageOrientation.Items.Add("Top Right");
            comboImageOrientation.Items.Add("Bottom Right (Rotated 180)");
            comboImageOrientation.Items.Add("Bottom Left");
            comboImageOrientation.Items.Add("Left Top");
            comboImageOrientation.Items.Add("Right Top (Rotated 90)");
            comboImageOrientation.Items.Add("Right Bottom");
            comboImageOrientation.Items.Add("Left Bottom (Rotated 270)");

            // Four fit modes for the image page. Like the orientation list, nothing in this method
            // selects one.
            comboImageFitMode.Items.Add("Fit To Device");
            comboImageFitMode.Items.Add("Fit To Width");
            comboImageFitMode.Items.Add("Fit To Height");
            comboImageFitMode.Items.Add("Actual Size");

            // Indexed by `(int)TextType` in the Text and PopupText cases: 0 is direct text and 1
            // is text from a file.
            comboTextType.Items.Add("Direct Text");
            comboTextType.Items.Add("Text From File");

            // The items are the unit objects themselves, so the combo shows each one's
            // `ToString()` text. That is why the ruler cases turn a unit into a string and search
            // with `FindStringExact` rather than assigning the object.
            comboMeasurementUnits.Items.AddRange(m_MeasurementUnits);

            // Detaches every optional page so each case can re-add only the pages its mark uses.
            // `Controls.Remove` does not dispose a page, so its child controls stay usable for the
            // assignments below even while it is off-screen. Pages then appear in the order each
            // case adds them.
            tabAttrs.Controls.Remove(tabFont);
            tabAttrs.Controls.Remove(tabText);
            tabAttrs.Controls.Remove(tabShape);
            tabAttrs.Controls.Remove(tabColor);
            tabAttrs.Controls.Remove(tabFile);
            tabAttrs.Controls.Remove(tabPassword);
            tabAttrs.Controls.Remove(tabImage);
            tabAttrs.Controls.Remove(tabMeasure);
            tabAttrs.Controls.Remove(tabCallout);
            tabAttrs.Controls.Remove(tabPin);
            tabAttrs.Controls.Remove(tabStat);


            // Runs before the switch, so the visibility flag is loaded for every mark type,
            // including types the switch has no case for.
            chkVisible.Checked = m_Mark.Visible;
            // Each case converts `m_Mark` with `as`, so it relies on `Type` matching the object's
            // real class. A mismatch yields null, and the first member read throws
            // NullReferenceException. For a type with no case, the dialog keeps its default title
            // and shows only the statistics page.
            switch (m_Mark.Type)
            {
                // An audio mark is edited only through the file page. The shared action button is
                // relabelled "Play" and made visible, and the file page is the one selected.
                case ImGearARTMarkType.Audio:
                    ImGearARTAudio audioMark = m_Mark as ImGearARTAudio;
                    this.Text = "Audio Properties";
                    tabAttrs.Controls.Add(tabFile);
                    txtFileName.Text = audioMark.FileName;
                    btnFileAction.Text = "Play";
                    btnFileAction.Visible = true;
                    tabAttrs.SelectedTab = tabFile;
                    break;
                case ImGearARTMarkType.Button:
                    ImGearARTButton buttonMark = m_Mark as ImGearARTButton;
                    this.Text = "Button Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = buttonMark.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Fill Color";
                    // `Color.FromArgb(r, g, b)` always produces alpha 255, so the swatch shows the
                    // pure color and the mark's opacity is shown only by the slider. Each channel
                    // must be 0 to 255, or FromArgb throws ArgumentException.
                    btnColor1.BackColor = Color.FromArgb(buttonMark.FillColor.Red,
                        buttonMark.FillColor.Green, buttonMark.FillColor.Blue);
                    lblColor2.Text = "Text Color";
                    btnColor2.BackColor = Color.FromArgb(buttonMark.TextColor.Red,
                        buttonMark.TextColor.Green, buttonMark.TextColor.Blue);
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    // A button's opacity must lie in 0 to 255, the range set above, because this
                    // case leaves the slider's Maximum unchanged.
                    trackOpacity.Value = buttonMark.Opacity;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // The image page is set up by calling `PrepareImageTab` and then `UpdateImageTab`;
                // every case that shows image settings uses this order. The file page gets an
                // "Embed" button that starts disabled, and a null file name appears as an empty
                // box rather than leaving the text unset.
                case ImGearARTMarkType.Image:
                    ImGearARTImage imageMark = m_Mark as ImGearARTImage;
                    this.Text = "Image Properties";
                    PrepareImageTab();
                    UpdateImageTab();
                    tabAttrs.Controls.Add(tabFile);
                    btnFileAction.Text = "Embed";
                    btnFileAction.Enabled = false;
                    btnFileAction.Visible = true;
                    txtFileName.Text = imageMark.FileName != null ? imageMark.FileName : "";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    // This is the border pattern shared with the rectangle, ellipse, polygon,
                    // rich-text, text and popup cases. With a border, its style selects by
                    // `(int)Style` and its width is cast to decimal, which must fit within
                    // `numWidth`'s range. Without one, index 0 is still selected so the combo
                    // isn't blank, the style and width controls are disabled, and `chkNoBorder` is
                    // ticked; `numWidth` then keeps whatever value it already held.
                    if (imageMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)imageMark.Border.Style;
                        numWidth.Value = (decimal)imageMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    // A missing border and a border with no color are treated the same way: the
                    // border swatch is disabled and `chkNoColor1` is ticked. Because `||`
                    // short-circuits, `Border.Color` is never read when `Border` is null.
                    if (imageMark.Border == null || imageMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(imageMark.Border.Color.Red,
                            imageMark.Border.Color.Green, imageMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    chkNoColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    // Only the border color is edited for a plain image, so the second and third
                    // swatches, their checkboxes and the opacity slider are hidden. The image page
                    // is selected even though it was not added in this branch.
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabImage;
                    break;
                // Unlike the Image and ImageRef cases, an embedded image gets no file page and no
                // border or color pages, only the image page and, later, statistics.
                case ImGearARTMarkType.ImageEmb:
                    ImGearARTImageEmb imageEmbMark = m_Mark as ImGearARTImageEmb;
                    this.Text = "Embedded Image Properties";
                    PrepareImageTab();
                    UpdateImageTab();
                    tabAttrs.SelectedTab = tabImage;
                    break;
                // Shows the referenced file's name on the file page. The action button isn't
                // relabelled or shown here, and the image page is the one selected.
                case ImGearARTMarkType.ImageRef:
                    ImGearARTImageRef imageRefMark = m_Mark as ImGearARTImageRef;
                    this.Text = "Image Reference Properties";
                    PrepareImageTab();
                    UpdateImageTab();
                    tabAttrs.Controls.Add(tabFile);
                    txtFileName.Text = imageRefMark.FileName;
                    tabAttrs.SelectedTab = tabImage;
                    break;
                // The encryption mark's password is copied unchanged into `txtPassword`, and the
                // password page is the only type-specific page added.
                case ImGearARTMarkType.Encryption:
                    ImGearARTEncryption encryptionMark = m_Mark as ImGearARTEncryption;
                    this.Text = "Encryption Properties";
                    tabAttrs.Controls.Add(tabPassword);
                    txtPassword.Text = encryptionMark.Password;
                    tabAttrs.SelectedTab = tabPassword;
                    break;
                // A hotspot has a single fill swatch and keeps the full 0 to 255 opacity range.
                // Its fill color is read without a null check, so it must be present.
                case ImGearARTMarkType.HotSpot:
                    ImGearARTHotSpot hotSpotMark = m_Mark as ImGearARTHotSpot;
                    this.Text = "HotSpot Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(hotSpotMark.FillColor.Red,
                        hotSpotMark.FillColor.Green, hotSpotMark.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = hotSpotMark.Opacity;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // This is the full shape layout: border style and width, a border color that can
                // be switched off, a fill color that can be switched off, opacity, and the
                // highlighter checkbox. The checkbox is revealed only for Rectangle, Ellipse,
                // Line, Polyline and Polygon marks.
                case ImGearARTMarkType.Rectangle:
                    ImGearARTRectangle rectangleMark = m_Mark as ImGearARTRectangle;
                    this.Text = "Rectangle Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    if (rectangleMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)rectangleMark.Border.Style;
                        numWidth.Value = (decimal)rectangleMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (rectangleMark.Border == null || rectangleMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(rectangleMark.Border.Color.Red,
                            rectangleMark.Border.Color.Green, rectangleMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    // A null fill means no fill: the second swatch is disabled and `chkNoColor2`
                    // is ticked. Otherwise the fill's RGB channels become the swatch color.
                    if (rectangleMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(rectangleMark.FillColor.Red,
                            rectangleMark.FillColor.Green, rectangleMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = rectangleMark.Opacity;
                    checkBoxHighlight.Visible = true;
                    checkBoxHighlight.Checked = rectangleMark.IsHighlighter;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Filled shapes have no opacity value. Instead, the slider's Maximum is cut to 1,
                // which turns it into a two-position switch, and `Highlight` maps to it: true
                // gives position 0, false gives position 1. For example, a highlighted filled
                // rectangle shows the thumb at the left end. The same mapping is used for the
                // hollow shapes, the arrow, the freehand line and the filled polygon.
                case ImGearARTMarkType.FilledRectangle:
                    ImGearARTFilledRectangle filledRectangle = m_Mark as ImGearARTFilledRectangle;
                    this.Text = "Filled Rectangle Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(filledRectangle.FillColor.Red,
                        filledRectangle.FillColor.Green, filledRectangle.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = filledRectangle.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Hollow shapes have a fixed border style, so the style label and combo are hidden
                // and only `BorderWidth` is shown, cast to decimal. The border color goes to the
                // first swatch and is read without a null check.
                case ImGearARTMarkType.HollowRectangle:
                    ImGearARTHollowRectangle hollowRectangle = m_Mark as ImGearARTHollowRectangle;
                    this.Text = "Hollow Rectangle Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)hollowRectangle.BorderWidth;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(hollowRectangle.BorderColor.Red,
                        hollowRectangle.BorderColor.Green, hollowRectangle.BorderColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = hollowRectangle.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // A highlighter is edited by color alone. Both the opacity label and the slider
                // are hidden, so no opacity value is loaded.
                case ImGearARTMarkType.Highlighter:
                    ImGearARTHighlighter highlighterMark = m_Mark as ImGearARTHighlighter;
                    this.Text = "Highlighter Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(highlighterMark.FillColor.Red,
                        highlighterMark.FillColor.Green, highlighterMark.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Redaction uses the same single-color, no-opacity layout as the highlighter,
                // loading only the fill color into the first swatch.
                case ImGearARTMarkType.Redaction:
                    ImGearARTRedaction textRedaction = m_Mark as ImGearARTRedaction;
                    this.Text = "Redaction Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(textRedaction.FillColor.Red,
                        textRedaction.FillColor.Green, textRedaction.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Follows the rectangle layout control for control: optional border, optional
                // fill, 0 to 255 opacity and the highlighter flag.
                case ImGearARTMarkType.Ellipse:
                    ImGearARTEllipse ellipseMark = m_Mark as ImGearARTEllipse;
                    this.Text = "Ellipse Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    if (ellipseMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)ellipseMark.Border.Style;
                        numWidth.Value = (decimal)ellipseMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (ellipseMark.Border == null || ellipseMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(ellipseMark.Border.Color.Red,
                            ellipseMark.Border.Color.Green, ellipseMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    if (ellipseMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(ellipseMark.FillColor.Red,
                            ellipseMark.FillColor.Green, ellipseMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = ellipseMark.Opacity;
                    checkBoxHighlight.Visible = true;
                    checkBoxHighlight.Checked = ellipseMark.IsHighlighter;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Same two-position highlight switch as the filled rectangle, with the fill color
                // as the only swatch.
                case ImGearARTMarkType.FilledEllipse:
                    ImGearARTFilledEllipse filledEllipse = m_Mark as ImGearARTFilledEllipse;
                    this.Text = "Filled Ellipse Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(filledEllipse.FillColor.Red,
                        filledEllipse.FillColor.Green, filledEllipse.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = filledEllipse.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Same layout as the hollow rectangle: width only, one border color and the
                // highlight switch.
                case ImGearARTMarkType.HollowEllipse:
                    ImGearARTHollowEllipse hollowEllipse = m_Mark as ImGearARTHollowEllipse;
                    this.Text = "Hollow Ellipse Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)hollowEllipse.BorderWidth;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(hollowEllipse.BorderColor.Red,
                        hollowEllipse.BorderColor.Green, hollowEllipse.BorderColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = hollowEllipse.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Reveals the cap, start head and end head controls, which stay hidden for other
                // types. Head types select list entries by their numeric value, while lengths and
                // angles are cast to decimal and must fit each NumericUpDown's range. A null head
                // fill color disables the second swatch, but no "no color" checkbox is offered
                // here.
                case ImGearARTMarkType.Line:
                    ImGearARTLine lineMark = m_Mark as ImGearARTLine;
                    this.Text = "Line Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Style";
                    comboStyle.SelectedIndex = (int)lineMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)lineMark.CapStyle;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)lineMark.Width;
                    lblStart.Visible = true;
                    comboStart.Visible = true;
                    comboStart.SelectedIndex = (int)lineMark.StartHeadType;
                    numStartLen.Visible = true;
                    numStartLen.Value = (decimal)lineMark.StartHeadLength;
                    numStartAng.Visible = true;
                    numStartAng.Value = (decimal)lineMark.StartHeadAngle;
                    lblEnd.Visible = true;
                    comboEnd.Visible = true;
                    comboEnd.SelectedIndex = (int)lineMark.EndHeadType;
                    numEndLen.Visible = true;
                    numEndLen.Value = (decimal)lineMark.EndHeadLength;
                    numEndAng.Visible = true;
                    numEndAng.Value = (decimal)lineMark.EndHeadAngle;
                    lblStartLen.Visible = true;
                    lblStartAngle.Visible = true;
                    lblEndLen.Visible = true;
                    lblEndAng.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(lineMark.Color.Red,
                        lineMark.Color.Green, lineMark.Color.Blue);
                    lblColor2.Text = "Head Fill Color";
                    if (lineMark.HeadFillColor != null)
                    {
                        btnColor2.BackColor = Color.FromArgb(lineMark.HeadFillColor.Red,
                            lineMark.HeadFillColor.Green, lineMark.HeadFillColor.Blue);
                    }
                    else
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                    }
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = lineMark.Opacity;
                    checkBoxHighlight.Visible = true;
                    checkBoxHighlight.Checked = lineMark.IsHighlighter;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // An arrow has a single head, shown on the start-head row. The style row is
                // hidden, and the highlight switch replaces opacity.
                case ImGearARTMarkType.Arrow:
                    ImGearARTArrow arrowMark = m_Mark as ImGearARTArrow;
                    this.Text = "Arrow Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)arrowMark.Width;
                    lblStart.Visible = true;
                    comboStart.Visible = true;
                    comboStart.SelectedIndex = (int)arrowMark.HeadType;
                    numStartLen.Visible = true;
                    numStartLen.Value = (decimal)arrowMark.HeadLength;
                    numStartAng.Visible = true;
                    numStartAng.Value = (decimal)arrowMark.HeadAngle;
                    {
                        // correcting of label position
                        int correct = lblStyle.Top - lblStart.Top;
                        // Moves the start-head row up into the space left by the hidden style row.
                        // For example, if `lblStyle.Top` is 40 and `lblStart.Top` is 100,
                        // `correct` is -60, and each of the four controls moves up 60 pixels. The
                        // braces limit `correct` to this block.
                        lblStart.Top += correct;
                        comboStart.Top += correct;
                        numStartLen.Top += correct;
                        numStartAng.Top += correct;
                    }
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(arrowMark.Color.Red,
                        arrowMark.Color.Green, arrowMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = arrowMark.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Extends the line layout with a join style and a closed-path checkbox. Both head
                // rows, the optional head fill color, opacity and the highlighter flag are loaded
                // just as in the Line case.
                case ImGearARTMarkType.Polyline:
                    ImGearARTPolyline polylineMark = m_Mark as ImGearARTPolyline;
                    this.Text = "Polyline Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Style";
                    comboStyle.SelectedIndex = (int)polylineMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)polylineMark.CapStyle;
                    labelJoin.Visible = true;
                    comboJoin.Visible = true;
                    comboJoin.SelectedIndex = (int)polylineMark.JoinStyle;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)polylineMark.Width;
                    chkClosed.Visible = true;
                    chkClosed.Checked = polylineMark.IsClosed;
                    lblStart.Visible = true;
                    comboStart.Visible = true;
                    comboStart.SelectedIndex = (int)polylineMark.StartHeadType;
                    numStartLen.Visible = true;
                    numStartLen.Value = (decimal)polylineMark.StartHeadLength;
                    numStartAng.Visible = true;
                    numStartAng.Value = (decimal)polylineMark.StartHeadAngle;
                    lblEnd.Visible = true;
                    comboEnd.Visible = true;
                    comboEnd.SelectedIndex = (int)polylineMark.EndHeadType;
                    numEndLen.Visible = true;
                    numEndLen.Value = (decimal)polylineMark.EndHeadLength;
                    numEndAng.Visible = true;
                    numEndAng.Value = (decimal)polylineMark.EndHeadAngle;
                    lblStartLen.Visible = true;
                    lblStartAngle.Visible = true;
                    lblEndLen.Visible = true;
                    lblEndAng.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(polylineMark.Color.Red,
                        polylineMark.Color.Green, polylineMark.Color.Blue);
                    lblColor2.Text = "Head Fill Color";
                    if (polylineMark.HeadFillColor != null)
                    {
                        btnColor2.BackColor = Color.FromArgb(polylineMark.HeadFillColor.Red,
                            polylineMark.HeadFillColor.Green, polylineMark.HeadFillColor.Blue);
                    }
                    else
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                    }
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = polylineMark.Opacity;
                    checkBoxHighlight.Visible = true;
                    checkBoxHighlight.Checked = polylineMark.IsHighlighter;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // A freehand line has no dash style, so only its width, closed flag and single
                // color are shown. Opacity is replaced by the highlight switch.
                case ImGearARTMarkType.FreeLine:
                    ImGearARTFreeLine freeLine = m_Mark as ImGearARTFreeLine;
                    this.Text = "Freehand Line Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)freeLine.Width;
                    chkClosed.Visible = true;
                    chkClosed.Checked = freeLine.IsClosed;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(freeLine.Color.Red,
                        freeLine.Color.Green, freeLine.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = freeLine.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Same border, fill, opacity and highlighter handling as the rectangle case.
                case ImGearARTMarkType.Polygon:
                    ImGearARTPolygon polygonMark = m_Mark as ImGearARTPolygon;
                    this.Text = "Polygon Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    if (polygonMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)polygonMark.Border.Style;
                        numWidth.Value = (decimal)polygonMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (polygonMark.Border == null || polygonMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(polygonMark.Border.Color.Red,
                            polygonMark.Border.Color.Green, polygonMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    if (polygonMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(polygonMark.FillColor.Red,
                            polygonMark.FillColor.Green, polygonMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = polygonMark.Opacity;
                    checkBoxHighlight.Visible = true;
                    checkBoxHighlight.Checked = polygonMark.IsHighlighter;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Same two-position highlight switch and single fill swatch as the other filled
                // shapes.
                case ImGearARTMarkType.FilledPolygon:
                    ImGearARTFilledPolygon filledPolygon = m_Mark as ImGearARTFilledPolygon;
                    this.Text = "Filled Polygon Properties";
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(filledPolygon.FillColor.Red,
                        filledPolygon.FillColor.Green, filledPolygon.FillColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = filledPolygon.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Same width-only layout, border color and highlight switch as the other hollow
                // shapes.
                case ImGearARTMarkType.HollowPolygon:
                    ImGearARTHollowPolygon hollowPolygon = m_Mark as ImGearARTHollowPolygon;
                    this.Text = "Hollow Polygon Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)hollowPolygon.BorderWidth;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(hollowPolygon.BorderColor.Red,
                        hollowPolygon.BorderColor.Green, hollowPolygon.BorderColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Maximum = 1;
                    trackOpacity.Value = hollowPolygon.Highlight ? 0 : 1;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // The text page is renamed "RTF" and shows the mark's raw RTF markup, read-only,
                // so it can't be edited here. No font page is added. Border, fill and opacity
                // follow the rectangle pattern, and the text page is selected.
                case ImGearARTMarkType.RichText:
                    ImGearARTRichText richTextMark = m_Mark as ImGearARTRichText;
                    this.Text = "Rich-Text Properties";
                    tabAttrs.Controls.Add(tabText);
                    tabText.Text = "RTF";
                    txtText.Text = richTextMark.Rtf;
                    txtText.ReadOnly = true;
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    if (richTextMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)richTextMark.Border.Style;
                        numWidth.Value = (decimal)richTextMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (richTextMark.Border == null || richTextMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(richTextMark.Border.Color.Red,
                            richTextMark.Border.Color.Green, richTextMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    if (richTextMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(richTextMark.FillColor.Red,
                            richTextMark.FillColor.Green, richTextMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = richTextMark.Opacity;
                    tabAttrs.SelectedTab = tabText;
                    break;
                // The text mark uses the most pages: font, text, shape, color with four swatches,
                // pin, image and callout. Only `Padding.Left` is shown, as a single padding value,
                // and it is cast to decimal.
                case ImGearARTMarkType.Text:
                    ImGearARTText textMark = m_Mark as ImGearARTText;
                    this.Text = "Text Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = textMark.Text;
                    comboTextType.SelectedIndex = (int)textMark.TextType;
                    comboTextType.Visible = true;
                    numericUpDownPadding.Value = (decimal)textMark.Padding.Left;
                    numericUpDownPadding.Visible = true;
                    labelPadding.Visible = true;
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    // The shading checkbox is always shown, but it is loaded only when a border
                    // exists. Without a border it keeps its prior state.
                    chkShading.Visible = true;
                    chkAutoSize.Visible = true;
                    chkAutoSize.Checked = textMark.AutoSize;
                    if (textMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)textMark.Border.Style;
                        numWidth.Value = (decimal)textMark.Border.Width;
                        chkShading.Checked = textMark.BorderShading;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (textMark.Border == null || textMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(textMark.Border.Color.Red,
                            textMark.Border.Color.Green, textMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    if (textMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(textMark.FillColor.Red,
                            textMark.FillColor.Green, textMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Text = "Text Color";
                    if (textMark.TextColor == null)
                    {
                        lblColor3.Enabled = false;
                        btnColor3.Enabled = false;
                        chkNoColor3.Checked = true;
                    }
                    else
                    {
                        btnColor3.BackColor = Color.FromArgb(textMark.TextColor.Red,
                            textMark.TextColor.Green, textMark.TextColor.Blue);
                    }
                    chkNoColor3.Visible = true;
                    // The fourth swatch is revealed only for this type. When there is no pin, or
                    // the pin has no color, the swatch is disabled, and `chkNoColor4` is ticked
                    // and explicitly enabled.
                    lblColor4.Text = "Pin Color";
                    lblColor4.Visible = true;
                    btnColor4.Visible = true;
                    if (textMark.Pin == null || textMark.Pin.Color == null)
                    {
                        lblColor4.Enabled = false;
                        btnColor4.Enabled = false;
                        chkNoColor4.Checked = true;
                        chkNoColor4.Enabled = true;
                    }
                    else
                    {
                        btnColor4.BackColor = Color.FromArgb(textMark.Pin.Color.Red,
                            textMark.Pin.Color.Green, textMark.Pin.Color.Blue);
                    }
                    chkNoColor4.Visible = true;
                    trackOpacity.Value = textMark.Opacity;
                    tabAttrs.Controls.Add(tabPin);
                    // Clearing first leaves exactly these four entries. Their positions must match
                    // the numeric values of the pin alignment, because the selection is set by
                    // `(int)Pin.Alignment`.
                    comboPinAlign.Items.Clear();
                    comboPinAlign.Items.Add("Left Top");
                    comboPinAlign.Items.Add("Left Bottom");
                    comboPinAlign.Items.Add("Right Top");
                    comboPinAlign.Items.Add("Right Bottom");
                    chkNoPin.Visible = true;
                    // Without a pin, entry 0 is still selected so the combo isn't blank, the
                    // alignment controls are disabled, and `chkNoPin` is ticked.
                    if (textMark.Pin != null)
                    {
                        comboPinAlign.SelectedIndex = (int)textMark.Pin.Alignment;
                    }
                    else
                    {
                        comboPinAlign.SelectedIndex = 0;
                        lblPinAlign.Enabled = false;
                        comboPinAlign.Enabled = false;
                        chkNoPin.Checked = true;
                    }
                    chkNoPin.Visible = true;
                    // Text marks also get the image page, set up in the same order as the image
                    // cases.
                    PrepareImageTab();
                    UpdateImageTab();
                    tabAttrs.Controls.Add(tabCallout);
                    // The callout is handled in three levels. With no callout, the type falls back
                    // to index 1 ("Triangle"), the style falls back to 0, and `chkNoCallout` is
                    // ticked. With a callout but no line, only the style falls back to 0 and
                    // `chkNoCalloutAttrs` is ticked. With a line but no color, `chkNoCalloutColor`
                    // is ticked and the callout swatch keeps its previous color.
                    if (textMark.Callout != null)
                    {
                        comboCalloutType.SelectedIndex = (int)textMark.Callout.Type;
                        if (textMark.Callout.Line != null)
                        {
                            comboCalloutStyle.SelectedIndex = (int)textMark.Callout.Line.Style;
                            numCalloutWidth.Value = (decimal)textMark.Callout.Line.Width;
                            chkNoCalloutAttrs.Checked = false;
                            if (textMark.Callout.Line.Color != null)
                            {
                                btnCalloutColor.BackColor = Color.FromArgb(
                                    textMark.Callout.Line.Color.Red,
                                    textMark.Callout.Line.Color.Green,
                                    textMark.Callout.Line.Color.Blue);
                            }
                            else
                            {
                                chkNoCalloutColor.Checked = true;
                            }
                        }
                        else
                        {
                            comboCalloutStyle.SelectedIndex = 0;
                            chkNoCalloutAttrs.Checked = true;
                        }
                    }
                    else
                    {
                        comboCalloutType.SelectedIndex = 1;
                        comboCalloutStyle.SelectedIndex = 0;
                        chkNoCallout.Checked = true;
                    }
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // Callout text reuses the text mark's callout handling, but with a single
                // text-color swatch and no opacity, border, pin or image pages.
                case ImGearARTMarkType.TextCallout:
                    ImGearARTTextCallout textCallout = m_Mark as ImGearARTTextCallout;
                    this.Text = "Callout Text Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = textCallout.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Text Color";
                    btnColor1.BackColor = Color.FromArgb(textCallout.TextColor.Red,
                       textCallout.TextColor.Green, textCallout.TextColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.Controls.Add(tabCallout);
                    if (textCallout.Callout != null)
                    {
                        comboCalloutType.SelectedIndex = (int)textCallout.Callout.Type;
                        if (textCallout.Callout.Line != null)
                        {
                            comboCalloutStyle.SelectedIndex = (int)textCallout.Callout.Line.Style;
                            numCalloutWidth.Value = (decimal)textCallout.Callout.Line.Width;
                            chkNoCalloutAttrs.Checked = false;
                            if (textCallout.Callout.Line.Color != null)
                            {
                                btnCalloutColor.BackColor = Color.FromArgb(
                                    textCallout.Callout.Line.Color.Red,
                                    textCallout.Callout.Line.Color.Green,
                                    textCallout.Callout.Line.Color.Blue);
                            }
                            else
                            {
                                chkNoCalloutColor.Checked = true;
                            }
                        }
                        else
                        {
                            comboCalloutStyle.SelectedIndex = 0;
                            chkNoCalloutAttrs.Checked = true;
                        }
                    }
                    else
                    {
                        comboCalloutType.SelectedIndex = 1;
                        comboCalloutStyle.SelectedIndex = 0;
                        chkNoCallout.Checked = true;
                    }
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // A note shows its fill color in the first swatch and its text color in the
                // second. Both are read without null checks, and opacity is hidden.
                case ImGearARTMarkType.Note:
                    ImGearARTNote noteMark = m_Mark as ImGearARTNote;
                    this.Text = "Attach-A-Note Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = noteMark.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Fill Color";
                    btnColor1.BackColor = Color.FromArgb(noteMark.FillColor.Red,
                        noteMark.FillColor.Green, noteMark.FillColor.Blue);
                    lblColor2.Text = "Text Color";
                    btnColor2.BackColor = Color.FromArgb(noteMark.TextColor.Red,
                        noteMark.TextColor.Green, noteMark.TextColor.Blue);
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // No text page is added for this type. The file page's name box is filled from the
                // mark's `Text` property, which here holds the file reference.
                case ImGearARTMarkType.TextFromFile:
                    ImGearARTTextFromFile textFromFileMark = m_Mark as ImGearARTTextFromFile;
                    this.Text = "Text From File Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Text Color";
                    btnColor1.BackColor = Color.FromArgb(textFromFileMark.TextColor.Red,
                        textFromFileMark.TextColor.Green, textFromFileMark.TextColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;

                    tabAttrs.Controls.Add(tabFile);
                    txtFileName.Text = textFromFileMark.Text;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // A text stamp has a font page, a text page and a single text-color swatch, with
                // opacity hidden.
                case ImGearARTMarkType.TextStamp:
                    ImGearARTTextStamp textStampMark = m_Mark as ImGearARTTextStamp;
                    this.Text = "Text Stamp Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = textStampMark.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Text Color";
                    btnColor1.BackColor = Color.FromArgb(textStampMark.TextColor.Red,
                        textStampMark.TextColor.Green, textStampMark.TextColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // Typed text uses the same font, text and single text-color layout as the text
                // stamp.
                case ImGearARTMarkType.TypedText:
                    ImGearARTTypedText typedTextMark = m_Mark as ImGearARTTypedText;
                    this.Text = "Typed Text Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = typedTextMark.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Text Color";
                    btnColor1.BackColor = Color.FromArgb(typedTextMark.TextColor.Red,
                        typedTextMark.TextColor.Green, typedTextMark.TextColor.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // Pin-up text puts its pin color in the second swatch, after the text color; both
                // are read without null checks.
                case ImGearARTMarkType.PinUpText:
                    ImGearARTPinUpText pinUpTextMark = m_Mark as ImGearARTPinUpText;
                    this.Text = "Pin-Up Text Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = pinUpTextMark.Text;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Text Color";
                    btnColor1.BackColor = Color.FromArgb(pinUpTextMark.TextColor.Red,
                        pinUpTextMark.TextColor.Green, pinUpTextMark.TextColor.Blue);
                    lblColor2.Text = "Pin Color";
                    btnColor2.BackColor = Color.FromArgb(pinUpTextMark.PinColor.Red,
                        pinUpTextMark.PinColor.Green, pinUpTextMark.PinColor.Blue);
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    lblOpacity.Visible = false;
                    trackOpacity.Visible = false;
                    tabAttrs.SelectedTab = tabFont;
                    break;
                // A ruler adds the font, shape, color and measure pages, and the measure page is
                // selected. Style and cap select list entries by their numeric values, and the
                // label-visibility checkbox is revealed only for the three measuring marks.
                case ImGearARTMarkType.Ruler:
                    ImGearARTRuler rulerMark = m_Mark as ImGearARTRuler;
                    this.Text = "Ruler Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabShape);
                    comboStyle.SelectedIndex = (int)rulerMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)rulerMark.CapStyle;
                    numWidth.Value = (decimal)rulerMark.Width;
                    checkBoxLabelVisible.Visible = true;
                    checkBoxLabelVisible.Checked = rulerMark.IsLabelVisible;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(rulerMark.Color.Red,
                        rulerMark.Color.Green, rulerMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = rulerMark.Opacity;
                    tabAttrs.Controls.Add(tabMeasure);
                    // Precision and the two end-line lengths are cast to decimal, so each must lie
                    // within its NumericUpDown's range or the assignment throws
                    // ArgumentOutOfRangeException.
                    numPrecision.Value = (decimal)rulerMark.Precision;
                    lblMeasure1.Text = "Start Line Length";
                    numMeasure1.Value = (decimal)rulerMark.StartLineLength;
                    lblMeasure2.Text = "End Line Length";
                    numMeasure2.Value = (decimal)rulerMark.EndLineLength;
                    // The unit is recovered from the display label by deleting every "%d " it
                    // contains. For example, "%d in" becomes "in". A label without that sequence
                    // passes through unchanged.
                    string unit = rulerMark.Label;
                    unit = unit.Replace("%d ", "");
                    ImGearARTMeasurementUnit measurementUnit;
                    try
                    {
                        // An abbreviation with no matching unit raises KeyNotFoundException. The
                        // catch turns that into Inch, so an unrecognised label still selects a
                        // unit.
                        measurementUnit = GetMeasurementUnitByAbbr(unit);
                    }
                    catch (KeyNotFoundException)
                    {
                        measurementUnit = ImGearARTMeasurementUnit.Inch;
                    }
                    unit = measurementUnit.ToString();
                    // The unit's `ToString()` text is matched against the combo's item text.
                    // `FindStringExact` returns -1 when no item matches exactly, and setting
                    // `SelectedIndex` to -1 leaves nothing selected.
                    comboMeasurementUnits.SelectedIndex = comboMeasurementUnits.FindStringExact(unit);
                    tabAttrs.SelectedTab = tabMeasure;
                    break;
                // Matches the ruler case, plus the join style. The unit is recovered from the
                // label in the same way, with Inch as the fallback.
                case ImGearARTMarkType.PolyRuler:
                    ImGearARTPolyRuler polyRulerMark = m_Mark as ImGearARTPolyRuler;
                    this.Text = "Polyline Ruler Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabShape);
                    comboStyle.SelectedIndex = (int)polyRulerMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)polyRulerMark.CapStyle;
                    labelJoin.Visible = true;
                    comboJoin.Visible = true;
                    comboJoin.SelectedIndex = (int)polyRulerMark.JoinStyle;
                    numWidth.Value = (decimal)polyRulerMark.Width;
                    checkBoxLabelVisible.Visible = true;
                    checkBoxLabelVisible.Checked = polyRulerMark.IsLabelVisible;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(polyRulerMark.Color.Red,
                        polyRulerMark.Color.Green, polyRulerMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = polyRulerMark.Opacity;
                    tabAttrs.Controls.Add(tabMeasure);
                    numPrecision.Value = (decimal)polyRulerMark.Precision;
                    lblMeasure1.Text = "Start Line Length";
                    numMeasure1.Value = (decimal)polyRulerMark.StartLineLength;
                    lblMeasure2.Text = "End Line Length";
                    numMeasure2.Value = (decimal)polyRulerMark.EndLineLength;
                    string polyUnit = polyRulerMark.Label;
                    polyUnit = polyUnit.Replace("%d ", "");
                    ImGearARTMeasurementUnit polyMeasurementUnit;
                    try
                    {
                        polyMeasurementUnit = GetMeasurementUnitByAbbr(polyUnit);
                    }
                    catch (KeyNotFoundException)
                    {
                        polyMeasurementUnit = ImGearARTMeasurementUnit.Inch;
                    }
                    polyUnit = polyMeasurementUnit.ToString();
                    comboMeasurementUnits.SelectedIndex = comboMeasurementUnits.FindStringExact(polyUnit);
                    tabAttrs.SelectedTab = tabMeasure;
                    break;
                // A protractor measures an angle, so only the arc radius and precision are shown.
                // The second measurement row and the unit selector are hidden.
                case ImGearARTMarkType.Protractor:
                    ImGearARTProtractor protractorMark = m_Mark as ImGearARTProtractor;
                    this.Text = "Protractor Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabShape);
                    comboStyle.SelectedIndex = (int)protractorMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)protractorMark.CapStyle;
                    labelJoin.Visible = true;
                    comboJoin.Visible = true;
                    comboJoin.SelectedIndex = (int)protractorMark.JoinStyle;
                    numWidth.Value = (decimal)protractorMark.Width;
                    checkBoxLabelVisible.Visible = true;
                    checkBoxLabelVisible.Checked = protractorMark.IsLabelVisible;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(protractorMark.Color.Red,
                        protractorMark.Color.Green, protractorMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = protractorMark.Opacity;
                    tabAttrs.Controls.Add(tabMeasure);
                    numPrecision.Value = (decimal)protractorMark.Precision;
                    lblMeasure1.Text = "Arc Radius";
                    numMeasure1.Value = (decimal)protractorMark.ArcRadius;
                    lblMeasure2.Visible = false;
                    numMeasure2.Visible = false;
                    lblMeasurementUnits.Visible = false;
                    comboMeasurementUnits.Visible = false;
                    tabAttrs.SelectedTab = tabMeasure;
                    break;
                // A point shows its width with the style row hidden, a single color, and full 0 to
                // 255 opacity.
                case ImGearARTMarkType.Point:
                    ImGearARTPoint pointMark = m_Mark as ImGearARTPoint;
                    this.Text = "Point Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Visible = false;
                    comboStyle.Visible = false;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)pointMark.Width;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(pointMark.Color.Red,
                        pointMark.Color.Green, pointMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = pointMark.Opacity;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Here the start-head label is reused as "Tension", and only a number box is shown
                // beside it, with no head controls.
                case ImGearARTMarkType.Curve:
                    ImGearARTCurve curveMark = m_Mark as ImGearARTCurve;
                    this.Text = "Curve Properties";
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Style";
                    comboStyle.SelectedIndex = (int)curveMark.Style;
                    labelCap.Visible = true;
                    comboCap.Visible = true;
                    comboCap.SelectedIndex = (int)curveMark.CapStyle;
                    lblWidth.Text = "Width";
                    numWidth.Value = (decimal)curveMark.Width;
                    lblStart.Text = "Tension";
                    lblStart.Visible = true;
                    // `numStartLen` is moved to the place of the hidden head-type combo so the
                    // tension box sits next to its label.
                    numStartLen.Location = comboStart.Location;
                    numStartLen.Visible = true;
                    // The tension is shown as a percentage. The casts apply first, so a tension of
                    // 0.5 becomes (decimal)0.5f times 100, which is 50. The result must fit
                    // `numStartLen`'s range.
                    numStartLen.Value = (decimal)(float)curveMark.Tension * 100;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Color";
                    btnColor1.BackColor = Color.FromArgb(curveMark.Color.Red,
                        curveMark.Color.Green, curveMark.Color.Blue);
                    lblColor2.Visible = false;
                    btnColor2.Visible = false;
                    lblColor3.Visible = false;
                    btnColor3.Visible = false;
                    trackOpacity.Value = curveMark.Opacity;
                    tabAttrs.SelectedTab = tabShape;
                    break;
                // Popup text follows the Text layout without the pin and callout pages. Wrap and
                // shading are hidden, and `AutoSize`, padding, text type and three optional colors
                // are loaded the same way as for the text mark.
                case ImGearARTMarkType.PopupText:
                    ImGearARTPopupText popupTextMark = m_Mark as ImGearARTPopupText;
                    this.Text = "Popup Text Properties";
                    tabAttrs.Controls.Add(tabFont);
                    tabAttrs.Controls.Add(tabText);
                    txtText.Text = popupTextMark.Text;
                    comboTextType.SelectedIndex = (int)popupTextMark.TextType;
                    comboTextType.Visible = true;
                    numericUpDownPadding.Value = (decimal)popupTextMark.Padding.Left;
                    numericUpDownPadding.Visible = true;
                    labelPadding.Visible = true;
                    chkWrap.Visible = false;
                    tabAttrs.Controls.Add(tabShape);
                    lblStyle.Text = "Border Style";
                    lblWidth.Text = "Border Width";
                    chkShading.Visible = false;
                    chkAutoSize.Visible = true;
                    chkAutoSize.Checked = popupTextMark.AutoSize;
                    if (popupTextMark.Border != null)
                    {
                        comboStyle.SelectedIndex = (int)popupTextMark.Border.Style;
                        numWidth.Value = (decimal)popupTextMark.Border.Width;
                    }
                    else
                    {
                        comboStyle.SelectedIndex = 0;
                        lblStyle.Enabled = false;
                        lblWidth.Enabled = false;
                        comboStyle.Enabled = false;
                        numWidth.Enabled = false;
                        chkNoBorder.Checked = true;
                    }
                    chkNoBorder.Visible = true;
                    tabAttrs.Controls.Add(tabColor);
                    lblColor1.Text = "Border Color";
                    if (popupTextMark.Border == null || popupTextMark.Border.Color == null)
                    {
                        lblColor1.Enabled = false;
                        btnColor1.Enabled = false;
                        chkNoColor1.Checked = true;
                    }
                    else
                    {
                        btnColor1.BackColor = Color.FromArgb(popupTextMark.Border.Color.Red,
                            popupTextMark.Border.Color.Green, popupTextMark.Border.Color.Blue);
                    }
                    chkNoColor1.Visible = true;
                    lblColor2.Text = "Fill Color";
                    if (popupTextMark.FillColor == null)
                    {
                        lblColor2.Enabled = false;
                        btnColor2.Enabled = false;
                        chkNoColor2.Checked = true;
                    }
                    else
                    {
                        btnColor2.BackColor = Color.FromArgb(popupTextMark.FillColor.Red,
                            popupTextMark.FillColor.Green, popupTextMark.FillColor.Blue);
                    }
                    chkNoColor2.Visible = true;
                    lblColor3.Text = "Text Color";
                    if (popupTextMark.TextColor == null)
                    {
                        lblColor3.Enabled = false;
                        btnColor3.Enabled = false;
                        chkNoColor3.Checked = true;
                    }
                    else
                    {
                        btnColor3.BackColor = Color.FromArgb(popupTextMark.TextColor.Red,
                            popupTextMark.TextColor.Green, popupTextMark.TextColor.Blue);
                    }
                    chkNoColor3.Visible = true;
                    trackOpacity.Value = popupTextMark.Opacity;
                    PrepareImageTab();
                    UpdateImageTab();
                    tabAttrs.SelectedTab = tabFont;
                    break;
            }
            // Added after the switch for every type, so statistics is always the last page.
            // `tabStat_Recalculate` runs only once every other page and value has been loaded.
            tabAttrs.Controls.Add(tabStat);
            tabStat_Recalculate();
        }
    }
}
