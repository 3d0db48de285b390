// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Display
{
    using System.Drawing;
    using ImageGear.Core;

    /// <summary>
    /// The surface ImGearPageDisplay draws a page on.
    /// </summary>
    internal abstract class ImGearAbstractUIWrapper
    {
        /// <summary>Bitmap behind the surface, where the display draws into one.</summary>
        public Image Image;

        /// <summary>Rotation and flip handed to the bitmap converter (0: none).</summary>
        public int RotateMode;
        public int FlipMode;

        public abstract ImGearRectangle Bounds { get; }

        public abstract GraphicsUnit PageUnit { get; set; }

        public abstract Graphics GetGraphics();

        public abstract void FillRectangle(Color color, int x, int y, int width, int height);

        public abstract void DrawImage(Image image, int x, int y);
    }

    /// <summary>
    /// A System.Drawing.Graphics surface of a view, drawn through the core's IGGraphics target.
    /// </summary>
    internal class ImGearGraphicsUIWrapper : ImGearAbstractUIWrapper
    {
        private readonly IGGraphics target;

        public ImGearGraphicsUIWrapper(Graphics graphics, IImGearScrollableView pageView)
        {
            target = new IGGraphics(graphics, pageView);
        }

        public override ImGearRectangle Bounds { get { return target.VisibleClipBounds; } }

        public override GraphicsUnit PageUnit
        {
            get { return target.PageUnit; }
            set { target.PageUnit = value; }
        }

        public override Graphics GetGraphics()
        {
            return target.GetGraphics();
        }

        public override void FillRectangle(Color color, int x, int y, int width, int height)
        {
            target.FillRectangle(color, x, y, width, height);
        }

        public override void DrawImage(Image image, int x, int y)
        {
            target.DrawImage(image, x, y);
        }
    }
}
