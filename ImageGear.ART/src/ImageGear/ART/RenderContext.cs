// 266's ImGearARTDrawingState names the context of a mark's draw RenderContext and its coordinate
// transform DrawTransform; they are 160's DrawContext and its IMarkConverter under other names.
global using RenderContext = ArtRendering.DrawContext;

namespace ImageGear.ART
{
    using System.Drawing;
    using ArtRendering;
    using ImageGear.Core;

    /// <summary>
    /// The transform calls of 266's drawing state, under the names of 160's converter.
    /// </summary>
    internal static class DrawTransformNames
    {
        internal static Rectangle RectToClient(this IMarkConverter transform, IImGearRectangle rectangle)
        {
            return transform.ConvertMarkToDrawableRect(rectangle);
        }

        internal static Rectangle ClientToRect(this IMarkConverter transform, IImGearRectangle rectangle)
        {
            return transform.ConvertDrawableToMarkRect(rectangle);
        }

        internal static Point MapPoint(this IMarkConverter transform, IImGearPoint point)
        {
            return transform.ConvertMarkToDrawablePoint(point);
        }

        internal static ImGearPoint FromClient(this IMarkConverter transform, IImGearPoint point)
        {
            return transform.ConvertDrawableToMarkPoint(point);
        }
    }
}
