/*
 * Replaces an Open XML SimpleField with ordinary runs. A first offers the field to B, which
 * recognises two kinds of field name and builds a new Run with generated text: one from the
 * document's file size, the other from the current local time. When B declines, A converts the
 * field's own child runs and hyperlinks in document order. In every case each resulting Run goes
 * through ZRC.VE with the same paragraph, style and context.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
    #region Using Directives

    using System;
    using System.Text.RegularExpressions;
    using System.Globalization;

    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Wordprocessing;

    #endregion // Using Directives.

    /// <summary>
    /// Methods for converting `SimpleField`s into normal runs.
    /// </summary>
    internal static class QPC
    {
        #region Public Methods

        /// <summary>
        /// Convert the runs of the simple field, with special handling for known field codes.
        /// </summary>
        public static void A(SimpleField field, NNC paragraph, NVC style, ONC context)
        {
            if (B(field, paragraph, style, context))
            {
                return;
            }

            // Only Run and Hyperlink children are converted; any other child element is skipped.
            foreach (OpenXmlElement element in field.Elements())
            {
                Run run = element as Run;
                if (run != null)
                {
                    ZRC.VE(run, paragraph, style, context);
                    continue;
                }
                Hyperlink hyperlink = element as Hyperlink;
                if (hyperlink != null)
                {
                    HUC.A(hyperlink, paragraph, style, context);
                    continue;
                }
            } // foreach element.
        } // QPC.A().

        #endregion // Public Methods.

        #region Private Methods

        /// <summary>
        /// Returns true only after emitting its own run, which tells A not to emit the field's
        /// children. A missing instruction or an unrecognised name returns false.
        /// </summary>
        private static Boolean B(SimpleField field, NNC paragraph, NVC style, ONC context)
        {
            if (field.Instruction == null || field.Instruction.Value == null)
            {
                return false;
            }

            String arguments = field.Instruction.Value.TrimStart();
            String fieldName;
            // The name ends at the first space. For instruction text "ABC x y", the name is "ABC"
            // and arguments is "x y". Without a space, the whole trimmed text is the name and
            // arguments is empty.
            int spaceIndex = arguments.IndexOf(' ', 0);
            if (spaceIndex != -1)
            {
                fieldName = arguments.Substring(0, spaceIndex).Trim();
                arguments = arguments.Substring(spaceIndex).Trim();
            }

            else
            {
                fieldName = arguments;
                arguments = String.Empty;
            }

            // Unrecognised fields are just treated normally and their runs displayed instead.
            if (fieldName == JZC.B(6711))
            {
                Int64 size = context.FileInfo.Size;
                String format = String.Empty;

                // A match supplies a format string with its surrounding quotes removed and a unit
                // with its leading backslashes removed. Without a match, the size stays in bytes
                // and the format stays empty.
                Match match = RVC.B.Match(arguments);
                if (match.Success)
                {
                    format = match.Groups[JZC.B(6746)].Value.Trim(new char[] { '"' });
                    String unit = match.Groups[JZC.B(6759)].Value.TrimStart(new char[] { '\\' });
                    if (unit == JZC.B(6774))
                    {
                        // Math.Round rounds halves to even: 1536 bytes gives 1.5 and becomes 2,
                        // while 2560 bytes gives 2.5 and also becomes 2.
                        size = (Int64)Math.Round(size / 1024.0, 0);
                    }
                    else if (unit == JZC.B(6777))
                    {
                        size = (Int64)Math.Round(size / 1048576.0, 0);
                    }
                } // if Match success.

                // Replace the field with a normal run.
                Run sizeRun = new Run();
                // An empty format falls back to the general format, so 2048 is written as "2048".
                sizeRun.AppendChild<Text>(new Text(size.ToString(format, CultureInfo.InvariantCulture)));
                ZRC.VE(sizeRun, paragraph, style, context);
                return true;
            }

            if (fieldName == JZC.B(6728) || fieldName == JZC.B(6737))
            {
                Match match = RVC.A.Match(arguments);
                if (match.Success)
                {
                    arguments = match.Groups[JZC.B(6746)].Value.Trim(new char[] { '"' });
                    // Seven tokens in the captured format are each replaced with the same
                    // JZC.B(6791) string before the format is used.
                    arguments = arguments.Replace(JZC.B(6780), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6796), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6807), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6818), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6825), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6832), JZC.B(6791));
                    arguments = arguments.Replace(JZC.B(6839), JZC.B(6791));
                } // if Match success.

                // Fall back to a default format.
                if (String.IsNullOrEmpty(arguments))
                {
                    if (fieldName == JZC.B(6737))
                    {
                        arguments = JZC.B(6846);
                    }

                    else
                    {
                        arguments = JZC.B(6849);
                    }
                }

                // Replace the field with a normal run.
                Run dateRun = new Run();
                // Uses the local time at conversion, formatted with the invariant culture. A
                // format string that DateTime does not accept raises FormatException here.
                Text dateText = new Text(DateTime.Now.ToString(arguments, CultureInfo.InvariantCulture));
                dateRun.AppendChild(dateText);
                ZRC.VE(dateRun, paragraph, style, context);
                return true;
            }

            return false;
        } // QPC.B().

        #endregion // Private Methods.

    } // class QPC.

} // namespace ImageGear.Formats.Office.Wordprocessing.
