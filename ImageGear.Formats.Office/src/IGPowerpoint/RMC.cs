using System;
using System.IO;

namespace IGPowerpoint
{
    /// <summary>
    /// Keeps the length of the source data.
    /// </summary>
    internal class RMC : ICloneable
    {
        /// <summary>
        /// Records only the stream length; a null stream gives size 0. The stream itself is not
        /// kept.
        /// </summary>
        public RMC(Stream imageData)
        {
            this.Size = imageData != null ? imageData.Length : 0;
        }

        private RMC()
        {
        }

        private long size;
        public long Size
        {
            get
            {
                return this.size;
            }
            private set
            {
                this.size = value;
            }
        }

        object ICloneable.Clone()
        {
            return this.C();
        }

        /// <summary>
        /// Creates a copy of this instance.
        /// </summary>
        /// <returns>New object instance.</returns>
        public RMC C()
        {
            // Only the size is copied, so the clone and the original share no state.
            return new RMC() { Size = this.Size };
        }
    }
}
