namespace A
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Text.RegularExpressions;
    using System.Windows;
    using System.Windows.Media;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Wordprocessing;
    using MediaColor = System.Windows.Media.Color;
    using XmlCN = System.Xml.XmlNode;

    /// <summary>
    /// General managed fields code.
    /// </summary>
    internal static class RVC
    {
        #region Fields

        /// <summary>
        /// Regular expression for date and time formatting option.
        /// </summary>
        /// <remarks>
        /// Examples:
        /// MERGEFIELD Street_Address \lower
        /// </remarks>
        internal static readonly Regex A = new Regex(
            "((?<=\\s\\\\\\*\\s|\\w\\s)(?<format>\".+\"|[^\\s\"]+))",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

        /// <summary>
        /// Regular expression for file size formatting option.
        /// </summary>
        /// <remarks>
        /// Examples:
        /// FILESIZE \z " File size of this document is: " \k \* MERGEFORMAT
        /// </remarks>
        internal static readonly Regex B = new Regex(
            "((?<=\\s\\\\\\*\\s|\\w\\s)(?<format>\".+\"|[^\\s\"]+)(?=\\s\\\\[gkm\\*][^\\.]))|((?<=\\s\\\\\\*\\s|\\w\\s)(?<magnitude>\\\\[gkm]).+(?<=\\*\\s)(?<format>\".+\"|[^\\s\"]+))",
            RegexOptions.IgnoreCase | RegexOptions.Compiled);

        /// <summary>
        /// Set by a begin field character and cleared by an end character, so only text between the
        /// two is read as a field code. Static, so one field can be tracked at a time across all
        /// paragraphs.
        /// </summary>
        private static bool complexFieldStarted;

        /// <summary>
        /// PVC.A means no recognized field. Any other value at the end character makes the field
        /// get replaced instead of removed.
        /// </summary>
        private static PVC fieldCategory;

        /// <summary>
        /// Everything after the first space of the field code, trimmed at the end. For "CREATEDATE
        /// \@ "d.M.yyyy"" this is "\@ "d.M.yyyy"". Reset to empty once the field has been replaced.
        /// </summary>
        private static string fieldName;

        #endregion

        #region Private Properties

        /// <summary>
        /// Gets or sets the tracking value indicating whether it was encountered a beginning of a complex field or not.
        /// </summary>
        /// <value>
        /// A value indicating whether it was encountered a beginning of a complex field or not.
        /// </value>
        private static bool ComplexFieldStarted
        {
            get
            {
                return complexFieldStarted;
            }

            set
            {
                complexFieldStarted = value;
            }
        }

        /// <summary>
        /// Gets or sets the value indicating DOCX field category.
        /// </summary>
        /// <value>
        /// One of the values of <see cref="PVC"/> enum.
        /// </value>
        private static PVC FieldCategory
        {
            get
            {
                return fieldCategory;
            }

            set
            {
                fieldCategory = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the field.
        /// </summary>
        private static string FieldName
        {
            get
            {
                return fieldName;
            }

            set
            {
                fieldName = value;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Processes managed field code.
        /// </summary>
        /// <param name="fieldCode">An instance of <see cref="FieldCode"/> class representing word field code.</param>
        /// <remarks>
        /// Processing field code is just getting a code value and managed field type.
        /// </remarks>
        public static void I(FieldCode fieldCode)
        {
            // Field code text seen outside a begin/end pair is ignored, so this keeps instruction
            // text from being categorized on its own.
            bool handled = ComplexFieldStarted;

            // Check if can be processed.
            if (handled == false)
            {
                return;
            }

            // Check if there is any value.
            if (string.IsNullOrEmpty(fieldCode.Text))
            {
                return;
            }

            // Trim start to have a start for getting root token.
            string rawCode = fieldCode.Text.TrimStart();

            // Get the first token that is delimited by the space.
            int spaceIndex = rawCode.IndexOf(' ', 0);

            // A code with no space, such as a bare "NUMPAGES", is left uncategorized. The end
            // character then removes the field instead of replacing it.
            if (spaceIndex == -1)
            {
                return;
            }

            string rootToken = rawCode.Substring(0, spaceIndex);

            // Assign value to the field.
            FieldName = rawCode.Substring(spaceIndex + 1, rawCode.Length - (spaceIndex + 1)).TrimEnd();
            // Unknown root tokens leave the category at PVC.A, which the end character treats as
            // an unrecognized field.
            switch (rootToken)
            {
                case "NUMPAGES":
                    {
                        FieldCategory = PVC.B;
                        break;
                    }

                case "FILESIZE":
                    {
                        FieldCategory = PVC.C;
                        break;
                    }

                case "CREATEDATE":
                    {
                        FieldCategory = PVC.D;
                        break;
                    }

                case "TIME":
                    {
                        FieldCategory = PVC.E;
                        break;
                    }

                case "MERGEFIELD":
                    {
                        FieldCategory = PVC.F;
                        break;
                    }

                case "FORMCHECKBOX":
                    {
                        FieldCategory = PVC.G;
                        break;
                    }

                // Drop-down and text inputs share one category. AddFormField tells them apart
                // later by the child elements of the form field data.
                case "FORMDROPDOWN":
                case "FORMTEXT":
                    {
                        FieldCategory = PVC.H;
                        break;
                    }
            }
        }

        /// <summary>
        /// Processes field character.
        /// </summary>
        /// <param name="fieldChar">An instance of <see cref="FieldChar"/> class containing information about word field character.</param>
        /// <param name="par">An instance of <see cref="NNC"/> class representing a paragraph holding the field.</param>
        /// <param name="story">An instance of <see cref="ONC"/> class representing the cell container.</param>
        /// <param name="sFlow">The flow direction.</param>
        public static void J(FieldChar fieldChar, NNC par, ONC story, NVC sFlow)
        {
            // Begin and end must stay paired in document order. A second begin before an end drops
            // the earlier begin marker, so nested fields are never replaced.
            switch (fieldChar.FieldCharType.Value)
            {
                // Field begin.
                case FieldCharValues.Begin:
                    {
                        // A begin that is still open means the previous field got no end, so its
                        // marker inline is taken out first.
                        if (ComplexFieldStarted == true)
                        {
                            // Previous field wasn't a complex field that would have gotten handled.
                            RemoveFieldBegin(par);
                        }

                        // Field start.
                        ComplexFieldStarted = true;
                        FieldCategory = PVC.A;

                        // Create an empty inline to distinguish this field.
                        ZRC inline = ZRC.NF(par, null, null);
                        // The tag lets RemoveFieldBegin find this marker later. Any code that
                        // copies or reorders inlines has to keep the tag.
                        inline.Tag = new FieldCharHolder(fieldChar);

                        // Add inline to the paragraph.
                        par.Inlines.Add(inline);
                        return;
                    }

                // Field end.
                case FieldCharValues.End:
                    {
                        // Check if a complex field has been started.
                        if (ComplexFieldStarted == false)
                        {
                            // A stray end with no open begin only resets the category and leaves
                            // the paragraph unchanged.
                            FieldCategory = PVC.A;
                            return;
                        }

                        // Reset the flag.
                        ComplexFieldStarted = false;

                        // Switch to manipulation.
                        if (FieldCategory != PVC.A)
                        {
                            // This runs only when a recognized root token was seen between begin
                            // and end.
                            UpdateField(par, story, sFlow);
                        }
                        else
                        {
                            // Complex field detected, but it has not been detected correctly.
                            // Ignore handling.
                            RemoveFieldBegin(par);
                        }

                        break;
                    }

                // Nothing to do on separator.
                case FieldCharValues.Separate:
                    {
                        break;
                    }

                // Any other character type ends tracking, and the category is reset only at the
                // next begin.
                default:
                    {
                        // Reset values.
                        ComplexFieldStarted = false;
                        break;
                    }
            }
        }

        #endregion

        #region Private Static Method

        /// <summary>
        /// Removes the inline marking the beginning of the field from the paragraph.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        /// <returns>The index of the removed inline and the field character it held.</returns>
        private static MVC.KVC<int, FieldChar> RemoveFieldBegin(NNC par)
        {
            // int.MaxValue as the index means no marker was found. ClearField relies on it being
            // at least the inline count, so it then touches nothing.
            MVC.KVC<int, FieldChar> result = new MVC.KVC<int, FieldChar>(int.MaxValue, default(FieldChar));

            for (int i = 0; i < par.Inlines.Count; i++)
            {
                FieldCharHolder tag = par.Inlines[i].Tag as FieldCharHolder;
                // Only the first begin marker in the paragraph counts, so an earlier unmatched
                // marker would be picked before the current one.
                if ((tag == null) || (tag.Value.FieldCharType != FieldCharValues.Begin))
                {
                    continue;
                }

                result.First = i;
                result.Second = tag.Value;

                // Clear the inline.
                par.Inlines.RemoveAt(i);
                break;
            }

            return result;
        }

        /// <summary>
        /// Manipulates the <paramref name="par"/> with the <paramref name="story"/> context.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        /// <param name="story">An instance of <see cref="ONC"/> class representing the cell container.</param>
        /// <param name="sFlow">The flow direction.</param>
        /// <remarks>
        /// Additional parameters can be added for manipulation.
        /// </remarks>
        private static void UpdateField(NNC par, ONC story, NVC sFlow)
        {
            // The case labels here pair with PVC values assigned in I, so changing either side
            // changes which renderer a field code reaches.
            switch (FieldCategory)
            {
                // Building Block
                case PVC.B:
                    {
                        AddSimpleField(par);
                        break;
                    }

                // Date
                case PVC.C:
                case PVC.D:
                    {
                        AddDateField(par, sFlow);
                        break;
                    }

                // FileSize
                case PVC.E:
                    {
                        AddFileSizeField(par, story, sFlow);
                        break;
                    }

                // Checkbox
                case PVC.F:
                case PVC.G:
                case PVC.H:
                    {
                        AddFormField(par, story, sFlow);
                        break;
                    }
            }

            // Reset values.
            FieldCategory = PVC.A;
            // Both values are cleared so that the next field starts with no category or code left
            // over from this one.
            FieldName = string.Empty;
        }

        /// <summary>
        /// Replaces the field with a simple field element.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        private static void AddSimpleField(NNC par)
        {
            // Create an element with the attributes needed.
            VCD element = par.BindingElement.SP.CreateElement(string.Empty, "w:fldSimple", UT.D) as VCD;

            // Clear the field and the value.
            if (ClearField(par, element) == null)
            {
                return;
            }

            // An empty field name adds nothing to the simple field element; the moved inlines are
            // still kept under it.
            if (string.IsNullOrEmpty(FieldName) == false)
            {
                HUC.B(element, FieldName);
            }

            // Add.
            par.BindingElement.AppendChild(element);
        }

        /// <summary>
        /// Replaces the field with the current date or time.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        /// <param name="sFlow">The flow direction.</param>
        private static void AddDateField(NNC par, NVC sFlow)
        {
            // The field's own inlines are removed before the date text is added, so the code text
            // never shows next to the result.
            FieldChar beginFieldChar = ClearField(par, null);

            string formatValue = FieldName;
            // The first quoted or unquoted token after "\@ " or after a word is taken as the
            // format. For "\@ "dd.MM.yyyy"" this gives dd.MM.yyyy.
            Match match = A.Match(formatValue);

            if (match.Success == true)
            {
                formatValue = match.Groups["format"].Value.Trim('"');
                // The Word date pictures are changed into .NET custom format tokens, where "AM"
                // and "PM" both become the designator "tt".
                formatValue = formatValue.Replace("yyyy", "yy");
                formatValue = formatValue.Replace("YYYY", "yy");
                formatValue = formatValue.Replace("AM", "tt");
                formatValue = formatValue.Replace("PM", "tt");
                formatValue = formatValue.Replace("8.1.1960", "d");
            }

            // An empty result falls back to a fixed format for each category, used for a code with
            // no format switch or an empty quoted format.
            if (string.IsNullOrEmpty(formatValue) == true)
            {
                formatValue = FieldCategory == PVC.C ? "dd.M.yyyy" : "hh:mm";
            }

            // Add the updated value.
            par.VF(ZRC.NF(par, DateTime.Now.ToString(formatValue, CultureInfo.InvariantCulture), sFlow.S()));
        }

        /// <summary>
        /// Replaces the field with the size of the file.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        /// <param name="story">An instance of <see cref="ONC"/> class representing the cell container.</param>
        /// <param name="sFlow">The flow direction.</param>
        private static void AddFileSizeField(NNC par, ONC story, NVC sFlow)
        {
            // The field inlines are dropped first, so the formatted size replaces the field code
            // and its old result.
            ClearField(par, null);

            long value = story.FileInfo.Size;

            string formatValue = FieldName;
            // The second branch matches a magnitude switch (\k or \m) before "\* FORMAT", and
            // "magnitude" is empty when only the first branch matched.
            Match match = B.Match(FieldName);

            if (match.Success == true)
            {
                formatValue = match.Groups["format"].Value.Trim('"');
                string extension = match.Groups["magnitude"].Value.TrimStart('\\');

                switch (extension)
                {
                    // (k)ilobytes.
                    case "k":
                        {
                            // Rounds to whole units. For example 1536 bytes becomes 2 with \k, and
                            // 3,670,016 bytes becomes 4 with \m (3.5 rounded to even would be 4).
                            value = (long)Math.Round(value / 1024d, 0);
                            break;
                        }

                    // (m)egabytes.
                    case "m":
                        {
                            value = (long)Math.Round(value / 1048576d, 0);
                            break;
                        }
                }
            }

            // Add the updated value.
            par.VF(ZRC.NF(par, value.ToString(formatValue, CultureInfo.InvariantCulture), sFlow.S()));
        }

        /// <summary>
        /// Replaces the field with the visual representation of the form field.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph holding the field.</param>
        /// <param name="story">An instance of <see cref="ONC"/> class representing the cell container.</param>
        /// <param name="sFlow">The flow direction.</param>
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        private static void AddFormField(NNC par, ONC story, NVC sFlow)
        {
            FieldChar beginFieldChar = ClearField(par, null);

            // Without the begin character's form field data there is nothing to draw, so the field
            // only disappears.
            if ((beginFieldChar == null) || (beginFieldChar.FormFieldData == null))
            {
                return;
            }

            foreach (OpenXmlElement element in beginFieldChar.FormFieldData.ChildElements)
            {
                CheckBox element2 = element as CheckBox;
                if (element2 != null)
                {
                    bool isChecked = false;
                    foreach (OpenXmlElement state in element2.ChildElements)
                    {
                        DefaultCheckBoxFormFieldState value = state as DefaultCheckBoxFormFieldState;
                        if (value != null)
                        {
                            // The last default state element wins when there are several.
                            isChecked = value.Val.Value;
                        }
                    }

                    OVC boundingBox = story.Formatter.H(null, "A", sFlow);
                    // The box is built from the height of a measured "A", so its size follows the
                    // current font.
                    boundingBox.Width = boundingBox.Height / PQC.B;
                    boundingBox.Height = boundingBox.Width;

                    bool ltrFlow = story.AB(sFlow) == FlowDirection.LeftToRight;

                    NND margin = par.BindingElement.SP.BO.O;
                    // In right-to-left flow the box is moved over by margin.H from margin.F.
                    double x = ltrFlow ? margin.F : margin.F + margin.H;
                    double y = margin.G;

                    PUC shape = null;
                    YMC shapeGroup = YMC.NF(par.BindingElement.SP, story);
                    PUC container = PUC.NF(par.BindingElement, "fieldCheckBox");
                    container.BoundingBox.F = x;

                    container.FE = MediaColor.FromRgb(0, 0, 0);
                    container.HE = MediaColor.FromRgb(192, 192, 192);
                    container.EE = 1.0;
                    container.IsClosed = true;

                    container.VG();
                    // These four points trace the box clockwise from the top-left corner, and
                    // IsClosed joins the last point back to the first.
                    container.SD(x, y, true);
                    container.YG(x + boundingBox.Width, y, true);
                    container.YG(x + boundingBox.Width, y + boundingBox.Height, true);
                    container.YG(x, y + boundingBox.Height, true);
                    container.WG();
                    container.PD();

                    if (isChecked == true)
                    {
                        shape = PUC.NF(par.BindingElement, "fieldCheckBoxChecked");
                        shape.FE = MediaColor.FromRgb(0, 0, 0);
                        shape.EE = 0.5;

                        shape.VG();
                        // Two diagonals drawn as separate strokes make the cross. Each SD starts a
                        // new segment.
                        shape.SD(x, y, true);
                        shape.YG(x + boundingBox.Width, y + boundingBox.Height, true);
                        shape.SD(x, y + boundingBox.Height, true);
                        shape.YG(x + boundingBox.Width, y, true);
                        shape.WG();
                    }

                    // The frame is added before the cross so the cross is drawn on top.
                    shapeGroup.CF(container);

                    if (shape != null)
                    {
                        shapeGroup.CF(shape);
                    }

                    par.VF(shapeGroup);
                }
                else
                {
                    DropDownListFormField element3 = element as DropDownListFormField;
                    if (element3 != null)
                    {
                        int selected = 0;
                        List<string> items = new List<string>();

                        foreach (OpenXmlElement element4 in element3.ChildElements)
                        {
                            ListEntryFormField element5 = element4 as ListEntryFormField;
                            if (element5 != null)
                            {
                                items.Add(element5.Val);
                            }
                            else
                            {
                                DefaultDropDownListItemIndex element6 = element4 as DefaultDropDownListItemIndex;

                                if (element6 != null)
                                {
                                    selected = element6.Val;
                                }
                            }
                        }

                        // A default index past the end of the list, or an empty list, gives no
                        // text, and a grey placeholder box is drawn instead.
                        string value = (selected < items.Count) ? items[selected] : null;

                        if (string.IsNullOrEmpty(value) == true)
                        {
                            OVC boundingBox = story.Formatter.H(null, "A", sFlow);
                            // The width of 2.5 times the glyph height is a fixed placeholder size,
                            // independent of any list item length.
                            boundingBox.Width = boundingBox.Height * 2.5;

                            bool ltrFlow = story.AB(sFlow) == FlowDirection.LeftToRight;

                            NND margin = par.BindingElement.SP.BO.O;
                            double x = ltrFlow ? margin.F : margin.F + margin.H;
                            double y = margin.G;

                            YMC field = YMC.NF(par.BindingElement.SP, "fieldDropdown", story);
                            field.CF(LWC.NF(par.BindingElement.SP, null, new NPD(x, y, boundingBox.Width, boundingBox.Height), new SolidColorBrush(MediaColor.FromRgb(192, 192, 192))));

                            par.VF(field);
                        }
                        else
                        {
                            // A null flow falls back to a new NVC built from null.
                            ZRC text = ZRC.NF(par, value, sFlow != null ? sFlow.S() : new NVC(null));
                            text.DE = "fieldDropdown";
                            // The inherited value of TMC.H is taken out before the grey brush is
                            // added, so the field background is set only once.
                            text.Style.V(text.Style.X(TMC.H), false);
                            text.Style.Setters.Add(RSC.F<ZRC>(TMC.H, new SolidColorBrush(MediaColor.FromRgb(192, 192, 192))));

                            par.VF(text);
                        }
                    }
                    else
                    {
                        TextInput element7 = element as TextInput;

                        if (element7 != null)
                        {
                            string value = null;
                            foreach (OpenXmlElement element8 in element7.ChildElements)
                            {
                                DefaultTextBoxFormFieldString element9 = element8 as DefaultTextBoxFormFieldString;

                                if (element9 != null)
                                {
                                    // The last default text element wins. An empty or missing
                                    // default gives the grey placeholder.
                                    value = element9.Val;
                                }
                            }

                            if (string.IsNullOrEmpty(value) == true)
                            {
                                OVC boundingBox = story.Formatter.H(null, "A", sFlow);
                                boundingBox.Width = boundingBox.Height * 2.5;

                                bool ltrFlow = story.AB(sFlow) == FlowDirection.LeftToRight;

                                NND margin = par.BindingElement.SP.BO.O;
                                double x = ltrFlow ? margin.F : margin.F + margin.H;
                                double y = margin.G;

                                YMC field = YMC.NF(par.BindingElement.SP, "fieldTextBox", story);
                                field.CF(LWC.NF(par.BindingElement.SP, null, new NPD(x, y, boundingBox.Width, boundingBox.Height), new SolidColorBrush(MediaColor.FromRgb(192, 192, 192))));

                                par.VF(field);
                            }
                            else
                            {
                                ZRC text = ZRC.NF(par, value, sFlow != null ? sFlow.S() : new NVC(null));
                                text.DE = "fieldTextBox";
                                text.Style.V(text.Style.X(TMC.H), false);
                                text.Style.Setters.Add(RSC.F<ZRC>(TMC.H, new SolidColorBrush(MediaColor.FromRgb(192, 192, 192))));

                                par.VF(text);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Clears field code and value from the paragraph.
        /// </summary>
        /// <param name="par">An instance of <see cref="NNC"/> class representing the paragraph.</param>
        /// <param name="element">An instance of <see cref="VCD"/> class representing the parent element.</param>
        /// <returns>An instance of <see cref="FieldChar"/> class.</returns>
        private static FieldChar ClearField(NNC par, VCD element)
        {
            // The marker is removed first, so the field's inlines start at the index it used to
            // hold.
            MVC.KVC<int, FieldChar> field = RemoveFieldBegin(par);

            int startIndex = field.First;

            // No marker, or nothing after it, leaves the paragraph unchanged apart from the
            // marker.
            if (startIndex >= par.Inlines.Count)
            {
                return field.Second;
            }

            // Move or remove the inlines that belong to this field.
            for (; startIndex < par.Inlines.Count; startIndex++)
            {
                if (element != null)
                {
                    VCD xmlElement = par.Inlines[startIndex].BindingElement;
                    XmlCN parent = xmlElement.ParentNode;

                    // With a parent element the XML nodes are moved under it while the inline list
                    // stays the same, so the index moves forward.
                    parent.RemoveChild(xmlElement);
                    element.AppendChild(xmlElement);
                }
                else
                {
                    // Removal shifts the next inline into this slot, so the decrement keeps the
                    // index in place. For example, with 5 inlines and a start at 2, slot 2 is
                    // emptied three times.
                    par.XF(startIndex--);
                }
            }

            return field.Second;
        }

        #endregion

        /// <summary>
        /// Container.
        /// </summary>
        /// <remarks>
        /// It is necessary to save .NET Framework 2.0 version of code.
        /// </remarks>
        private class FieldCharHolder
        {
            #region Fields

            /// <summary>
            /// Wrapping lets an inline's Tag be tested with "as" to tell field markers from other
            /// tags.
            /// </summary>
            private FieldChar fieldChar;

            #endregion

            #region Constructors

            /// <summary>
            /// Initializes a new instance of the <see cref="FieldCharHolder"/> class
            /// with the specified container.
            /// </summary>
            /// <param name="fieldChar">An instance of <see cref="FieldChar"/> object to be contained.</param>
            public FieldCharHolder(FieldChar fieldChar)
            {
                this.fieldChar = fieldChar;
            }

            #endregion

            #region Public Properties

            /// <summary>
            /// Gets the value contained in the object.
            /// </summary>
            /// <value>
            /// An instance of <see cref="FieldChar"/> class.
            /// </value>
            /// <remarks>
            /// This property is used for compatibility reasons (.NET FW 2.0).
            /// </remarks>
            public FieldChar Value
            {
                get
                {
                    return this.fieldChar;
                }
            }

            #endregion
        }
    }
}
