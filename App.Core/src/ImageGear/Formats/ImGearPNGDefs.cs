namespace ImageGear.Formats
{
	/// <summary>
	/// This enumeration defines the ways through which PNG data streams can be loaded into memory.  Briefly, the
	/// main options are to load the stream either based on a line-count per data transfer or a buffer-load based
	/// data transfer.  In reality, both of these options are the same. With line-count, each data transfer is
	/// equal to this number of lines per data transfer chunk.  With buffer-load, each chunk is equal to the size of
	/// the buffer allocated in memory to load the PNG image data.
	/// </summary>
	/// <remarks>
	/// This parameter is only used for saving PNG images. It is not used for loading PNG images.
	/// 
	/// The value set to this parameter is passed to the inline routines png_set_strip_buffer and png_set_strip_count.
	/// </remarks>
	public enum ImGearPNGStrip
	{
		/// <summary>
		/// Fixed number of lines per data transfer
		/// </summary>
		STRIP_FIXED_COUNT = 0,

		/// <summary>
		/// Fixed size buffer
		/// </summary>
		STRIP_FIXED_BUFFER = 1
	}

	/// <summary>
	/// Defines the allowed compression levels, one of which is used for saving PNG images and passed to the
	/// inline function png_set_compression_level. Actually, the PNG standard doesn't define allowable compression levels;
	/// however, the zlib library allocates memory, etc., according to these values so that they impact encoding performance even though they
	/// don't change decompression performance.
	/// </summary>
	/// <remarks>
	/// The level that you choose is a tradeoff between encoding speed, file size, and possibly data quality. Level 1 is much faster
	/// and produces larger files than level 6 and above. Levels 6 through 9 produce progressively smaller files that cost
	/// progressively more time to encode.
	/// </remarks>
	public enum ImGearPNGCompLevel
	{
		/// <summary>
		/// Minimum Compression
		/// </summary>
		MIN_COMPRESSION = 0,

		/// <summary>
		/// The Default Value.  This value is used by the SaveImage methods, FileConversoion methods,
		/// and the <see cref="ImageGear.Formats.Data.PngWriterAttribute"/>.
		/// </summary>
		DEFAULT_COMPRESSION = 6,

		/// <summary>
		/// Maximum Compression
		/// </summary>
		MAX_COMPRESSION = 9
	}
}
