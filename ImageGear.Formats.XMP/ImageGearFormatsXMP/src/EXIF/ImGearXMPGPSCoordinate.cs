namespace ImageGear.Formats.XMP.EXIF
{
    /// <summary>
    /// Represents a ImGearXMPGPSCoordinate structure - specifies the location of the image. 
    /// </summary>
    public class ImGearXMPGPSCoordinate : ImGearXMPValue
    {
        private ImGearXMPInteger degree;
        private ImGearXMPInteger minute;
        private ImGearXMPInteger second;
        private ImGearXMPInteger minuteFraction;
        private ImGearXMPEnum<ImGearXMPGPSDirection> direction;

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPGPSCoordinate class.
        /// </summary>
        public ImGearXMPGPSCoordinate()
        {
        }

        /// <summary>
        /// Ctor. Initializes a new instance of the ImGearXMPGPSCoordinate class.
        /// </summary>
        public ImGearXMPGPSCoordinate(int degree, int minute, int second, ImGearXMPGPSDirection direction)
        {
            this.degree = new ImGearXMPInteger(degree);
            this.minute = new ImGearXMPInteger(minute);
            this.second = new ImGearXMPInteger(second);
            this.minuteFraction = null;
            this.direction = new ImGearXMPEnum<ImGearXMPGPSDirection>(direction);
        }

        #region Properties

        /// <summary>
        /// Gets or sets the Degree property - specifies the degrees.
        /// </summary>
        public ImGearXMPInteger Degree
        {
            get { return degree; }
            set { degree = value; }
        }

        /// <summary>
        /// Gets or sets the Minute property - specifies the minutes. 
        /// </summary>
        public ImGearXMPInteger Minute
        {
            get { return minute; }
            set { minute = value; }
        }

        /// <summary>
        /// Gets or sets the Second property - specifies the seconds.
        /// </summary>
        public ImGearXMPInteger Second
        {
            get { return second; }
            set { second = value; }
        }

        /// <summary>
        /// Gets or sets the Minute Fraction property - specifies the decimal fraction of minutes. 
        /// </summary>
        public ImGearXMPInteger MinuteFraction
        {
            get { return minuteFraction; }
            set { minuteFraction = value; }
        }

        /// <summary>
        /// Gets or sets the Direction property - specifies whether East or West Longitude; North or South latitude. 
        /// </summary>
        public ImGearXMPEnum<ImGearXMPGPSDirection> Direction
        {
            get { return direction; }
            set { direction = value; }
        }

        #endregion

        internal override void SetValueFromString(string field)
        {
        }
    }
}
