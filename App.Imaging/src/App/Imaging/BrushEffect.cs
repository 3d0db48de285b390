/*
 * Keeps a sliding window of source rows for a brush-style effect over a rectangle. The constructor
 * clamps the brush and diffusion sizes. It sizes the diffusion buffer to the brush height plus the
 * vertical diffusion above and below, pads it by the horizontal diffusion on each side, and
 * preloads it. PrepareRow then pushes a brush-height of rows for each output row.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using BagOperations;

namespace App.Imaging
{
///<summary>
///@implements ("Motion kernel.BrushSize")
///@implements ("Motion kernel.VerticalSmoothness")
///@implements ("Motion kernel.HorizontalSmoothness")
///@implements ("Motion kernel.ApplyInRectangle")
///</summary>
internal class BrushEffect : ColorConversion.SourceRegion
   {
   protected ScanlineBuffer brushBuffer;
   protected ScanlineBuffer diffusionBuffer;
   protected int brushSize;
   protected int verticalDiffusion;
   protected int horizontalDiffusion;
   protected ImGearDIB sourceDib;

   //-------------------------------------------------------------
   public BrushEffect(ImGearDIB dib, int brushSize, int diffusionHor, int diffusionVert, IImGearRectangle rect) :
      base(dib, rect)
      {
      if(brushSize <= 0)
         { brushSize = 1; }
      this.brushSize = brushSize;
      this.verticalDiffusion = diffusionVert;
      this.horizontalDiffusion = diffusionHor;
      this.sourceDib = dib;

      if(this.verticalDiffusion < 0)
         { this.verticalDiffusion = 0; }
      if(this.horizontalDiffusion < 0)
         { this.horizontalDiffusion = 0; }

      int row;
      int offset;
      int channelCount = this.sourceDib.ChannelCount;
      this.diffusionBuffer = new ScanlineBuffer();
      this.brushBuffer = new ScanlineBuffer();
      Type elementType;

      // Run-length images are buffered as bytes; other images are buffered with the element type
      // of their pixel array.
      if(dib is RunLengthDib)
         { elementType = typeof(byte); }
      else
         { elementType = ((ArrayDIB)dib).Pixels.GetType().GetElementType(); }

      this.diffusionBuffer.Initialize(base.Width, this.brushSize + 2 * this.verticalDiffusion, this.horizontalDiffusion, elementType, channelCount);
      this.brushBuffer.Initialize(base.Width, this.brushSize, 0, elementType, channelCount);

      // The first loop pushes verticalDiffusion copies of the top row. The second loop keeps the
      // counter, so brush 3 and diffusion 2 (7 rows) load rows Top to Top+3, six loads in all.
      for(row = 1; row <= this.verticalDiffusion; row++)
         {
         this.diffusionBuffer.LoadRow(this.sourceDib, base.Left, base.Top);
         }
      for(offset = 0; row < this.diffusionBuffer.rows.Length; row++, offset++)
         {
         this.diffusionBuffer.LoadRow(this.sourceDib, base.Left, base.Top + offset);
         }
      }

   //-------------------------------------------------------------
   public void PrepareRow(int y)
      {
      // Reads ahead by the vertical diffusion and clamps to the rectangle bottom. LoadRow itself
      // clamps only to the last image row, so any rows past it repeat that last row.
      y += this.verticalDiffusion;
      if(y > base.Bottom)
         {y = base.Bottom;}
      for(int index = 0; index < this.brushSize; index++)
         {
         this.diffusionBuffer.LoadRow(this.sourceDib, base.Left, y + index);
         }
      }
   }
}
