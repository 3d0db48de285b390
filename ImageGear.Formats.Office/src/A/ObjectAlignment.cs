namespace A
{
    /// <summary>
    /// Represents the aligment of an OLE or ActiveX object.
    /// </summary>
    internal class ObjectAlignment
    {
        #region Public Fields

        /// <summary>
        /// Bottom alignment.
        /// </summary>
        public const ushort Bottom = 0x0020;

        /// <summary>
        /// Center alignment.
        /// </summary>
        public const ushort Center = 0x0040;

        /// <summary>
        /// Top alignment.
        /// </summary>
        public const ushort Top = 0x0080;

        /// <summary>
        /// Absolute Y position.
        /// </summary>
        public const ushort AbsoluteY = 0x0100;

        /// <summary>
        /// Relative to the character.
        /// </summary>
        public const ushort RelativeToCharacter = 0x0200;

        /// <summary>
        /// Relative Y positioning.
        /// </summary>
        public const ushort RelativeY = 0x0400;

        #endregion

        #region Private Fields

        /// <summary>
        /// Several bits can be set at once, so more than one of the properties below can be true
        /// together.
        /// </summary>
        private ushort mAlignment;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ObjectAlignment"/> class.
        /// </summary>
        /// <param name="alignment">The bit mask value that represents an OLE or ActiveX object aligment.</param>
        public ObjectAlignment(ushort alignment)
        {
            mAlignment = alignment;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object is bottom alligned.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object is bottom alligned; otherwise, <b>false</b>.</value>
        public bool IsBottomAligned
        {
            get
            {
                // Each test requires every bit of the flag; a value of 0 makes all properties
                // false.
                return (mAlignment & Bottom) == Bottom;
            }
        }

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object is center alligned.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object is center alligned; otherwise, <b>false</b>.</value>
        public bool IsCenterAligned
        {
            get
            {
                return (mAlignment & Center) == Center;
            }
        }

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object is top alligned.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object is top alligned; otherwise, <b>false</b>.</value>
        public bool IsTopAligned
        {
            get
            {
                return (mAlignment & Top) == Top;
            }
        }

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object has absolute Y position.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object has absolute Y position; otherwise, <b>false</b>.</value>
        public bool IsAbsoluteY
        {
            get
            {
                // AbsoluteY and RelativeY are independent bits and are not checked against each
                // other.
                return (mAlignment & AbsoluteY) == AbsoluteY;
            }
        }

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object has positioning relative to the character.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object has positioning relative to the character; otherwise, <b>false</b>.</value>
        public bool IsRelativeToCharacter
        {
            get
            {
                // Bits 0x0001 to 0x0010 and above 0x0400 are kept in the field but have no
                // property.
                return (mAlignment & RelativeToCharacter) == RelativeToCharacter;
            }
        }

        /// <summary>
        /// Gets value indicating whether an OLE or ActiveX object has relative Y positioning.
        /// </summary>
        /// <value><b>true</b> if an OLE or ActiveX object has relative Y positioning; otherwise, <b>false</b>.</value>
        public bool IsRelativeY
        {
            get
            {
                return (mAlignment & RelativeY) == RelativeY;
            }
        } 
        #endregion  
    }
}
