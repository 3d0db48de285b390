using System;

using App.Metadata;
namespace ImageGear.Core
{    
	/// <summary>
	/// Encapsulates an arbitrary region of interest.
	/// </summary>
	/// <remarks>
	/// The ROI class is an abstract class. This means, you cannot create a ROI object. 
	/// Using a ROI object you can represent an arbitrary region in both <see cref="ImGearRasterPage"/> and <see cref="ImGearVectorPage"/>.
	/// </remarks>
public abstract class ImGearROI: ICloneable
{
    /// <summary>
    /// Offset to region left boundary.
    /// </summary>
    public int Left;
	/// <summary>
	/// Offset to region top boundary.
	/// </summary>
    public int Top;

    /// <summary>
    /// Returns rectangle containing all the region points.
    /// </summary>
    public abstract ImGearRectangle BoundRectangle{ get; }

    /// <summary>IImGearRegion.Clone</summary>
    public abstract ImGearROI Clone();
    object ICloneable.Clone()
    {
        return Clone();
    }

	/// <summary>
	/// Tests whether point with specified coordinates is the member of this region.
	/// </summary>
	/// <param name="coordinateX">Point coordinates along x-axes.</param>
	/// <param name="coordinateY">Point coordinates along y-axes.</param>
	public abstract bool PointInRegion(int coordinateX, int coordinateY);

    /// <summary>
    /// A null region stands for its whole image rectangle. Region2 is shifted by minus the offset
    /// into region1's space. The result is null when the bounds do not overlap and a rectangle ROI
    /// when neither region is a mask. Otherwise it is a mask ROI over the overlap.
    /// </summary>
    public static ImGearROI Intersect(ImGearROI region1, ImGearRectangle imageRect1, ImGearROI region2, ImGearRectangle imageRect2, int offsetX, int offsetY)
    {
        ImGearRectangle rect1;
        ImGearRectangle rect2;
        rect1 = region1 != null ? region1.BoundRectangle : imageRect1;
        rect2 = region2 != null ? region2.BoundRectangle : imageRect2;
        // With offsets of 10 and 5, a rectangle at 30,20 moves to 20,15.
        rect2.Offset(-offsetX, -offsetY);
        ImGearRectangle rectL = rect1;
        // rectL becomes the overlap; rect1 and rect2 keep their own origins for the row lookups
        // below.
        if (!rectL.Intersect(rect2)) return null;
        if (!(region1 is ImGearROIMask) && !(region2 is ImGearROIMask))
            return new ImGearROIRectangle(rectL.Left, rectL.Top, rectL.Width, rectL.Height);

        int pixCountX, pixCountY;
        RunLengthDib dibResult = new RunLengthDib(rectL.Width, rectL.Height, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true);
        RunLengthDib dibMask1 = null;
        RunLengthDib dibMask2 = null;
		
        if (region1 is ImGearROIMask)
        {
            dibMask1 = (RunLengthDib)((ImGearROIMask)region1).Mask;
        }
        if (region2 is ImGearROIMask)
        {
            dibMask2 = (RunLengthDib)((ImGearROIMask)region2).Mask;
        }
        if (dibMask1 != null)
        {
            // create combine region
            for (pixCountY = 0; pixCountY < rectL.Height; pixCountY++)
            {
                // Row coordinates are relative to each mask's own origin: the overlap position
                // minus that mask's bounds.
                ImGearPixelArray pixels = dibMask1.GetRowCopy(rectL.Left - rect1.Left, pixCountY + rectL.Top - rect1.Top, rectL.Width);
                // When no row comes back, that result row keeps its initial content.
                if (pixels == null) continue;
                if (dibMask2 != null)
                {
                    byte[] bits1 = (byte[])pixels.Data;
                    ImGearPixelArray pixels2 = dibMask2.GetRowCopy(rectL.Left - rect2.Left, pixCountY + rectL.Top - rect2.Top, rectL.Width);
                    if (pixels2 == null) continue;
                    byte[] bits2 = (byte[])pixels2.Data;
                    for (pixCountX = 0; pixCountX < rectL.Width; pixCountX++)
                    {
                        // A bitwise AND keeps a pixel only when it is set in both masks.
                        bits1[pixCountX] = (byte)(bits1[pixCountX] & bits2[pixCountX]);
                    }
                }
                dibResult.UpdateRowFrom(0, pixCountY, pixels);
            }
        }
        else
        {
            // In this branch only region2 is a mask, so its rows are copied directly.
            for (pixCountY = 0; pixCountY < rectL.Height; pixCountY++)
            {
                ImGearPixelArray pixels2 = dibMask2.GetRowCopy(rectL.Left - rect2.Left, pixCountY + rectL.Top - rect2.Top, rectL.Width);
                dibResult.UpdateRowFrom(0, pixCountY, pixels2);
            }
        }
        return new ImGearROIMask(rectL.Left, rectL.Top, dibResult);
    }
} //public abstract class ImGearROI


} // namespace ImageGear.Core
