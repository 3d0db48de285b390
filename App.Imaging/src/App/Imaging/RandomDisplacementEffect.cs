/*
 * Jitters pixels by reading each output pixel from a randomly displaced source position.
 * Horizontal and vertical offsets come from separate Gaussian tables whose deviations are the two
 * diffusion amounts. The smoothness integer is divided by 16 for the base class, so 16 means 1.0
 * and any nonzero value turns smoothing on. Apply uses ProcessStd for array images, ProcessRunEnds
 * otherwise, and returns the new image.
 */
using App.Metadata;
using System;
using ImageGear.Core;

namespace App.Imaging
{
///<summary>
///@implements ("Pinched kernel.PinchHorizontal")
///@implements ("Pinched kernel.PinchVertical")
///</summary>
internal class RandomDisplacementEffect : CoordinateRemapEffect
   {
   GaussianNoiseTable horizontalNoise;
   GaussianNoiseTable verticalNoise;
   
   //-------------------------------------------------------------
   public RandomDisplacementEffect(ImGearDIB dib, int diffusionHor, int diffusionVert, int smoothness, IImGearRectangle rect) :
      base(dib, null, smoothness / 16.0, false, rect)
      {
      this.horizontalNoise = new GaussianNoiseTable(diffusionHor);
      this.verticalNoise = new GaussianNoiseTable(diffusionVert);
      }

   //-------------------------------------------
   public override void GetSourceCoordinates(int y, int[] srcX, int[] srcY)
      {
      int column;
      // With smoothing, each raw offset passes through a row filter keyed by column and then a
      // column filter. The position is added last, and the int cast truncates the sum toward zero.
      if(this.smoothingEnabled)
         {
         for(column = this.Left; column <= this.Right; column++)
            {
            Double offset = rowSmoothingX.Filter(horizontalNoise.NextOffset(), column);
            srcX[column] = (int)(columnSmoothingX.Filter(offset, 0) + column);
            offset = rowSmoothingY.Filter(this.verticalNoise.NextOffset(), column);
            srcY[column] = (int)(columnSmoothingY.Filter(offset, 0) + y);
            }
         return;
         }
      for(column = this.Left; column <= this.Right; column++)
         {
         srcX[column] = column + horizontalNoise.NextOffset();
         srcY[column] = y + this.verticalNoise.NextOffset();
         }
      }

   //-------------------------------------------------------------
   public static ImGearDIB Apply(ImGearDIB dib, int diffusionHor, int diffusionVert, int smoothness, IImGearRectangle rect)
      {
      RandomDisplacementEffect effect = new RandomDisplacementEffect(dib, diffusionHor, diffusionVert, smoothness, rect);
      if(dib is ArrayDIB)
         {
         return effect.ProcessStd();
         }
      else
         {
         return effect.ProcessRunEnds();
         }
      }
   }
}
