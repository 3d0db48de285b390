using System.Windows.Forms;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Per-interaction state shared between the forms annotator and a mark controller during resize
	/// and cursor handling.
	/// </summary>
	public class ImGearARTFormsMarkControllerData
	{
        /// <summary>
        /// Initializes a new instance of the <see cref="ImGearARTFormsMarkControllerData"/> class.
        /// </summary>
        /// <param name="annotator">The annotator.</param>
        /// <param name="customData">The custom data.</param>
        internal ImGearARTFormsMarkControllerData(ImGearARTForms annotator, object customData)
        {
            ResizeType = ImGearARTFormsResizeType.Point;
            // ~0 is -1, meaning no point selected; controllers compare PointId against -1 and
            // against concrete indices.
            PointId = ~0;
            // Click precision starts at 2.
            ClickPrecision = 2;
            Cursor = Cursors.Arrow;

            Annotator = annotator;
            CustomData = customData;
        }

        /// <summary>
        /// Gets the annotator.
        /// </summary>
        /// <value>The annotator.</value>
        public ImGearARTForms Annotator { get; private set; }
        /// <summary>
        /// Gets or sets the type of the resize.
        /// </summary>
        /// <value>The type of the resize.</value>
		public ImGearARTFormsResizeType ResizeType { get; set; }
        /// <summary>
        /// Gets or sets the point id.
        /// </summary>
        /// <value>The point id.</value>
		public int PointId { get; set; }
        /// <summary>
        /// Gets or sets the click precision.
        /// </summary>
        /// <value>The click precision.</value>
		public int ClickPrecision { get; set; }
        /// <summary>
        /// Gets or sets the cursor.
        /// </summary>
        /// <value>The cursor.</value>
		public Cursor Cursor { get; set; }
        /// <summary>
        /// Gets or sets the custom data.
        /// </summary>
        /// <value>The custom data.</value>
        public object CustomData { get; set; }
	}
}
