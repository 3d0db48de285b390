/*
 * Draws integer offsets shaped by a normal distribution by picking uniformly from a table of 1025
 * symmetric entries. A near-zero deviation gives a one-entry table, so every draw returns 0.
 */
using System;
using ImageGear.Core;

namespace App.Imaging
{
///<summary>
/// This class can select random coordinate with Gaussian distribution 
///</summary>
internal class GaussianNoiseTable
   {
   int[] offsets;
   static Random random;
   //% -----------------------------------------------------
   public GaussianNoiseTable(Double deviation)
      {
      if(deviation * deviation > 0.000000000001)
         {
         this.offsets = new int[1025];
         Double norm = System.Math.Sqrt(2 * System.Math.PI) * deviation;
         Double step = 1.0 / norm / (this.offsets.Length / 2 + 1);
         Double level = step;
         
         for(int index = 0; index < this.offsets.Length / 2; index++)
            {
            // Each entry is the distance at which the normal density equals (index+1)/513 of its
            // peak. For deviation 1, index 0 gives about 3.53, stored as 4, and index 511 gives 0.
            this.offsets[index] = (int)(System.Math.Sqrt(-2.0 * deviation * deviation * System.Math.Log(
                                norm * level)) + 0.5);
            this.offsets[this.offsets.Length - 1 - index] = - this.offsets[index];
            level += step;
            }
         this.offsets[this.offsets.Length / 2] = 0;
         }
      else
         {	
         this.offsets = new int[1];
         }
      
      // The generator is static: the first instance creates it and all later ones share it.
      if(random == null)
         {
         random = new Random();
         }
      }

   //% -----------------------------------------------------
   public int NextOffset()
      {
      return this.offsets[random.Next(this.offsets.Length)];
      }
   }
}
