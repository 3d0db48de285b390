/*
 * Abstract base for text-bearing layout objects. It registers the font and brush dependency
 * properties that styles supply, keeps a ZMC flag set that ME tests bit by bit, and offers virtual
 * measuring hooks whose defaults do nothing. ZD reads those properties from the object's Style and
 * turns the overridden ones into a semicolon-separated list of name:value pairs.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Media;

namespace IGPowerpoint
{
    internal abstract class TMC : SMC
    {
        public TMC(VCD element)
          : base(element)
        {
            // Flags start at ZMC.A, and ME tests against whatever set is current.
            this.TextFlags = ZMC.A;
        }

        public static readonly DependencyProperty H = DependencyProperty.Register(JZC.B(273), typeof(Brush), typeof(TMC), new PropertyMetadata((PropertyChangedCallback)null));

        public static readonly DependencyProperty I = DependencyProperty.Register(JZC.B(294), typeof(FontFamily), typeof(TMC), new PropertyMetadata(new FontFamily(JZC.B(315)), (PropertyChangedCallback)null));

        /// <summary>
        /// The default font size is 11 times PQC.B.
        /// </summary>
        public static readonly DependencyProperty J = DependencyProperty.Register(JZC.B(330), typeof(double), typeof(TMC), new PropertyMetadata((11.0 * PQC.B), (PropertyChangedCallback)null));

        public static readonly DependencyProperty K = DependencyProperty.Register(JZC.B(347), typeof(FontStretch), typeof(TMC), new PropertyMetadata(FontStretches.Normal, (PropertyChangedCallback)null));

        public static readonly DependencyProperty L = DependencyProperty.Register(JZC.B(370), typeof(FontStyle), typeof(TMC), new PropertyMetadata(FontStyles.Normal, (PropertyChangedCallback)null));

        public static readonly DependencyProperty M = DependencyProperty.Register(JZC.B(389), typeof(FontWeight), typeof(TMC), new PropertyMetadata(FontWeights.Normal, (PropertyChangedCallback)null));

        public static readonly DependencyProperty N = DependencyProperty.Register(JZC.B(410), typeof(Brush), typeof(TMC), new PropertyMetadata(System.Windows.Media.Brushes.Black, (PropertyChangedCallback)null));

        public static readonly DependencyProperty O = DependencyProperty.Register(JZC.B(431), typeof(TextEffectCollection), typeof(TMC), new PropertyMetadata((PropertyChangedCallback)null));
        private ZMC textFlags;
        public ZMC TextFlags
        {
            get
            {
                return this.textFlags;
            }

            set
            {
                this.textFlags = value;
            }
        }

        public virtual double UD
        {
            get
            {
                return this.BoundingBox.G + this.BoundingBox.I;
            }
        }

        public virtual bool VD
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Until a subclass overrides them, WD reports 1, and XD and both YD overloads report false
        /// with a result of 0.
        /// </summary>
        public virtual int WD(double size, bool flag)
        {
            return 1;
        }

        public virtual bool XD(TMC other, double limit, out double result)
        {
            result = 0.0;
            return false;
        }

        public virtual bool YD(ZMC flags)
        {
            return false;
        }

        public virtual bool YD(double value, out double result)
        {
            result = 0.0;
            return false;
        }

        public virtual string ZD()
        {
            bool anyPropertyOverriden = false;

            FontFamily fontFamily = null;
            // Each Y call that returns true sets anyPropertyOverriden. Each ref local starts at a
            // value that the output stage below treats as unset.
            if (this.Style.Y<FontFamily>(I, ref fontFamily))
            {
                anyPropertyOverriden = true;
            }

            double fsFontSize = double.NegativeInfinity;
            if (this.Style.Y<double>(J, ref fsFontSize))
            {
                anyPropertyOverriden = true;
            }

            FontStretch fontStretch = FontStretches.Normal;
            if (this.Style.Y<FontStretch>(K, ref fontStretch))
            {
                anyPropertyOverriden = true;
            }

            FontStyle fontStyle = FontStyles.Normal;
            if (this.Style.Y<FontStyle>(L, ref fontStyle))
            {
                anyPropertyOverriden = true;
            }

            FontWeight fWeight = FontWeights.Normal;
            if (this.Style.Y<FontWeight>(M, ref fWeight))
            {
                anyPropertyOverriden = true;
            }

            Brush brush = null;
            if (this.Style.Y<Brush>(N, ref brush))
            {
                anyPropertyOverriden = true;
            }

            TextEffectCollection textEffects = null;
            if (this.Style.Y<TextEffectCollection>(O, ref textEffects))
            {
                anyPropertyOverriden = true;
            }

            string result = string.Empty;
            // When no Y call returned true, the result is the empty string.
            if (anyPropertyOverriden)
            {
                string value = string.Empty;
                if (fontFamily != null)
                {
                    value = PQC.H(fontFamily);
                    // A family whose PQC.H text is empty is skipped.
                    if (value.Length > 0)
                    {
                        result += JZC.B(151) + ":" + value;
                    }
                }

                // NegativeInfinity marks an unset size. The size is rounded to 6 decimals and
                // formatted with the table format in the invariant culture, so 12.0000004 is
                // written from 12.
                if (fsFontSize != double.NegativeInfinity)
                {
                    value = JZC.B(174) + ":" + string.Format(CultureInfo.InvariantCulture, JZC.B(193), Math.Round(fsFontSize, 6));
                    // Every entry after the first is preceded by ';'. A style that sets only the
                    // size and a bold weight therefore gives 'sizeName:value;weightName:value',
                    // using the table's names.
                    if (result.Length > 0)
                    {
                        result += ';';
                    }

                    result += value;
                }

                // Stretch, style and weight are written only when they differ from Normal, so a
                // style that sets them to Normal adds nothing.
                if (fontStretch != FontStretches.Normal)
                {
                    value = JZC.B(204) + ":" + PQC.H(fontStretch);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }

                    result += value;
                }

                if (fontStyle != FontStyles.Normal)
                {
                    value = JZC.B(229) + ":" + PQC.H(fontStyle);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }

                    result += value;
                }

                if (fWeight != FontWeights.Normal)
                {
                    value = JZC.B(250) + ":" + PQC.H(fWeight);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }

                    result += value;
                }

                if (brush is SolidColorBrush)
                {
                    SolidColorBrush sBrush = brush as SolidColorBrush;
                    // Only a SolidColorBrush can be written here; any other brush type is left
                    // out.
                    value = JZC.B(97) + ":" + PQC.H(sBrush.Color, false);
                    if (result.Length > 0)
                    {
                        result += ';';
                    }

                    result += value;
                }
            }

            return result;
        }

        public bool ME(ZMC flags)
        {
            // True when TextFlags shares any bit with flags: with TextFlags 0b0101, flags 0b0100
            // gives true and flags 0b1010 gives false.
            return ((this.TextFlags & flags) != 0) ? true : false;
        }
    }
}
