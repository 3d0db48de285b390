using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// Represents reference to a channel of some ImGearRasterPage.
	/// </summary>
	public struct ImGearChannelRef
	{
		/// <summary>
		/// Reference to raster content with the channel.
		/// </summary>
		public ImGearRasterPage Content;

		/// <summary>
		/// Index of the channel.
		/// </summary>
		public int Number;

        /// <summary>
        /// Initializes new instance of ImGearChannelRef structure.
        /// </summary>
        /// <param name="content">Reference to raster content.</param>
        public ImGearChannelRef(ImGearRasterPage content)
            : this(content, 0)
        {
        }

		/// <summary>
		/// Initializes new instance of ImGearChannelRef structure.
		/// </summary>
		/// <param name="content">Reference to raster content.</param>
		/// <param name="number">Channel number.</param>
        public ImGearChannelRef(ImGearRasterPage content, int number)
        {
            this.Content = content;

            // Content is assigned before the check, but the constructor throws on an invalid page,
            // so the value is never seen.
            if (Content == null || Content.DIB.IsEmpty())
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Content reference can\'t be null or refer to page with non-allocated image.");

			this.Number = number;
		}
	}
}
