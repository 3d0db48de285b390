/*
 * Defines an internal CoordinateMapper subclass whose single constructor passes its graphics
 * target straight to the base, adding no members.
 */
using System.Drawing.Drawing2D;
using System.Xml.Serialization;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Display;
using ImageGear.Vector;

namespace ArtRendering
{
    internal class DrawContext2 : CoordinateMapper
    {
        public DrawContext2(App.Metadata.IGraphicsTarget context)
            :base(context)
        {
        }
    }
} // namespace ArtRendering
