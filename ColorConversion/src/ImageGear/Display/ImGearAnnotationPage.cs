namespace ImageGear.Display
{
    using System.ComponentModel;
    using System.Windows.Forms;
   

    using System.Drawing.Design;

    //******************************************************************************
    // Class:		 ImGearAnnotationPage
    //
    // Description:  Defines ImGearAnnotationPage class
    //  
    //******************************************************************************
    public abstract class ImGearAnnotationPage
    {
        /// <summary>
        /// Implementations draw the annotation into target at xPos, yPos for the given view and
        /// page display. What referencePen and iFlags mean is left to each implementation.
        /// </summary>
        internal abstract void RenderAnnotation(IImGearScrollableView view, ImGearPageDisplay pageDisplay,
            App.Metadata.IGraphicsTarget target, int xPos, int yPos,        
            bool bDrawSelectionHandles, object referencePen, int iFlags);

        /// <summary>
        /// The page display's call: renders the annotation on the surface's graphics with the
        /// image at left, top. The image size is the display's; RenderAnnotation takes its own
        /// from the page display.
        /// </summary>
        internal virtual void Draw(IImGearScrollableView view, ImGearPageDisplay pageDisplay,
            ImGearAbstractUIWrapper surface, int left, int top, int width, int height,
            bool bDrawSelectionHandles, object referencePen, int iFlags)
        {
            RenderAnnotation(view, pageDisplay, new IGGraphics(surface.GetGraphics(), view),
                left, top, bDrawSelectionHandles, referencePen, iFlags);
        }

        /// <summary>
        /// The banded form: renders into the band's back buffer (cacheSurface) at the band's
        /// offset before the display copies the buffer to the view surface.
        /// </summary>
        internal virtual void DrawObjects(IImGearScrollableView view, ImGearPageDisplay pageDisplay,
            ImGearAbstractUIWrapper cacheSurface, ImGearAbstractUIWrapper surface,
            int offsetX, int offsetY, bool bDrawSelectionHandles, object referencePen, int iFlags,
            ImageGear.Core.IImGearRectangle band)
        {
            RenderAnnotation(view, pageDisplay, new IGGraphics(cacheSurface.GetGraphics(), view),
                offsetX, offsetY, bDrawSelectionHandles, referencePen, iFlags);
        }
    }

}
