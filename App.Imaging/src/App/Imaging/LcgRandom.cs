/*
 * A linear congruential step whose unsigned state wraps modulo 2^32. Each call returns state
 * modulo range minus half the range in unsigned arithmetic, so values below the midpoint wrap to
 * large numbers, and a range of 0 throws.
 */
using System;

namespace App.Imaging
{
///<summary>
/// This class can select random coordinate with uniform distribution 
///</summary>
internal class LcgRandom
   {
   UInt32 state;
   UInt32 range;
   //% -----------------------------------------------------
   public LcgRandom(int deviation, UInt32 seed)
      {
      this.state = seed;
      this.range = (UInt32)deviation;
      }
      
   //% -----------------------------------------------------
   public UInt32 NextCentered()
      {
      this.state = 1664525u * this.state + 1013904223u;
      return (this.state % this.range - this.range / 2);
      }
   }
}
