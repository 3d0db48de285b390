/*
 * Draws the direct children of a VML picture by element type. Groups, rectangles, rounded
 * rectangles, ovals and shapes each go to their own renderer, and other child types are skipped.
 * Shapetypes are loaded into document storage first, so the renderers can resolve them.
 */
using System.Windows;
using DocumentFormat.OpenXml.Vml;
using DocumentFormat.OpenXml.Wordprocessing;
using DocumentFormat.OpenXml;

namespace Drarivan.ImageGearOfficeSdk.OOXML
{
    internal static class JVC
    {
        public static void A(Picture vmlPicture, NNC paragraph, NVC documentLayout, ONC document)
        {
            // Preload shape types
            document.ShapeTypeStorage.B(vmlPicture);

            foreach (var element in vmlPicture.Elements())
            {
                if (element is Group)
                {
                    Group vmlGroup = element as Group;
                    // A group loads its own shapetypes before it is drawn, for the children it
                    // contains.
                    document.ShapeTypeStorage.B(vmlGroup);
                    GUC.Y(vmlGroup, paragraph, documentLayout, document);
                }
                else if (element is DocumentFormat.OpenXml.Vml.Rectangle)
                {
                    OTC.Y(element as DocumentFormat.OpenXml.Vml.Rectangle, paragraph, documentLayout, document);
                }
                else if (element is RoundRectangle)
                {
                    MOC.Y(element as RoundRectangle, paragraph, documentLayout, document);
                }
                else if (element is Oval)
                {
                    OvalShape.Render(element as Oval, paragraph, documentLayout, document);
                }
                else if (element is DocumentFormat.OpenXml.Vml.Shape)
                {
                    IVC.Y(element as DocumentFormat.OpenXml.Vml.Shape, paragraph, documentLayout, document);
                }
            }
        }
    }
}
