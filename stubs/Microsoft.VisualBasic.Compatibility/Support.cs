// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): the Support module
// (twips/pixel conversion by the screen's DPI, font changes, VB6 Format, array copy, list item helpers).
using System;
using System.Drawing;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [StandardModule]
    public static class Support
    {
        private static float s_dpiX, s_dpiY;

        private static void EnsureDpi()
        {
            if (s_dpiX > 0) return;
            float x = 96f, y = 96f;
            try
            {
                using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
                {
                    x = g.DpiX;
                    y = g.DpiY;
                }
            }
            catch (Exception)
            {
                // No screen to ask (headless): the usual 96 DPI.
            }
            s_dpiX = x > 0 ? x : 96f;
            s_dpiY = y > 0 ? y : 96f;
        }

        public static float TwipsPerPixelX() { EnsureDpi(); return 1440f / s_dpiX; }
        public static float TwipsPerPixelY() { EnsureDpi(); return 1440f / s_dpiY; }

        public static double TwipsToPixelsX(double X) { return X / TwipsPerPixelX(); }
        public static double TwipsToPixelsY(double Y) { return Y / TwipsPerPixelY(); }
        public static double PixelsToTwipsX(double X) { return X * TwipsPerPixelX(); }
        public static double PixelsToTwipsY(double Y) { return Y * TwipsPerPixelY(); }

        // A form's custom scale (ScaleTop/ScaleHeight over the form's original height in pixels).
        public static double FromPixelsUserY(double Y, double ScaleTop, double ScaleHeight, int OriginalHeightInPixels)
        { return ScaleTop + Y * ScaleHeight / OriginalHeightInPixels; }
        public static double FromPixelsUserHeight(double Height, double ScaleHeight, int OriginalHeightInPixels)
        { return Height * ScaleHeight / OriginalHeightInPixels; }
        public static double ToPixelsUserY(double Y, double ScaleTop, double ScaleHeight, int OriginalHeightInPixels)
        { return (Y - ScaleTop) * OriginalHeightInPixels / ScaleHeight; }
        public static double ToPixelsUserHeight(double Height, double ScaleHeight, int OriginalHeightInPixels)
        { return Height * OriginalHeightInPixels / ScaleHeight; }

        private static Font ChangeStyle(Font CurrentFont, FontStyle flag, bool on)
        {
            FontStyle style = on ? CurrentFont.Style | flag : CurrentFont.Style & ~flag;
            return new Font(CurrentFont.FontFamily, CurrentFont.Size, style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont);
        }

        public static Font FontChangeBold(Font CurrentFont, bool Bold) { return ChangeStyle(CurrentFont, FontStyle.Bold, Bold); }
        public static Font FontChangeItalic(Font CurrentFont, bool Italic) { return ChangeStyle(CurrentFont, FontStyle.Italic, Italic); }
        public static Font FontChangeUnderline(Font CurrentFont, bool Underline) { return ChangeStyle(CurrentFont, FontStyle.Underline, Underline); }
        public static Font FontChangeStrikeout(Font CurrentFont, bool Strikeout) { return ChangeStyle(CurrentFont, FontStyle.Strikeout, Strikeout); }

        public static Font FontChangeName(Font CurrentFont, string Name)
        { return new Font(Name, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont); }
        public static Font FontChangeSize(Font CurrentFont, float Size)
        { return new Font(CurrentFont.FontFamily, Size, CurrentFont.Style, CurrentFont.Unit, CurrentFont.GdiCharSet, CurrentFont.GdiVerticalFont); }
        public static Font FontChangeGdiCharSet(Font CurrentFont, byte GdiCharSet)
        { return new Font(CurrentFont.FontFamily, CurrentFont.Size, CurrentFont.Style, CurrentFont.Unit, GdiCharSet, CurrentFont.GdiVerticalFont); }

        /// <summary>A copy of the array (VB6 assigned arrays by value).</summary>
        public static Array CopyArray(Array SourceArray)
        {
            return SourceArray == null ? null : (Array)SourceArray.Clone();
        }

        /// <summary>There is no OLE picture here: the icon itself is handed on.</summary>
        public static object IconToIPicture(Icon Icon) { return Icon; }

        public static Control GetActiveControl()
        {
            Form f = Form.ActiveForm;
            return f == null ? null : f.ActiveControl;
        }

        public static IntPtr GetHInstance()
        {
            Assembly a = Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly();
            return Marshal.GetHINSTANCE(a.GetModules()[0]);
        }

        public static CheckState BooleanToCheckState(bool Value) { return Value ? CheckState.Checked : CheckState.Unchecked; }

        public static string GetItemString(ListBox LB, int Index) { return LB.GetItemText(LB.Items[Index]); }
        public static string GetItemString(ComboBox CB, int Index) { return CB.GetItemText(CB.Items[Index]); }

        public static void SetItemString(ListBox LB, int Index, string Item) { LB.Items[Index] = NewItem(LB.Items[Index], Item); }
        public static void SetItemString(ComboBox CB, int Index, string Item) { CB.Items[Index] = NewItem(CB.Items[Index], Item); }

        private static object NewItem(object old, string text)
        {
            ListBoxItem li = old as ListBoxItem;
            return li == null ? (object)text : new ListBoxItem(text, li.ItemData);
        }

        public static int GetItemData(ListBox LB, int Index) { return ItemData(LB.Items[Index]); }
        public static int GetItemData(ComboBox CB, int Index) { return ItemData(CB.Items[Index]); }

        private static int ItemData(object item)
        {
            ListBoxItem li = item as ListBoxItem;
            return li == null ? 0 : li.ItemData;
        }

        public static void SetItemData(ListBox LB, int Index, int ItemData) { LB.Items[Index] = new ListBoxItem(LB.GetItemText(LB.Items[Index]), ItemData); }
        public static void SetItemData(ComboBox CB, int Index, int ItemData) { CB.Items[Index] = new ListBoxItem(CB.GetItemText(CB.Items[Index]), ItemData); }

        /// <summary>VB6's Format: month/minute by context, case-free date tokens, numbers from numeric strings.</summary>
        public static string Format(object Expression, string Style = "",
            FirstDayOfWeek DayOfWeek = FirstDayOfWeek.Sunday, FirstWeekOfYear WeekOfYear = FirstWeekOfYear.Jan1)
        {
            return Vb6Format.Format(Expression, Style ?? "", DayOfWeek, WeekOfYear);
        }
    }
}
