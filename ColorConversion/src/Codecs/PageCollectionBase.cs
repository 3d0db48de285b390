/*
 * Holds the page offset table of a multi-page file along with its metadata tree. A subclass must
 * assign pageOffsets, because PageCount is its length.
 */
namespace Codecs
{
    using ImageGear.Core;
    using ImageGear.Formats;

    internal abstract class PageCollectionBase
	{
        protected ImGearMetadataTree metadataTree;
        protected int[] pageOffsets;

        public int PageCount
		{
			get
			{
				return this.pageOffsets.GetLength(0);
			}
		}

        /// <summary>
        /// The upper bound is checked before the sign. Example: with three pages, 5 reports
        /// PAGE_NOT_PRESENT and -1 reports PARAMETER_HAS_INVALID_VALUE.
        /// </summary>
        public int GetPageOffset(int pageNum)
		{
			if (pageNum >= this.PageCount)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PAGE_NOT_PRESENT, "Page does not exist.", pageNum, this.PageCount);
			}
			if (pageNum < 0)
			{
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incorrect page number has been specified.", pageNum);
			}
			return this.pageOffsets[pageNum];
		}

        public ImGearMetadataTree Metadata
		{
			get
			{
				return this.metadataTree;
			}
			set
			{
                this.metadataTree = value;
			}
		}
    }
}
