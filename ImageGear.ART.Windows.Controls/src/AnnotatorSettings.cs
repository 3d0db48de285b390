using System.Windows.Media;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Defines the current settings of properties such as mouse interaction and internal thresholds. Configures Selector and Creator fill opacities and colors.
    /// </summary>
    /// <remarks>
    /// This class need to be edited before Annotator (or it's derived) class creation. 
    /// </remarks>
    public sealed class AnnotatorSettings
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="AnnotatorSettings"/> class with default values.
        /// </summary>
        public AnnotatorSettings()
        {
            // Two clicks within 250 ms of each other count as a double click.
            this._doubleClickThreshold = 250;
            // 127 out of 255 gives an alpha of about 0.5 (127 / 255 = 0.498), so the fill is half
            // transparent.
            this._selectorOpacity = 127;
            this._selectorColor = Colors.Gray;
            this._creatorOpacity = 127;
            this._creatorColor = Colors.Gray;
            // The reset tool is enabled by default.
            this._isResetToolEnabled = true;
            // By default interaction is measured in device coordinates.
            this._interactionArea = InteractionArea.Device;
        }

        /// <summary>
        /// Gets or sets a double-click detection interval (ms). Default value is 250ms.
        /// </summary>
        public long DoubleClickThreshold { get { return this._doubleClickThreshold; } set { _doubleClickThreshold = value; } }

        /// <summary>
        /// Gets or sets a Selector's fill color. It can be defined by using Color class. Default value is Color.Gray.
        /// </summary>
        public Color SelectorColor { get { return this._selectorColor; } set { _selectorColor = value; } }

        /// <summary>
        /// gets or sets a Selector's fill color opacity [0..255]. Default value is 127.
        /// </summary>
        public byte SelectorOpacity { get { return this._selectorOpacity; } set { _selectorOpacity = value; } }

        /// <summary>
        /// gets or sets a Creator's fill color. It can be defined by using Color class. Default value is Color.Gray.
        /// </summary>
        public Color CreatorColor { get { return this._creatorColor; } set { _creatorColor = value; } }

        /// <summary>
        /// gets or sets a Creator's fill color opacity [0..255]. Default value is 127.
        /// </summary>
        public byte CreatorOpacity { get { return this._creatorOpacity; } set { _creatorOpacity = value; } }

        /// <summary>
        /// Gets or sets a value indicating whether this setting is reset tool enabled.
        /// </summary>
        /// <value>
        /// Return true is default value
        /// </value>
        public bool IsResetToolEnabled { get { return this._isResetToolEnabled; } set { this._isResetToolEnabled = value; } }

        /// <summary>
        /// Gets or sets a reference to interaction area.
        /// </summary>
        /// <value>
        /// Default value is InteractionArea.Device
        /// </value>
        public InteractionArea InteractionArea { get { return this._interactionArea; } set { this._interactionArea = value; } }

        #region Fields

        /// <summary>
        /// Setters store values exactly as given, so any long, including zero or a negative value,
        /// is accepted as the threshold.
        /// </summary>
        private long _doubleClickThreshold;
        private byte _selectorOpacity;
        private Color _selectorColor;
        private byte _creatorOpacity;
        private Color _creatorColor;
        private bool _isResetToolEnabled;
        private InteractionArea _interactionArea;

        #endregion
    }
}
