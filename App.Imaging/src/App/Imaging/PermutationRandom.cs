using System;

namespace App.Imaging
{
///<summary>
/// This class can select random coordinate with equal distribution 
///</summary>
internal class PermutationRandom
   {
   /// <summary>
   /// Draws each index in 0..period-1 exactly once, without repeats, by swap-removal.
   /// </summary>
   UInt32[] values;
   UInt32 state;
   int remaining;

   ///<summary>
   /// This class can select random coordinate with equal distribution 
   ///</summary>
   ///<param name="period" type="UInt32">
   /// period length
   ///</param> 
   ///<param name="seed" type="UInt32">
   /// some integer
   ///</param> 
   public PermutationRandom(int period, UInt32 seed)
      {
      values = new UInt32[period];
      for(Int32 index = 0; index < period; index++)
         {
         values[index] = (UInt32)index;
         }
      state = seed;
      remaining = period;
      }

   //% -----------------------------------------------------
   public UInt32 NextIndex()
      {
      // Folding the state into the remaining count keeps it a valid index; once remaining reaches
      // 0 this divides by zero.
      state = (UInt32)((1664525u * state + 1013904223u) % remaining);
      UInt32 value = values[state];
      // The last unused value fills the slot taken, so unused values stay in the front remaining
      // slots.
      values[state] = values[--remaining];
      return value;
      }
   }
}
