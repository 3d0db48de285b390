/*
 * Computes a Prewitt, Roberts or Sobel gradient magnitude for each pixel and channel of a region
 * of an image. ComputeEdgeMap picks a kernel size from the method and shrinks it to fit a small
 * image. It wraps the image in a ConvolutionSource and picks a PixelAccessor5 subclass by color
 * space, bit depth and signedness. It then walks the region row by row, reading neighbours from
 * row buffers 0 to 2 at interleaved sample offsets. Results are written back through SetValue into
 * the ConvolutionSource's SourceData, and the same image object is returned rather than a new one.
 */
using ImageGear.Core;
using ImageGear.Processing;
namespace ColorConversion
{
    internal class EdgeMapFilter
    {
        /// <summary>
        /// firstChannel and lastChannel go into the ConvolutionSource, and the channel loop reads
        /// them back as src.FirstChannel and src.LastChannel.
        /// </summary>
        public static ImGearDIB ComputeEdgeMap(ImGearDIB source,ImGearEdgeMapMethods method,int firstChannel,int lastChannel,IImGearRectangle region)
        { 
            int row;
            int channel;
            int divisor = 1;
            int kernelSize = 1;
            // Kernel size and divisor are set per method; any other method value reaches
            // ThrowError with PARAMETER_HAS_INVALID_VALUE.
            switch(method)
            { 
                case ImGearEdgeMapMethods.PREWITT:
                    kernelSize=3;
                    divisor=9;
                    break;
                case ImGearEdgeMapMethods.ROBERTS:
                    kernelSize=2;
                    divisor=1;
                    break;
                case ImGearEdgeMapMethods.SOBEL:
                    kernelSize=3;
                    divisor=16;
                    break;
                default:
                    ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
                    break;
            }
            App.Metadata.ArrayDIB dib=(App.Metadata.ArrayDIB)(object)source;
            int width=dib.Width;
            int height=dib.Height;
            int kernelWidth;
            // A kernel wider than the image is replaced by width/2*2+1, so Roberts (size 2) on a
            // 1-pixel-wide image gets a width of 1.
            if(kernelSize>width)
                kernelWidth=((int)(width/2))*2+1;
            else
                kernelWidth=kernelSize;
            int kernelHeight;
            if(kernelSize>height)
                kernelHeight=((int)(height/2))*2+1;
            else
                kernelHeight=kernelSize;
            ConvolutionKernel kernel=new ConvolutionKernel(kernelWidth,kernelHeight,(double)divisor);
            ConvolutionSource src=new ConvolutionSource(dib,kernel,firstChannel,lastChannel,region);
            PixelAccessor5 accessor=null;
            // For CMYK only 8 bits per channel gets an accessor.
            if(dib.ColorSpace.Value==ImGearColorSpaceIDs.CMYK)
            { 
                switch(dib.BitsPerChannel)
                { 
                    case 8:
                        accessor=new ExtendedRowPixelAccessor(src,method);
                        break;
                }
            }
            else
            { 
                // Negating the depth for signed data lets one switch cover both cases, e.g. signed
                // 16-bit gives -16 and selects SignedShortBuffer.
                int sign=1;
                if(source.Signed)
                    sign=(int)-1;
                switch(dib.BitsPerChannel*sign)
                { 
                    case 8:
                        accessor=new BlockPixelAccessor(src,method);
                        break;
                    case 16:
                        accessor=new UnsignedShortBuffer(src,method);
                        break;
                    case 32:
                        accessor=new IntBuffer(src,method);
                        break;
                    case -8:
                        accessor=new RowPixelAccessor(src,method);
                        break;
                    case -16:
                        accessor=new SignedShortBuffer(src,method);
                        break;
                    case -32:
                        accessor=new SignedIntBuffer(src,method);
                        break;
                }
            }
            int lastColumn = src.Left+src.Width-1;
            int lastRow = src.Top+src.Height-1;
            int outOffset;
            int gx;
            int gy;
            int start;
            int column;
            // The row buffers are filled once before the loop, and each AdvanceRow then moves them
            // to the current row.
            src.FillRows();
            for(row=src.Top; row<=lastRow; row++)
            { 
                src.AdvanceRow(row);
                // Must follow AdvanceRow so the accessor rereads RowBuffers before any GetValue
                // for this row.
                accessor.InitTypeBuffer();
                for(channel=src.FirstChannel; channel<=src.LastChannel; channel++)
                { 
                    int magnitude=0;
                    switch(method)
                    { 
                        case ImGearEdgeMapMethods.PREWITT:
                            // Offsets are interleaved: with Left 0, kernel width 3, 3 channels and
                            // channel 1, start is 1*3+1 = 4, the middle sample of pixel 1 in the
                            // row buffer.
                            start=(src.Left+((int)(src.Kernel.Width/2)))*src.ChannelCount+channel;
                            outOffset=row*src.RowLength+src.Left*src.ChannelCount+start-src.ChannelCount;
                            // The loop steps one pixel at a time and stops once column passes
                            // (lastColumn+1)*ChannelCount.
                            for(column=start; column<=(lastColumn+1)*src.ChannelCount; column+=src.ChannelCount)
                            { 
                                // gx is bottom row minus top row across three pixels. For a top
                                // row of 10s and a bottom row of 40s, gx = 120-30 = 90 and gy = 0,
                                // so the magnitude is sqrt(8100/9) = 30.
                                gx=(((((-accessor.GetValue(0,column-src.ChannelCount))-accessor.GetValue(0,column))-accessor.GetValue(0,column+src.ChannelCount))+accessor.GetValue(2,column-src.ChannelCount))+accessor.GetValue(2,column))+accessor.GetValue(2,column+src.ChannelCount);
                                gy=(((((-accessor.GetValue(0,column-src.ChannelCount))+accessor.GetValue(0,column+src.ChannelCount))-accessor.GetValue(1,column-src.ChannelCount))+accessor.GetValue(1,column+src.ChannelCount))-accessor.GetValue(2,column-src.ChannelCount))+accessor.GetValue(2,column+src.ChannelCount);
                                // The 9 here is a literal, equal to the Prewitt divisor set in the
                                // first switch.
                                magnitude=(int)System.Math.Sqrt((double)((double)(((double)((gx*gx)+(gy*gy)))/9)));
                                accessor.SetValue(outOffset,magnitude);
                                outOffset+=src.ChannelCount;
                            }
                            break;
                        case ImGearEdgeMapMethods.ROBERTS:
                            start=(src.Left+((int)(src.Kernel.Width/2)))*src.ChannelCount+channel;
                            outOffset=row*src.RowLength+src.Left*src.ChannelCount+start-src.ChannelCount;
                            for(column=start; column<=(lastColumn+1)*src.ChannelCount; column+=src.ChannelCount)
                            { 
                                // Roberts reads only buffers 0 and 1 and takes diagonal
                                // differences with no divisor. With row 0 all 10 and row 1 all 40,
                                // gx = 30 and gy = -30, so the magnitude is (int)sqrt(1800) = 42.
                                gx=(-accessor.GetValue(0,column-src.ChannelCount))+accessor.GetValue(1,column);
                                gy=accessor.GetValue(0,column)-accessor.GetValue(1,column-src.ChannelCount);
                                magnitude=(int)System.Math.Sqrt((double)((gx*gx)+(gy*gy)));
                                accessor.SetValue(outOffset,magnitude);
                                outOffset+=src.ChannelCount;
                            }
                            break;
                        case ImGearEdgeMapMethods.SOBEL:
                            start=(src.Left+((int)(src.Kernel.Width/2)))*src.ChannelCount+channel;
                            outOffset=row*src.RowLength+src.Left*src.ChannelCount+start-src.ChannelCount;
                            for(column=start; column<=(lastColumn+1)*src.ChannelCount; column+=src.ChannelCount)
                            { 
                                // Sobel weights the centre pixel by 2. For a top row of 10s and a
                                // bottom row of 40s, gx = 160-40 = 120, and sqrt(14400/16) = 30.
                                gx=(((((-accessor.GetValue(0,column-src.ChannelCount))-(2*accessor.GetValue(0,column)))-accessor.GetValue(0,column+src.ChannelCount))+accessor.GetValue(2,column-src.ChannelCount))+(2*accessor.GetValue(2,column)))+accessor.GetValue(2,column+src.ChannelCount);
                                gy=(((((-accessor.GetValue(0,column-src.ChannelCount))+accessor.GetValue(0,column+src.ChannelCount))-(2*accessor.GetValue(1,column-src.ChannelCount)))+(2*accessor.GetValue(1,column+src.ChannelCount)))-accessor.GetValue(2,column-src.ChannelCount))+accessor.GetValue(2,column+src.ChannelCount);
                                magnitude=(int)System.Math.Sqrt((double)((double)(((double)((gx*gx)+(gy*gy)))/16)));
                                accessor.SetValue(outOffset,magnitude);
                                outOffset+=src.ChannelCount;
                            }
                            break;
                    }
                }
            }
            // The returned dib is the reference cast from source, not a copy.
            return dib;
        }
    }
}
