/*
 * Event handlers of the mark property dialog. Each one writes a control's value into the edited
 * mark m_Mark, with a branch chosen by the mark's Type, and most then call UpdateView. UpdateView
 * recomputes the Statistics tab from m_Mark.Statistics at the page DIB's image resolution and then
 * updates m_PageView, so every edit runs in the same order: change the mark, refill the text
 * boxes, redraw. The measurement-unit handler gets aspect ratios either from the chosen unit or
 * from a MeasurementUnitConverter. It uses GetMeasurementUnitByAbbr to turn the ruler's label text
 * back into a unit, so it can skip the change when the ruler already uses the chosen unit. Mark
 * types a handler does not list are left unchanged.
 */
using System;
using System.Windows.Forms;
using ImageGear.Core;
using ImageGear.Windows.Forms;
using System.Drawing;

namespace ImageGear.ART.Forms
{
    /// <summary>
    /// A dialog box for editing a mark's properties.
    /// </summary>
    public partial class ImGearARTPropertyDialog : Form
    {
        /// <summary>
        /// Event handler.  
        /// </summary>
        private void chkNoCalloutColor_CheckedChanged(object sender, EventArgs e)
        {
            // Only TextCallout and Text marks have their callout line color changed here. Every
            // other type still gets the enabled state and the view update below.
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.TextCallout:
                    ImGearARTTextCallout callout;

                    // The cast relies on Type matching the mark's runtime class, e.g. TextCallout
                    // only for ImGearARTTextCallout.
                    callout = (ImGearARTTextCallout) m_Mark;
                    // Checked means "no callout color": the line color becomes null, and the
                    // button takes the form's own background so it looks empty.
                    if (chkNoCalloutColor.Checked == true)
                    {
                        if (callout.Callout != null)
                        {
                            if (callout.Callout.Line != null)
                            {
                                callout.Callout.Line.Color = null;
                            }
                        }
                        // The button is reset outside the null checks, so it clears even when the
                        // mark has no callout or no line.
                        btnCalloutColor.BackColor = BackColor;
                    }
                    else
                    {
                        if (callout.Callout != null)
                        {
                            if (callout.Callout.Line != null)
                            {
                                // Unchecking always sets white (255,255,255), not any earlier
                                // color. Its Red, Green and Blue are copied into a GDI+ Color, so
                                // white shows as Color.FromArgb(255,255,255). With no callout or
                                // line, the button keeps its current color.
                                callout.Callout.Line.Color = new ImGearRGBQuad(255, 255, 255);
                                btnCalloutColor.BackColor = Color.FromArgb((int)callout.Callout.Line.Color.Red, (int)callout.Callout.Line.Color.Green, (int)callout.Callout.Line.Color.Blue);
                            }
                        }
                    }
                    break;
                case ImGearARTMarkType.Text:
                    ImGearARTText txt;

                    // Same steps as the TextCallout case, but the callout is reached through
                    // ImGearARTText.
                    txt = (ImGearARTText) m_Mark;
                    if (chkNoCalloutColor.Checked == true)
                    {
                        if (txt.Callout != null)
                        {
                            if (txt.Callout.Line != null)
                            {
                                txt.Callout.Line.Color = null;
                            }
                        }
                        btnCalloutColor.BackColor = BackColor;
                    }
                    else
                    {
                        if (txt.Callout != null)
                        {
                            if (txt.Callout.Line != null)
                            {
                                txt.Callout.Line.Color = new ImGearRGBQuad(255, 255, 255);
                                btnCalloutColor.BackColor = Color.FromArgb((int)txt.Callout.Line.Color.Red, (int)txt.Callout.Line.Color.Green, (int)txt.Callout.Line.Color.Blue);
                            }
                        }
                    }
                    break;
            }
            // The color label and button follow the checkbox for every mark type, so the picker
            // stays disabled while "no color" is checked.
            if (chkNoCalloutColor.Checked == true)
            {
                lblCalloutColor.Enabled = false;
                btnCalloutColor.Enabled = false;
            }
            else
            {
                lblCalloutColor.Enabled = true;
                btnCalloutColor.Enabled = true;
            }


            // Recomputes the statistics, then redraws the page view with the changed mark.
            UpdateView();
        }

        /// <summary>
        /// Recalculates the measurement of area and perimeter.
        /// </summary>
        private void tabStat_Recalculate()
        {
            // Resolution is set before any statistic is read, so area, perimeter and length are
            // computed at the page's current image resolution. Page and DIB are not null-checked
            // here, so a page must be loaded.
            ImGearARTMarkStatistics stat = m_Mark.Statistics;
            stat.Resolution = m_PageView.Page.DIB.ImageResolution;

            // Values use default ToString formatting, so the number format follows the current
            // culture.
            txtBoundsArea.Text = stat.BoundsArea.ToString();
            txtBoundsPerimeter.Text = stat.BoundsPerimeter.ToString();
            txtArea.Text = stat.Area.ToString();
            txtPerimeter.Text = stat.Perimeter.ToString();
            txtLength.Text = stat.Length.ToString();
        }
        /// <summary>
        /// Recalculates the statistics and refreshes the page view.
        /// </summary>
        private void UpdateView()
        {
            // The statistics text boxes are refreshed before the page view is updated.
            tabStat_Recalculate();
            m_PageView.Update();
        }

        /// <summary>
        /// Handles event when the user selects a measurement unit.
        /// </summary>
        private void comboMeasurementUnits_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Without a selected unit, page or DIB, no mark is changed, but UpdateView below still
            // runs.
            if (null != comboMeasurementUnits.SelectedItem && null != m_PageView.Page && null != m_PageView.Page.DIB)
            {
                // Placeholders: both branches below overwrite all four values.
                int aspectNumeratorX = 1;
                int aspectDenominatorX = 1;
                int aspectNumeratorY = 1;
                int aspectDenominatorY = 1;
                
                ImGearARTMeasurementUnit newUnit = (ImGearARTMeasurementUnit)comboMeasurementUnits.SelectedItem;
                
                // First of all try to get scale data from annotations view
                if (null != m_PageView.Display && m_PageView.Display.ARTPage is ImGearARTPage && ((ImGearARTPage)m_PageView.Display.ARTPage).AspectKind == ImGearARTAspectKind.Aspect)
                {
                    // When the annotation page is in Aspect mode, the unit's own numerator and
                    // denominator are used for both X and Y.
                    aspectNumeratorX = newUnit.AspectNumerator;
                    aspectDenominatorX = newUnit.AspectDenominator;
                    aspectNumeratorY = newUnit.AspectNumerator;
                    aspectDenominatorY = newUnit.AspectDenominator;
                }
                else // Get scale data using measurement unit converter
                {
                    // Otherwise the converter computes separate X and Y ratios from the image
                    // resolution and the unit. Apply must be called after Resolution and Unit are
                    // set and before the four aspect properties are read.
                    MeasurementUnitConverter conv = new MeasurementUnitConverter();
                    conv.Resolution = m_PageView.Page.DIB.ImageResolution;
                    conv.Unit = newUnit;
                    conv.Apply();
                    aspectNumeratorX = conv.AspectNumeratorX;
                    aspectDenominatorX = conv.AspectDenominatorX;
                    aspectNumeratorY = conv.AspectNumeratorY;
                    aspectDenominatorY = conv.AspectDenominatorY;
                }

                // Only Ruler and PolyRuler marks get the new scale. Other types go straight to
                // UpdateView.
                switch (m_Mark.Type)
                {
                    case ImGearARTMarkType.Ruler:
                        ImGearARTRuler rt = (ImGearARTRuler)m_Mark;
                        // The label is expected to hold a pattern such as "%d in". Removing "%d "
                        // leaves only the abbreviation, e.g. "%d in" becomes "in", which is then
                        // mapped back to a unit.
                        string labelStr = rt.Label;
                        labelStr = labelStr.Replace("%d ", "");
                        ImGearARTMeasurementUnit unit = GetMeasurementUnitByAbbr(labelStr);
                        // If the label already names the chosen unit, the handler returns at once,
                        // leaving the mark unchanged and skipping UpdateView.
                        if (unit.Name == newUnit.Name)
                            return;
                        rt.AspectNumeratorX = aspectNumeratorX;
                        rt.AspectNumeratorY = aspectNumeratorY;
                        rt.AspectDenominatorX = aspectDenominatorX;
                        rt.AspectDenominatorY = aspectDenominatorY;
                        // The label becomes the bare abbreviation, without the "%d " prefix, so a
                        // later lookup finds it directly.
                        rt.Label = newUnit.Abbreviation;
                        break;
                    // Same steps as the Ruler case, applied to ImGearARTPolyRuler.
                    case ImGearARTMarkType.PolyRuler:
                        ImGearARTPolyRuler prt = (ImGearARTPolyRuler)m_Mark;
                        string labelStr2 = prt.Label;
                        labelStr2 = labelStr2.Replace("%d ", "");
                        ImGearARTMeasurementUnit unit2 = GetMeasurementUnitByAbbr(labelStr2);
                        if (unit2.Name == newUnit.Name)
                            return;
                        prt.AspectNumeratorX = aspectNumeratorX;
                        prt.AspectNumeratorY = aspectNumeratorY;
                        prt.AspectDenominatorX = aspectDenominatorX;
                        prt.AspectDenominatorY = aspectDenominatorY;
                        prt.Label = newUnit.Abbreviation;
                        break;
                }
            }
            // Also runs when the guard above failed.
            UpdateView();
        }

        /// <summary>
        /// Select measurement unit in Measurements in Statistics tab.
        /// </summary>
        private void comboStatMeasurementUnit_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only the Statistics unit changes: the mark's geometry and ruler scale stay as they
            // are. Only the text boxes are recomputed, and the page view is not redrawn.
            if (comboStatMeasurementUnit.SelectedItem != null && comboStatMeasurementUnit.SelectedItem is ImGearARTMeasurementUnit)
            {
                m_Mark.Statistics.Unit = (ImGearARTMeasurementUnit)comboStatMeasurementUnit.SelectedItem;
                tabStat_Recalculate();
            }
        }

        /// <summary>
        /// Handles event when the user changes the auto size setting of the text mark.
        /// </summary>
        private void chkAutoSize_CheckedChanged(object sender, EventArgs e)
        {
            // Only Text and PopupText marks have AutoSize set here. Other types just refresh.
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Text:
                    ((ImGearARTText)m_Mark).AutoSize = chkAutoSize.Checked;
                    break;
                case ImGearARTMarkType.PopupText:
                    ((ImGearARTPopupText)m_Mark).AutoSize = chkAutoSize.Checked;
                    break;
            }
            UpdateView();
        }

        /// <summary>
        /// Handles event when the user changes the pad value of the text mark.
        /// </summary>
        private void numericUpDownPadding_ValueChanged(object sender, EventArgs e)
        {
            // When the control is null, neither the mark nor the view is updated.
            if (null != numericUpDownPadding)
            {
                switch (m_Mark.Type)
                {
                    // The decimal value is truncated to int, so 2.7 becomes 2. It is passed to the
                    // single-argument ImGearARTThickness constructor.
                    case ImGearARTMarkType.Text:
                        ((ImGearARTText)m_Mark).Padding = new ImGearARTThickness((int)numericUpDownPadding.Value);
                        break;
                    case ImGearARTMarkType.PopupText:
                        ((ImGearARTPopupText)m_Mark).Padding = new ImGearARTThickness((int)numericUpDownPadding.Value);
                        break;
                }
                UpdateView();
            }
        }

        /// <summary>
        /// Turns the measurement label on or off for Protractor, Ruler and PolyRuler marks. Other
        /// types only refresh.
        /// </summary>
        private void checkBoxLabelVisible_CheckedChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Protractor:
                    ((ImGearARTProtractor)m_Mark).IsLabelVisible = checkBoxLabelVisible.Checked;
                    break;
                case ImGearARTMarkType.Ruler:
                    ((ImGearARTRuler)m_Mark).IsLabelVisible = checkBoxLabelVisible.Checked;
                    break;
                case ImGearARTMarkType.PolyRuler:
                    ((ImGearARTPolyRuler)m_Mark).IsLabelVisible = checkBoxLabelVisible.Checked;
                    break;
            }
            UpdateView();
        }

        /// <summary>
        /// SelectedIndex is cast straight to ImGearARTCapStyle, so the order of the combo's items
        /// must match the enum's values. An index of -1 (no selection) would be cast as well.
        /// </summary>
        private void comboCap_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).CapStyle = (ImGearARTCapStyle)comboCap.SelectedIndex;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).CapStyle = (ImGearARTCapStyle)comboCap.SelectedIndex;
                    break;
                case ImGearARTMarkType.Ruler:
                    ((ImGearARTRuler)m_Mark).CapStyle = (ImGearARTCapStyle)comboCap.SelectedIndex;
                    break;
                case ImGearARTMarkType.PolyRuler:
                    ((ImGearARTPolyRuler)m_Mark).CapStyle = (ImGearARTCapStyle)comboCap.SelectedIndex;
                    break;
                case ImGearARTMarkType.Protractor:
                    ((ImGearARTProtractor)m_Mark).CapStyle = (ImGearARTCapStyle)comboCap.SelectedIndex;
                    break;
                case ImGearARTMarkType.Curve:
                    ((ImGearARTCurve)m_Mark).CapStyle = (ImGearARTCapStyle) comboCap.SelectedIndex;
                    break;
            }
            UpdateView();
        }

        /// <summary>
        /// Same index-to-enum rule for ImGearARTJoinStyle. Only Polyline, PolyRuler and Protractor
        /// marks get a join style here.
        /// </summary>
        private void comboJoin_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).JoinStyle = (ImGearARTJoinStyle)comboJoin.SelectedIndex;
                    break;
                case ImGearARTMarkType.PolyRuler:
                    ((ImGearARTPolyRuler)m_Mark).JoinStyle = (ImGearARTJoinStyle)comboJoin.SelectedIndex;
                    break;
                case ImGearARTMarkType.Protractor:
                    ((ImGearARTProtractor)m_Mark).JoinStyle = (ImGearARTJoinStyle)comboJoin.SelectedIndex;
                    break;
            }
            UpdateView();
        }

        /// <summary>
        /// Get measurement unit by abbreviation.
        /// </summary>
        private ImGearARTMeasurementUnit GetMeasurementUnitByAbbr(string unitName)
        {
            // Lookup order: an exact key match first, then a search of the unit names, then the
            // "Feet" special case, then one last read of the indexer.
            ImGearARTMeasurementUnit val;

            // Themes can use default units set (e.g. "Inch" : "in") or set its own (e.g "o'clock" : "h").
            // Try to find unit by name - it is safe because it is localized using ImGearART.Resources.
            if (m_measurementUnitsAbbreviations.ContainsKey(unitName) == true)
            {
                // An exact match of the text with a key returns that key's unit.
                val = m_measurementUnitsAbbreviations[unitName];
            }
            else
            // Fallback to default abbreviations found by unit name.
            {
                // String returned in case of IC return comtains full unit name, e.g. "200 dot(s) per Inch" or "20 mm"
                foreach (ImGearARTMeasurementUnit u in m_measurementUnitsAbbreviations.Values)
                {
                    // Case-insensitive substring test. For example, "200 dot(s) per Inch" matches
                    // a unit whose Name is "Inch". The first match in the dictionary's enumeration
                    // order is returned.
                    if (unitName.IndexOf(u.Name, StringComparison.OrdinalIgnoreCase) >= 0)
                    {
                        val = u;
                        return (val);
                    }
                }

                // That hack is needed to Feet which can have two names Foot and Feet.
                if (String.Compare(unitName, "Feet", StringComparison.OrdinalIgnoreCase) == 0)
                {
                    // Reached only when no unit name appears in the text.
                    return (ImGearARTMeasurementUnit.Foot);
                }

                // Try to fallback to default abbreviation. It is invariant.
                val = m_measurementUnitsAbbreviations[unitName];
            }
            // Returns the unit found by the exact key lookup.
            return (val);
        }

        /// <summary>
        /// Sets the highlighter flag for Rectangle, Ellipse, Line, Polyline and Polygon marks.
        /// Other types only refresh.
        /// </summary>
        private void checkBoxHighlight_CheckedChanged(object sender, EventArgs e)
        {
            switch (m_Mark.Type)
            {
                case ImGearARTMarkType.Rectangle:
                    ((ImGearARTRectangle)m_Mark).IsHighlighter = checkBoxHighlight.Checked;
                    break;
                case ImGearARTMarkType.Ellipse:
                    ((ImGearARTEllipse)m_Mark).IsHighlighter = checkBoxHighlight.Checked;
                    break;
                case ImGearARTMarkType.Line:
                    ((ImGearARTLine)m_Mark).IsHighlighter = checkBoxHighlight.Checked;
                    break;
                case ImGearARTMarkType.Polyline:
                    ((ImGearARTPolyline)m_Mark).IsHighlighter = checkBoxHighlight.Checked;
                    break;
                case ImGearARTMarkType.Polygon:
                    ((ImGearARTPolygon)m_Mark).IsHighlighter = checkBoxHighlight.Checked;
                    break;
            }
            UpdateView();
        }
    }
}
