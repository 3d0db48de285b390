using System.Windows.Controls;
using ImageGear.Core;
using ImageGear.Windows.Controls;


namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Provides custom control for managing ART Page's layer, which interacts with ToolBar component.
    /// </summary>
    public class ToolBarAnnotator : Annotator
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ToolBarAnnotator"/> class.
        /// </summary>
        /// <remarks>
        /// Important: it is recommended using this constructor if ToolBar selection need to be used.
        /// </remarks>
        /// <param name="pageView">The page view.</param>
        /// <param name="toolBar">The tool bar.</param>
        public ToolBarAnnotator(PageView pageView, ToolBar toolBar)
            : base(pageView)
        {
            // The toolbar may be null; then Tool reads as 0 and assignments to Tool are ignored.
            this._toolBar = toolBar;
        }

        /// <summary>
        /// Gets a value indicating the type of the current tool in edit mode.
        /// </summary>
        public override ImGearARTMarkType Tool
        {
            // With a toolbar attached, the selected toolbar button is the tool, and the base
            // class's own tool field is never used.
            get
            {
                if (this._toolBar != null)
                    return this._toolBar.Button;
                else
                    return 0;
            }
            // Writing the tool changes the toolbar selection, so the toolbar and the annotator
            // cannot disagree.
            set
            {
                if (this._toolBar != null)
                    this._toolBar.Button = value;
            }
        }

        /// <summary>
        /// Gets or sets a reference to ToolBar control which interacts with Annotator class.
        /// </summary>
        public ToolBar ToolBar { get { return this._toolBar; } set { this._toolBar = value; } }

        #region Fields
        private ToolBar _toolBar;

        #endregion
    }
}
