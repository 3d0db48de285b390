namespace A
{
    using System;

    /// <summary>
    /// Element with position and size length attributes.
    /// </summary>
    internal sealed class SXD : ADD, OQD, UCD, TCD, SCD, MCD, LCD, IED, MDD, NDD, WCD, ZCD, YCD, NCD
    {
        #region Private Fields

        /// <summary>
        /// Attributes whose change is notified without resetting a cached length.
        /// </summary>
        private static readonly string[] notifyingAttributes = new string[]
        {
            JZD.B(756), JZD.B(767), JZD.B(399), JZD.B(776), JZD.B(789),
            JZD.B(822), JZD.B(857), JZD.B(886), JZD.B(917), JZD.B(952),
            JZD.B(977), JZD.B(992), JZD.B(1021), JZD.B(1), JZD.B(1046),
            JZD.B(1077), JZD.B(1108), JZD.B(1137), JZD.B(724)
        };

        /// <summary>
        /// Horizontal position length.
        /// </summary>
        private ULD horizontalPosition;
        /// <summary>
        /// Vertical position length.
        /// </summary>
        private ULD verticalPosition;
        /// <summary>
        /// Horizontal extent length.
        /// </summary>
        private ULD horizontalExtent;
        /// <summary>
        /// Vertical extent length.
        /// </summary>
        private ULD verticalExtent;
        /// <summary>
        /// Conditional processing attributes.
        /// </summary>
        private VXD tests;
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
        public SXD(string prefix, string localName, string namespaceURI,
            JWD doc) : base(prefix, localName, namespaceURI, doc)
        {
            this.externalResources = new OPD(this);
            this.tests = new VXD(this);
        }

        #endregion

        #region Public Methods.

        /// <summary>
        /// Invokes when attributes are change.
        /// </summary>
        public void EQ()
        {
        }

        /// <summary>
        /// Notifies subclasses that an attribute has been added.
        /// </summary>
        /// <param name="attr">
        /// The attribute node added.
        /// </param>
        public override void DF(System.Xml.XmlAttribute attr)
        {
            // Only attributes with no namespace are handled here; namespaced attributes reach
            // neither EQ nor the base handler.
            if (attr.NamespaceURI.Length == 0)
            {
                string localName = attr.LocalName;
                // Each of the four length attributes clears its own cached length so the matching
                // getter rebuilds it from the new attribute value on next access.
                if (localName == JZD.B(16645))
                {
                    // Returns without calling the base handler, so these four attributes are not
                    // passed on.
                    this.horizontalPosition = null;
                    this.EQ();
                    return;
                }
                if (localName == JZD.B(16650))
                {
                    this.verticalPosition = null;
                    this.EQ();
                    return;
                }
                if (localName == JZD.B(30195))
                {
                    this.horizontalExtent = null;
                    this.EQ();
                    return;
                }
                if (localName == JZD.B(30200))
                {
                    this.verticalExtent = null;
                    this.EQ();
                    return;
                }
                // Attributes in this list keep no cached value here, so they only trigger the
                // change notification before reaching the base handler.
                if (Array.IndexOf(notifyingAttributes, localName) >= 0)
                {
                    this.EQ();
                }

                base.DF(attr);
            }
        }

        /// <summary>
        /// Checks whether the extension is supported.
        /// </summary>
        /// <param name="extension">The extension.</param>
        /// <returns>True when the extension is listed.</returns>
        public bool DG(string extension)
        {
            // Delegates to the conditional-processing helper, which searches the cached extension
            // list.
            return this.tests.DG(extension);
        }

        #endregion

        #region Public Properties

        public override MND JF
        {
            get
            {
                return MND.B;
            }
        }

        public ULD YJ
        {
            get
            {
                // Built lazily and kept until DF clears it when the matching attribute is added.
                if (this.horizontalPosition == null)
                {
                    // The horizontal direction is passed so percentages in this length resolve
                    // against width.
                    this.horizontalPosition = new YWD(this, JZD.B(16645), CLD.B, JZD.B(1277));
                }
                return this.horizontalPosition;
            }
        }

        public ULD ZJ
        {
            get
            {
                if (this.verticalPosition == null)
                {
                    // The vertical direction is passed so percentages in this length resolve
                    // against height.
                    this.verticalPosition = new YWD(this, JZD.B(16650), CLD.A, JZD.B(1277));
                }
                return this.verticalPosition;
            }
        }

        public ULD PN
        {
            get
            {
                if (this.horizontalExtent == null)
                {
                    // Extents share the direction of their positions but use a different default
                    // string than the positions.
                    this.horizontalExtent = new YWD(this, JZD.B(30195), CLD.B, JZD.B(6132));
                }
                return this.horizontalExtent;
            }
        }

        public ULD QN
        {
            get
            {
                if (this.verticalExtent == null)
                {
                    this.verticalExtent = new YWD(this, JZD.B(30200), CLD.A, JZD.B(6132));
                }
                return this.verticalExtent;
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
