using System;
using ImageGear.Core;

namespace App.Imaging
{
///<summary>
/// This class represents queue of buffers
///</summary>
internal class ScanlineBuffer
   {
   /// <summary>
   /// Each row stores depth padding pixels at both ends around width pixels.
   /// </summary>
   int width = 0;
   int queueSize = 0;
   int depth = 0;
   int channelCount;
   
   ///<summary>
   /// Queue of rows. 
   ///</summary>
   public System.Array[] rows;
   //% -----------------------------------------------------
   public ScanlineBuffer()
      {
      this.width = 0;
      this.queueSize = 0;
      this.depth = 0;
      }
      
   //% -----------------------------------------------------
   ///<summary>
   /// Create queue of requested size and typeS
   ///</summary>
   ///<param name="width" type="int">
   /// real width of buffer in pixels
   ///</param>
   ///<param name="queueSize" type="int">
   /// queue size
   ///</param>
   ///<param name="depth" type="int">
   /// depth of the rows in queue
   ///</param>
   ///<param name="type" type="Type">
   /// type of each components
   ///</param>
   ///<param name="chanNumber" type="int">
   /// Number of buffer components
   ///</param>
   public void Initialize(int width, int queueSize, int depth, Type type, int chanNumber)
      {
      this.width = width;
      this.queueSize = queueSize;
      this.depth = depth;
      this.channelCount = chanNumber;
      switch(type.Name)
         {
         case "Byte":
            {
            this.rows = new byte[queueSize][];
            break;
            }
         case "SByte":
            {
            this.rows = new sbyte[queueSize][];
            break;
            }
         case "Int16":
            {
            this.rows = new Int16[queueSize][];
            break;
            }
         case "UInt16":
            {
            this.rows = new UInt16[queueSize][];
            break;
            }
         case "Int32":
            {
            this.rows = new Int32[queueSize][];
            break;
            }
         case "UInt32":
            {
            this.rows = new UInt32[queueSize][];
            break;
            }
         }


      for(int index = 0; index < this.rows.Length; index++)
         {
         // The extra queueSize elements beyond the padding are allocated but never written by
         // LoadRow.
         this.rows[index] = Array.CreateInstance(type, (this.width + 2 * this.depth + queueSize) * this.channelCount);
         }
      }

   //% -----------------------------------------------------
   ///<summary>
   /// Shift first row in queue to the end
   ///</summary>
   public void RotateRows()
      {
      // Moves every row up one slot without allocating; the old first buffer is reused as the
      // last.
      if(this.rows.Length > 1)
         {
         Array first = this.rows[0];
         for(int index = 0; index < this.rows.Length - 1; index++)
            {
            this.rows[index] = this.rows[index + 1];
            }
         this.rows[this.rows.Length - 1] = first;
         }
      }

   //% -----------------------------------------------------
   ///<summary>
   /// Get source DIB row. 
   ///</summary>
   ///<param name="y" type="int">
   /// source DIB y coordinate
   ///</param>
   public void LoadRow(ImGearDIB dib, int xLoc, int y)
      {
      // The oldest row is recycled to hold the newly loaded one.
      RotateRows();
      Array row = this.rows[this.rows.Length - 1];

      int sourceY = y;
      // Rows past the bottom repeat the last image row; negative y is not clamped.
      if(sourceY >= dib.Height)
         { sourceY = dib.Height - 1; }
      ImGearPixelArray pixels = dib.GetRowCopy(xLoc, sourceY, this.width);
      Array.Copy(pixels.Data, 0, row, depth * channelCount, this.width * channelCount);

      for(int index = 0; index < depth; index++)
         {
         // Repeats the first and last pixels into the padding on each side, so horizontal
         // neighbours at the edges stay in range.
         Array.Copy(row, depth * channelCount, row, index * channelCount, channelCount);
         Array.Copy(row, (depth + width - 1) * channelCount, row, (index + depth + width) * channelCount, channelCount);
         }
      }

   //% -----------------------------------------------------
   ///<summary>
   /// Clear one buffer 
   ///</summary>
   ///<param name="bufNum" type="int">
   /// number of row in queue
   ///</param>
   public void ClearRow(int bufNum)
      { Array.Clear(this.rows[bufNum], 0, this.rows[bufNum].Length); }

   //% -----------------------------------------------------
   ///<summary>
   /// Clear all buffers in queue
   ///</summary>
   public void ClearAllRows()
      {
      for(int index = 0; index < this.rows.Length; index++)
         { Array.Clear(this.rows[index], 0, this.rows[index].Length); }
      }
   }
}
