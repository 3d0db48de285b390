namespace A
{
    /// <summary>
    /// Animated number value.
    /// </summary>
    internal sealed class YXD : XOD
    {
        #region Private Fields

        /// <summary>
        /// Base value.
        /// </summary>
        private double baseValue;
        /// <summary>
        /// Animated value.
        /// </summary>
        private double animatedValue;

        #endregion

        #region Constructors and Destructor

        /// <summary>
        /// Constructs the value.
        /// </summary>
        /// <param name="value">The initial value.</param>
        public YXD(string value)
        {
            // The string is parsed once; the animated value is a copy of the parsed number.
            this.baseValue = EOD.H(value);
            this.animatedValue = this.baseValue;
        }

        #endregion

        #region Public Properties

        public double C
        {
            get
            {
                return this.baseValue;
            }
            // Setting the base value does not update the animated value, which keeps the number
            // parsed at construction.
            set
            {
                this.baseValue = value;
            }
        }

        public double D
        {
            get
            {
                return this.animatedValue;
            }
        }

        #endregion
    }
}
