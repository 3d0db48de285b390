namespace A
{
    /// <summary>
    /// Element that is never rendered and carries a units mode attribute.
    /// </summary>
    internal sealed class TXD : ADD, RWD, UCD, TCD, SCD, MCD, LCD, IED, MDD, NDD, WCD, ZCD, YCD
    {
        #region Private Fields

        /// <summary>
        /// Conditional processing attributes.
        /// </summary>
        private VXD tests;
        /// <summary>
        /// Cached units mode.
        /// </summary>
        private PND unitsMode;
        /// <summary>
        /// External resources helper.
        /// </summary>
        private OPD externalResources;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Constructs the element.
        /// </summary>
        /// <param name="prefix">The namespace prefix of the element.</param>
        /// <param name="localName">The local name of the element.</param>
        /// <param name="namespaceURI">The namespace URI of the element.</param>
        /// <param name="doc">The owner document of the element.</param>
        public TXD(string prefix, string localName, string namespaceURI,
            JWD doc) : base(prefix, localName, namespaceURI, doc)
        {
            this.externalResources = new OPD(this);
            this.tests = new VXD(this);
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Checks whether the extension is supported.
        /// </summary>
        /// <param name="extension">The extension.</param>
        /// <returns>True when the extension is listed.</returns>
        public bool DG(string extension)
        {
            return this.tests.DG(extension);
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Always false for this element.
        /// </summary>
        public override bool IF
        {
            get
            {
                return false;
            }
        }

        public override MND JF
        {
            get
            {
                return MND.E;
            }
        }

        public PND LP
        {
            get
            {
                // Computed once from the attribute and cached; this class never resets it, so
                // later attribute edits do not change the cached mode.
                if (this.unitsMode == null)
                {
                    GYD mode = GYD.A;
                    // Any value other than the one compared here, including an absent attribute,
                    // gives the default mode.
                    if (this.GetAttribute(JZD.B(35481)) == JZD.B(17185))
                    {
                        mode = GYD.B;
                    }
                    // The enum is stored through its ushort value.
                    this.unitsMode = new PPD((ushort)mode);
                }
                return this.unitsMode;
            }
        }

        public KTD ZF
        {
            get
            {
                return this.externalResources.D;
            }
        }

        public VRD AG
        {
            get
            {
                return this.tests.AG;
            }
        }

        public VRD BG
        {
            get
            {
                return this.tests.BG;
            }
        }

        public VRD CG
        {
            get
            {
                return this.tests.CG;
            }
        }

        #endregion
    }
}
