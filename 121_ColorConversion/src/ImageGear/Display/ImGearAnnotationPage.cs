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

    }

}
