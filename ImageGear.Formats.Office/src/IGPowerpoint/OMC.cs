/*
 * Abstract base for a text-run element, whose FD builds a WPF TextRun from a ZWC source. It
 * carries a position, a metrics object and a formatted flag, which start at -1, null and false. It
 * also registers two dependency properties: a BaselineAlignment that defaults to Baseline and a
 * TextDecorationCollection with no default value.
 */
using System.Windows;
using System.Windows.Media.TextFormatting;

namespace IGPowerpoint
{
    internal abstract class OMC : MMC, NMC
    {
        public OMC(VCD element)
          : base(element)
        {
            // A new run has no offset, no measurements and no formatted state until callers assign
            // them.
            this.Position = -1;
            this.Metrics = (FWC)null;
            this.IsFormatted = false;
        }

        public abstract int ED { get; }

        public static readonly DependencyProperty P = DependencyProperty.Register(JZC.B(454), typeof(BaselineAlignment), typeof(OMC), new PropertyMetadata((object)BaselineAlignment.Baseline, (PropertyChangedCallback)null));
        public static readonly DependencyProperty Q = DependencyProperty.Register(JZC.B(489), typeof(TextDecorationCollection), typeof(OMC), new PropertyMetadata((PropertyChangedCallback)null));
        private int position;
        public int Position
        {
            get
            {
                return this.position;
            }
            set
            {
                this.position = value;
            }
        }

        private FWC metrics;
        public FWC Metrics
        {
            get
            {
                return this.metrics;
            }
            set
            {
                this.metrics = value;
            }
        }

        private bool isFormatted;
        public bool IsFormatted
        {
            get
            {
                return this.isFormatted;
            }
            set
            {
                this.isFormatted = value;
            }
        }

        public virtual bool GD
        {
            get
            {
                return false;
            }
        }

        public virtual bool HD
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Each concrete run type decides how it turns itself into a TextRun for the given source.
        /// </summary>
        public abstract TextRun FD(ZWC source);
    }
}
