/*
 * Chooses the property wrapper that matches a mark's runtime type. It tests the mark against each
 * mark interface or class in turn and builds the first wrapper that fits. Only the ruler wrapper
 * also receives the page. Rich text marks and any unmatched type give null, so callers must handle
 * the case where there is no wrapper.
 */
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class ArtMarkPropertyWrapperFactory
    {
        internal static ArtMarkPropertyWrapper GetWrapper(ImGearARTMark mark, ImGearPage page)
        {
            // The first check that passes wins, so a mark that satisfies more than one test gets
            // the earlier wrapper; reordering these branches can change which wrapper a mark
            // receives.
            if (mark is IImGearARTRectangle)
            {
                return new PropertyWrapperRectangle(mark);
            }
            else if (mark is IImGearARTEllipse)
            {
                return new PropertyWrapperEllipse(mark);
            }
            else if (mark is IImGearARTPolygon)
            {
                return new PropertyWrapperPolygon(mark);
            }
            else if (mark is IImGearARTPolyline)
            {
                return new PropertyWrapperPolyline(mark);
            }
            else if (mark is IImGearARTLine)
            {
                return new PropertyWrapperLine(mark);
            }
            else if (mark is ImGearARTImage)
            {
                return new PropertyWrapperImage(mark);
            }
            else if (mark is IImGearARTText)
            {
                return new PropertyWrapperText(mark);
            }
            else if (mark is IImGearARTRuler)
            {
                // The page goes along because the ruler wrapper reads its image resolution each
                // time the measurement unit is set.
                return new PropertyWrapperRuler(mark, page);
            }
            else if (mark is IImGearARTProtractor)
            {
                return new PropertyWrapperProtractor(mark);
            }
            else if (mark is ImGearARTRichText)
            {
                return null;
            }

            return null;
        }
    }
}
