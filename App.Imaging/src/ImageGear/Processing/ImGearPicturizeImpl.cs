namespace ImageGear.Processing
{
	#region Picturize settings structures

	/// <summary>
	/// The parameters for an ImGear picturize mixing effect.
	/// </summary>
	/// <seealso cref="ImageGear.Processing.ImGearPicturize.Union(ImageGear.Core.ImGearImage, ImageGear.Core.ImGearImage, ImageGear.Processing.ImGearPicturizeMixingSettings)"/>
	public struct ImGearPicturizeMixingSettings
	{
		/// <summary>
		/// Indicates the percentage of allowable brightness shifts from
		/// the source image.
		/// </summary>
		public double AllowBrightnessChange;
		/// <summary>
		/// Indicates the percentage of allowable color shifts from
		/// the source image.
		/// </summary>
		public double AllowColorChange;
		/// <summary>
		/// Indicates the percentage of pixels that are actually to be used from 
		/// the source image.
		/// </summary>
		public double AllowPixelsChange;
	};
	
	/// <summary>
	/// The parameters for an ImGear picturizing shuffle effect.
	/// </summary>
	/// <seealso cref="ImageGear.Processing.ImGearPicturize.Shuffle(ImageGear.Core.ImGearImage, ImageGear.Core.ImGearImage, double, double, ImageGear.Processing.ImGearPicturizeShuffleSettings)"/>
	[System.Obsolete("ImGearPicturizeShuffleSettings is an internal struct which will be removed from the public API in a future release.")]
	public struct ImGearPicturizeShuffleSettings
	{
		/// <summary>
		/// Indicates the size of the area in the destination image to compare
		/// for matching colors.
		/// </summary>
		public int CompareSize;
		/// <summary>
		/// Indicates the percentage of color matching that is necessary to
		/// move a tile from the source image to the destination image.
		/// </summary>
		public double ColorMatchingFactor;
	};

	/// <summary>
	/// The parameters for an ImGear picturizing distribution effect.
	/// </summary>
	/// <seealso cref="ImageGear.Processing.ImGearPicturize.Distribution(ImageGear.Core.ImGearImage, ImageGear.Core.ImGearImage, double, ImageGear.Processing.ImGearPicturizeDistributionSettings)"/>
	public struct ImGearPicturizeDistributionSettings
	{
		/// <summary>
		/// Indicates the maximum number of times to replicate tiles.
		/// </summary>
		public int MaxRepeatCount;
	};

	/// <summary>
	/// The parameters for an ImGear picturizing finishing effect.
	/// </summary>
	/// <seealso cref="ImageGear.Processing.ImGearPicturize.Finish(ImageGear.Core.ImGearImage, ImageGear.Core.ImGearImage, double, ImageGear.Processing.ImGearPicturizeFinishSettings)"/>
	[System.Obsolete("ImGearPicturizeFinishSettings is an internal struct which will be removed from the public API in a future release.")]
	public struct ImGearPicturizeFinishSettings
	{
		/// <summary>
		/// Indicates the percentage of allowable brightness shifts from
		/// the source image.
		/// </summary>
		public double AllowBrightnessChange;
		/// <summary>
		/// Indicates the percentage of allowable color shifts from
		/// the source image.
		/// </summary>
		public double AllowColorChange;
		/// <summary>
		/// Indicates the percentage of pixels that are actually to be used from 
		/// the source image.
		/// </summary>
		public double AllowPixelsChange;
		/// <summary>
		/// Indicates the number of times to recycle the tile list.
		/// </summary>
		public int MaxRepeatCount;
	};

	#endregion
}
