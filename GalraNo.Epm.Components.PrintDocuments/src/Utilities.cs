/*
 * Static helpers for the print documents: ZIP text with a check digit for postal printing,
 * conversions between GDI+ images and WPF BitmapImages, width-based resizing, flattening onto
 * white, a width test for TextBlocks, and date, money and phone formatting. The class holds no
 * fields, so each method depends only on its arguments and the current culture. PostalZip,
 * ResizeImage and FormatMoney return their input when a step throws. FormatDate and FormatPhone
 * let short or null input throw to the caller.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.IO;
using System.Globalization;
using System.Threading;
namespace GalraNo.Epm.Components.PrintDocuments
{
    static class Utilities
    {
        #region POSTALWEIGHT

        /// <summary>
        /// appends correction character to zip code 
        /// </summary>
        /// <param name="p_zipcode"></param>
        /// <returns></returns>
        public static string PostalZip(string p_zipcode)
        {
            // Declare your variables OUTSIDE of any try blocks so they are accessible throughout your method

            string l_zipcode = "";

            try
            {
                // Null, empty or whitespace input returns an empty string before any digit work.
                if (string.IsNullOrWhiteSpace(p_zipcode))
                    return l_zipcode;

                if (p_zipcode.Length > 5 &&
                    p_zipcode.Length < 9)
                {
                    l_zipcode = p_zipcode.Substring(0, 5);
                }

                // The bars enclose the full input plus the check digit, so "12345" gives
                // "|123455|".
                l_zipcode = "|" + p_zipcode + PostalCorrectionChar(p_zipcode) + "|";
                }
            catch
            {
                l_zipcode = p_zipcode;
            }

            return l_zipcode;
        }

            /// <summary>
            /// calculates the correction character 
            /// </summary>
            /// <param name="p_zipcode"></param>
            /// <returns></returns>
            private static string PostalCorrectionChar(string p_zipcode)
        {
            int l_int = 0;
            string l_correctchar = "";

            try
            {


                // Sums the first five characters as digits. A shorter string, or a non-digit among
                // them, throws, and the catch returns the input itself in place of a digit.
                for (int i = 0; i < 5; i++)
                {
                    l_int += Convert.ToInt32(
                        p_zipcode.Substring(i, 1)
                        );
                }

                // Both branches yield 10 minus the last digit of the sum, and % 10 turns 10 into
                // 0, which brings the sum to a multiple of 10: sum 15 gives 5, sum 20 gives 0, sum
                // 7 gives 3.
                if (l_int < 10)
                {
                    l_int = 10 - l_int;
                }
                else
                {
                    string l_int2 = l_int.ToString();

                    l_int = 10 - Convert.ToInt32(
                            l_int2.Substring(l_int2.Length - 1, 1)
                                );
                }

                l_correctchar = (l_int % 10).ToString();
            }
            catch
            {
                l_correctchar = p_zipcode;
            }
            return l_correctchar;
        }
        #endregion POSTALWEIGHT


        #region BITMAP
        /// <summary>
        /// Copies the image into a Bitmap, writes it as BMP to a memory stream and loads that
        /// stream into a BitmapImage. If saving throws ArgumentNullException, an uninitialized
        /// BitmapImage is returned.
        /// </summary>
        internal static BitmapImage GetBitmapImage(System.Drawing.Image _img)
        {
            BitmapImage bi3 = new BitmapImage();
            Bitmap photo = new Bitmap(_img);
            MemoryStream ms = new MemoryStream();
            try
            {
                photo.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp);
            }
            catch (ArgumentNullException)
            {
                return bi3;
            }
            ms.Position = 0;
            bi3.BeginInit();
            bi3.StreamSource = ms;
            bi3.EndInit();

            return bi3;
        }


        /// <summary>
        /// Measures the text with the block's font family, style, weight, stretch and size in the
        /// current thread culture. With Width unset, Width is NaN, the comparison is false, and the
        /// method returns false.
        /// </summary>
        public static bool IsTextTrimmed(this TextBlock textBlock)
        {
            Typeface typeface = new Typeface(textBlock.FontFamily, textBlock.FontStyle, textBlock.FontWeight, textBlock.FontStretch);

            FormattedText formattedText = new FormattedText(textBlock.Text, Thread.CurrentThread.CurrentCulture,
                    textBlock.FlowDirection, typeface, textBlock.FontSize, textBlock.Foreground);

            return formattedText.Width > textBlock.Width;
        }

        public static BitmapImage Bitmap2BitmapImage(Bitmap bitmap)
        {
            using (MemoryStream memory = new MemoryStream())
            {
                bitmap.Save(memory, ImageFormat.Png);
                memory.Position = 0;
                BitmapImage bitmapImage = new BitmapImage();
                bitmapImage.BeginInit();
                bitmapImage.StreamSource = memory;
                // OnLoad decodes the image during EndInit, so the using block can dispose the
                // stream while the returned image still works.
                bitmapImage.CacheOption = BitmapCacheOption.OnLoad;
                bitmapImage.EndInit();

                return bitmapImage;
            }

        }

        public static Bitmap BitmapImage2Bitmap(BitmapImage bitmapImage)
        {
            using (MemoryStream outStream = new MemoryStream())
            {
                BitmapEncoder enc = new BmpBitmapEncoder();
                enc.Frames.Add(BitmapFrame.Create(bitmapImage));
                enc.Save(outStream);
                System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(outStream);

                // GDI+ needs the source stream for the whole life of a Bitmap built from it, so a
                // copy is returned before the stream is disposed.
                return new Bitmap(bitmap);
            }
        }

        /// <summary>
        /// Resize an image to a given size
        /// </summary>
        /// <param name="imgToResize">the original image to be resized</param>
        /// <param name="size">the size of the new image</param>
        /// <returns>returns the new resized image</returns>
        public static Bitmap ResizeImage(Bitmap imgToResize, Size size)
        {
            Bitmap b = null;
            double startWidth = size.Width;
            try
            {
                // Only size.Width is used and the height keeps the aspect ratio: a 400x300 image
                // resized to width 200 gives ratio 0.5 and a 200x150 result.
                double ratio = ((startWidth) / (double)imgToResize.Width);
                int destHeight = Convert.ToInt32(imgToResize.Height * ratio);
                int destWidth = Convert.ToInt32(startWidth);
                b = new Bitmap(destWidth, destHeight);

                using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage((System.Drawing.Image)b))
                {
                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                    g.DrawImage(imgToResize, 0, 0, destWidth, destHeight);
                }
            }
            catch (Exception)
            {
                // Any failure returns the original image: a 1000x1 image resized to width 100
                // rounds its height to 0, and the Bitmap constructor throws.
                b = imgToResize;
            }

            return b;
        }

        /// <summary>
        /// Draws the image over a white fill, so transparent areas become white, and returns a new
        /// Bitmap. The input is disposed unless isAnes is true, so callers passing false must not
        /// use it afterwards.
        /// </summary>
        public static System.Drawing.Image TransparentImage(System.Drawing.Image _img, bool isAnes = false)
        {
            Bitmap b = new Bitmap(_img.Width, _img.Height);
            Graphics g = Graphics.FromImage(b);

            g.Clear(System.Drawing.Color.White);
            g.DrawImage(_img, 0, 0, _img.Width, _img.Height);

            Bitmap bOut = new Bitmap(b);
            b.Dispose();

            if (!isAnes) { _img.Dispose(); }

            return bOut;
        }


        public static string FormatDate(string date)
        {
            string formatedDate = "";

            if (string.IsNullOrEmpty(date)) { return formatedDate; }

            // A spaced value is read as M/D/YYYY followed by a time: "3/7/2021 10:00 AM" is cut to
            // "3/7/21", a zero before the one-digit month gives "03/7/21", and a zero before the
            // one-digit day gives "03/07/21".
            if (date.Contains(" "))
            {
                string temp = date.Substring(0, date.LastIndexOf("/") + 1) + date.Substring(date.LastIndexOf("/") + 3, 2);
                if (date.IndexOf("/") != 2) { temp = "0" + temp; }

                date = temp;

                if (date.IndexOf("/", 3) != 5)
                {
                    temp = temp.Substring(0, 3) + "0" + temp.Substring(3, 4);
                }

                formatedDate = temp;
            }
            else
            {
                // YYYYMMDD ==> MM/DD/YY
                string year = date.Substring(2, 2);
                // Input without a space needs at least eight characters, or Substring throws to
                // the caller, since no catch is present.
                string month = date.Substring(4, 2);
                string day = date.Substring(6, 2);
                formatedDate = month + "/" + day + "/" + year;
            }

            return formatedDate;
        }

        public static string FormatMoney(string p_money)
        {
            string money = "";
            double _money = 0;

            // Null or empty input comes back unchanged, so null stays null, and text that already
            // contains "$" is treated as formatted.
            if (string.IsNullOrEmpty(p_money)) { return p_money; }

            if (p_money.Contains("$")) { return p_money; }

            try
            {
                // Parsing uses the current culture but output always uses culture 1033, the en-US
                // LCID, so "1234.5" becomes "$1,234.50".
                _money = Convert.ToDouble(p_money);
                // 28     ==> $28.00
                money = String.Format(CultureInfo.GetCultureInfo(1033), "{0:C}", _money);
                // Turns a bracketed negative into a leading minus; a result that already starts
                // with a minus sign passes through unchanged.
                if (_money < 0)
                {
                    // ($274.86) ==> -$274.86
                    money = money.Replace(")", "");
                    money = money.Replace("(", "-");
                }
            }
            catch (Exception)
            {
                money = p_money;
            }

            return money;
        }


        #endregion BITMAP
        /// <summary>
        /// Text containing a hyphen is returned as is. Otherwise, 10, 11 or 7 characters that parse
        /// as a long are laid out as a phone number, so "5551234567" gives "(555) 123-4567". Other
        /// lengths or failed parses return the input, and a null phone throws at Contains.
        /// </summary>
        public static string FormatPhone(string phone)
        {
            long number;
            string retPhone = phone;
            if (!phone.Contains("-"))
                switch (phone.Length)
                {
                    case 10:
                        if (Int64.TryParse(phone, out number))
                            retPhone = number.ToString("(###) ###-####");
                        break;
                    case 11:
                        if (Int64.TryParse(phone, out number))
                            retPhone = number.ToString("# (###) ###-####");
                        break;
                    case 7:
                        if (Int64.TryParse(phone, out number))
                            retPhone = number.ToString("###-####");
                        break;
                    default:
                        retPhone = phone;
                        break;
                }
            return retPhone;
        }
    }
}
