namespace A
{
    using System;
    using System.Text.RegularExpressions;
    using SharpVectors.Dom;

    /// <summary>
    /// List of length values.
    /// </summary>
    internal sealed class WXD : KSD<ELD>, TWD
    {        
        #region Private Fields

        /// <summary>
        /// Owner element.
        /// </summary>
        private VCD owner;
        /// <summary>
        /// Direction of the lengths.
        /// </summary>
        private CLD forAttribute;
        /// <summary>
        /// Attribute name.
        /// </summary>
        private string name;

        #endregion        

        #region Constructors and Destructor

        /// <summary>
        /// Constructor of the list.
        /// </summary>
        public WXD() : base()
        {
        }

        /// <summary>
        /// Constructor of the list.
        /// </summary>
        /// <param name="value">
        /// Init value.
        /// </param>
        public WXD(string value)
        {
            this.P(value);
        }

        /// <summary>
        /// Constructor of the list.
        /// </summary>
        /// <param name="type">
        /// Attribute name.
        /// </param>
        /// <param name="value">
        /// Init value.
        /// </param>
        /// <param name="nodeReference">
        /// Context node.
        /// </param>
        /// <param name="forAttr">
        /// Direction of the lengths.
        /// </param>
        public WXD(string type, string value, VCD nodeReference, CLD forAttr)
        {
            this.name = type;
            this.forAttribute = forAttr;
            this.owner = nodeReference;

            this.P(value);
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Replaces the entire contents of the list with the contents of the value specified.
        /// </summary>
        /// <param name="value">A list of user units or percentage values.</param>
        /// <exception cref="DomException">
        /// Raised if the value contains illegal data.
        /// </exception>
        public void P(string value)
        {
            // The list is cleared first, so a null or blank value leaves it empty rather than
            // keeping old items.
            this.I();          
            if (value != null)
            {
                value = value.Trim();                
                if (value.Length > 0)
                {
                    Regex newline = new Regex(JZD.B(1437));
                    // The trimmed text is split by the pattern; an empty piece between two
                    // separators is treated as illegal data.
                    string[] items = newline.Split(value);
                    foreach (string item in items)
                    {
                        if (item.Length == 0)
                        {
                            // Items added before the bad piece stay in the list when this throws.
                            throw new DomException(NQD.L);
                        }
                        // Each item carries the owner, attribute name and direction, so
                        // percentages resolve in the right direction.
                        ELD itemValue = this.O(new FLD(this.owner, this.name, this.forAttribute, item, String.Empty));
                    }
                }
            }
        }

        #endregion
    }
}
