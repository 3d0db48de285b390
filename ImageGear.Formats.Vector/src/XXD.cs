namespace A
{
    /// <summary>
    /// Animated length value.
    /// </summary>
    internal sealed class XXD : WPD
    {
        #region Private Fields

        /// <summary>
        /// Base value.
        /// </summary>
        private HRD baseValue;
        /// <summary>
        /// Animated value.
        /// </summary>
        private HRD animatedValue;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Constructs the value.
        /// </summary>
        /// <param name="value">The initial value.</param>
        /// <param name="owner">The owner element.</param>
        public XXD(string value, VCD owner)
        {
            // Base and animated values are the same instance, so a change made through either
            // value is seen through both.
            this.baseValue = new HRD(value, owner);
            this.animatedValue = this.baseValue;
        }

        #endregion

        #region Public Properties

        public GRD C
        {
            get
            {
                return this.baseValue;
            }
        }

        public GRD D
        {
            get
            {
                return this.animatedValue;
            }
        }

        #endregion
    }
}
