namespace XXY
{
    using DocumentFormat.OpenXml.Spreadsheet;

    /// <summary>
    /// Describes properties of Worksheet (specific Attribute inside Part), e.g.:
    /// ActiveTab, DefaultColumnWidth, DefailtRowHeight, Defails for Borders)/Currently ActiveTab Attribute doesn't supports./.
    /// </summary>
    internal class EUC
    {
        /// <summary>
        /// The Sheet description.
        /// </summary>
        private Sheet sheet;

        /// <summary>
        /// The Sheet pageSetup.
        /// </summary>
        private PageSetup setup;

        /// <summary>
        /// Sheet Margins.
        /// </summary>
        private PageMargins margins;

        /// <summary>
        /// Current Reference Location.
        /// </summary>
        private WOC firstCellReference;

        /// <summary>
        /// Last Reference Location.
        /// </summary>
        private WOC lastCellReference;

        /// <summary>
        /// Current Default Column Width.
        /// </summary>
        private double defaultColumnWidth;

        /// <summary>
        /// Current Default Row Height.
        /// </summary>
        private double defaultRowHeight;

        /// <summary>
        /// Hidden Row.
        /// </summary>
        private bool hidden;

        /// <summary>
        /// Thick Bottom Border.
        /// </summary>
        private bool thickBottomBorder;

        /// <summary>
        /// Thick Top Border.
        /// </summary>
        private bool thickTopBorder;

        /// <summary>
        /// Show Grid Lines.
        /// </summary>
        private bool showLines;

        /// <summary>
        /// RTL direction.
        /// </summary>
        private bool rightToLeft;

        /// <summary>
        /// User defined page size could be stored in page setup record even if paper size is present.
        /// </summary>
        private AWC.YVC<double, double> userPageSize;

        /// <summary>
        /// Initializes a new instance of the <see cref="EUC"/> class.
        /// </summary>
        public EUC()
        {
        }

        /// <summary>
        /// Gets or sets Sheet Object.
        /// </summary>
        public Sheet SheetDescription
        {
            // All accessors store and return values without checks. Null is accepted for every
            // reference-typed property.
            get { return this.sheet; }
            set { this.sheet = value; }
        }

        /// <summary>
        /// Gets or sets Page Setup Object.
        /// </summary>
        public PageSetup PageSetup
        {
            get { return this.setup; }
            set { this.setup = value; }
        }

        /// <summary>
        /// Gets or sets Page Margins.
        /// </summary>
        public PageMargins PageMargins
        {
            get { return this.margins; }
            set { this.margins = value; }
        }

        /// <summary>
        /// Gets or sets First Cell Reference.
        /// </summary>
        public WOC FirstCellReference
        {
            get { return this.firstCellReference; }
            set { this.firstCellReference = value; }
        }

        /// <summary>
        /// Gets or sets Last Cell Reference.
        /// </summary>
        public WOC LastCellReference
        {
            get { return this.lastCellReference; }
            set { this.lastCellReference = value; }
        }

        /// <summary>
        /// Gets or sets Default Column Width.
        /// </summary>
        public double DefaultColumnWidth
        {
            get { return this.defaultColumnWidth; }
            set { this.defaultColumnWidth = value; }
        }

        /// <summary>
        /// Gets or sets Default Row Height.
        /// </summary>
        public double DefaultRowHeight
        {
            get { return this.defaultRowHeight; }
            set { this.defaultRowHeight = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether Hidden Rows As Default.
        /// </summary>
        public bool HiddenRowsAsDefault
        {
            get { return this.hidden; }
            set { this.hidden = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether Thick Bottom Border As Default.
        /// </summary>
        public bool ThickBottomBorderAsDefault
        {
            get { return this.thickBottomBorder; }
            set { this.thickBottomBorder = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether Thick Top Border As Default.
        /// </summary>
        public bool ThickTopBorderAsDefault
        {
            get { return this.thickTopBorder; }
            set { this.thickTopBorder = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether Show GridLines.
        /// </summary>
        public bool ShowGridLines
        {
            get { return this.showLines; }
            set { this.showLines = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether RightToLeft.
        /// </summary>
        public bool RightToLeft
        {
            get { return this.rightToLeft; }
            set { this.rightToLeft = value; }
        }

        /// <summary>
        /// Gets or sets UserPageSize.
        /// </summary>
        public AWC.YVC<double, double> UserPageSize
        {
            get { return this.userPageSize; }
            set { this.userPageSize = value; }
        }

        /// <summary>
        /// Clear all fields the class.
        /// </summary>
        public void N()
        {
            // N sets defaults the constructor does not. After construction the sizes are 0 and
            // grid lines are off; after N they are 64, 20 and on. Callers relying on these
            // defaults must call N first.
            this.sheet = null;
            this.setup = null;
            // Cleared together with the page setup, so a user size from an earlier sheet is not
            // combined with a new setup.
            this.userPageSize = null;
            this.margins = null;
            // These sizes stay in effect unless the sheet supplies its own values.
            this.defaultColumnWidth = 64;
            this.defaultRowHeight = 20;
            this.hidden = false;
            this.thickBottomBorder = false;
            this.thickTopBorder = false;
            // Grid lines is the only flag reset to true.
            this.showLines = true;
            this.rightToLeft = false;
            // References are cleared so a reused instance does not carry the previous sheet's cell
            // range.
            this.firstCellReference = null;
            this.lastCellReference = null;
        }
    }
}
