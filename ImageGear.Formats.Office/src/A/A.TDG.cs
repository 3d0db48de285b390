/*
 * CRC records a stream's length at construction, or zero for a null stream. C copies it into a new
 * instance holding the same size.
 */
using System;
using ImGearIO = System.IO;

namespace A
{
    internal class CRC : ICloneable
    {
        #region Private Fields.

        private Int64 size;

        #endregion

        #region Constructors.

        /// <summary>
        /// Reading Length requires a seekable stream. The stream itself is not kept, so later
        /// changes to its length are not reflected.
        /// </summary>
        public CRC(ImGearIO.Stream stream)
        {
            Size = (stream != null) ? (stream.Length) : 0;
        }

        private CRC()
        {
        }

        #endregion

        #region Public Properties.

        public Int64 Size
        {
            get
            {
                return size;
            }

            private set
            {
                size = value;
            }
        }

        #endregion

        #region Object Creator.

        Object ICloneable.Clone()
        {
            return this.C();
        }

        public CRC C()
        {
            CRC result = new CRC();
            result.Size = Size;
            return result;
        }

        #endregion
    }
}
