using System.Drawing;
using ImageGear.Display;
using ImageGear.Core;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Provides data for the <see cref="ImGearARTMark.OnDraw Event"/>.
    /// </summary>
    /// <example>See the examples in the <see cref="ImGearARTMark.OnDraw Event"/> topic.</example>
    public class ImGearARTDrawingState
    {
        /// <summary>
        /// Holds the render context of the current draw. It is private, so handlers can convert
        /// coordinates only through the methods below.
        /// </summary>
        private RenderContext _drawParams;
        private bool _isSelected;
        private Graphics _graphics;

        internal ImGearARTDrawingState(RenderContext drawParams, Graphics graphics, bool isSelected)
        {
            DrawParams = drawParams;
            IsSelected = isSelected;
            Graphics = graphics;
        }

        private RenderContext DrawParams
        {
            get
            {
                return _drawParams;
            }
            set
            {
                _drawParams = value;
            }
        }

        /// <summary>
        /// Gets or sets the value indicating whether the mark is selected.
        /// </summary>
        public bool IsSelected
        {
            get
            {
                return _isSelected;
            }
            set
            {
                _isSelected = value;
            }
        }

        /// <summary>
        /// Gets the Graphics object for drawing.
        /// </summary>
        public Graphics Graphics
        {
            get
            {
                return _graphics;
            }
            set
            {
                _graphics = value;
            }
        }

        /// <summary>
        /// Converts a rectangle's coordinates from the coordinate system of the mark to the coordinate system of the device.
        /// </summary>
        /// <param name="rectangle">The rectangle whose coordinates are converted from one coordinate system to the other one.</param>
        /// <returns>Returns the converted rectangle.</returns>
        public ImGearRectangle ConvertMarkToDeviceRectangle(ImGearRectangle rectangle)
        {
            // Converts with the same transform used to paint the mark. The result is copied into
            // an ImGearRectangle using its left, top, width and height.
            Rectangle res = DrawParams.DrawTransform.RectToClient(rectangle);
            return new ImGearRectangle(res.Left, res.Top, res.Width, res.Height);
        }

        /// <summary>
        /// Converts a rectangle's coordinates from the coordinate system of the device to the coordinate system of the mark.
        /// </summary>
        /// <param name="rectangle">The rectangle whose coordinates are converted from one coordinate system to the other one.</param>
        /// <returns>Returns the converted rectangle.</returns>
        public ImGearRectangle ConvertDeviceToMarkRectangle(ImGearRectangle rectangle)
        {
            Rectangle res = DrawParams.DrawTransform.ClientToRect(rectangle);
            return new ImGearRectangle(res.Left, res.Top, res.Width, res.Height);
        }

        /// <summary>
        /// Converts a point's coordinates from the coordinate system of the mark to the coordinate system of the device.
        /// </summary>
        /// <param name="point">The point whose coordinates are converted from one coordinate system to the other one.</param>
        /// <returns>Returns the converted point.</returns>
        public ImGearPoint ConvertMarkToDevicePoint(ImGearPoint point)
        {
            // Converts from page coordinates to client coordinates through the current draw
            // transform.
            Point res = DrawParams.DrawTransform.MapPoint(point);
            return new ImGearPoint(res.X, res.Y);
        }

        /// <summary>
        /// Converts a point's coordinates from the coordinate system of the device to the coordinate system of the mark.
        /// </summary>
        /// <param name="point">The point whose coordinates are converted from one coordinate system to the other one.</param>
        /// <returns>Returns the converted point.</returns>
        public ImGearPoint ConvertDeviceToMarkPoint(ImGearPoint point)
        {
            // This is the inverse of ConvertMarkToDevicePoint and returns an ImGearPoint directly.
            return DrawParams.DrawTransform.FromClient(point);
        }
    }
}
