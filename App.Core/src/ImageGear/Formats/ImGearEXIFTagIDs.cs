namespace ImageGear.Formats
{
	/// <summary>
	/// Tags of the EXIF directories that the codecs name, by their number in the file.
	/// </summary>
	public enum ImGearEXIFTagIDs
	{
		/// <summary>
		/// The pointer to the EXIF directory (0x8769); EXIF_IFD is the same tag.
		/// </summary>
		EXIFIFDPointer = 34665,
		EXIF_IFD = 34665,
		ExifVersion = 36864,
		IGEXIF_ComponentsConfiguration = 37121,
		MakerNote = 37500,
		FlashpixVersion = 40960,
		IGEXIF_ColorSpace = 40961,
		IGEXIF_PixelXDimension = 40962,
		IGEXIF_PixelYDimension = 40963,
		// Named by 073's EXIF accessor: the EXIF 2.2 tag numbers.
		ExposureTime = 33434,
		FNumber = 33437,
		ExposureProgram = 34850,
		SpectralSensitivity = 34852,
		ISOSpeedRatings = 34855,
		OECF = 34856,
		DateTimeOriginal = 36867,
		DateTimeDigitized = 36868,
		CompressedBitsPerPixel = 37122,
		ShutterSpeedValue = 37377,
		ApertureValue = 37378,
		BrightnessValue = 37379,
		ExposureBiasValue = 37380,
		MaxApertureValue = 37381,
		SubjectDistance = 37382,
		MeteringMode = 37383,
		LightSource = 37384,
		Flash = 37385,
		FocalLength = 37386,
		SubjectArea = 37396,
		UserComment = 37510,
		SubSecTime = 37520,
		SubSecTimeOriginal = 37521,
		SubSecTimeDigitized = 37522,
		RelatedSoundFile = 40964,
		FlashEnergy = 41483,
		SpatialFrequencyResponse = 41484,
		FocalPlaneXResolution = 41486,
		FocalPlaneYResolution = 41487,
		FocalPlaneResolutionUnit = 41488,
		SubjectLocation = 41492,
		ExposureIndex = 41493,
		SensingMethod = 41495,
		FileSource = 41728,
		SceneType = 41729,
		CFAPattern = 41730,
		CustomRendered = 41985,
		ExposureMode = 41986,
		WhiteBalance = 41987,
		DigitalZoomRatio = 41988,
		FocalLengthIn35mmFilm = 41989,
		SceneCaptureType = 41990,
		GainControl = 41991,
		Contrast = 41992,
		Saturation = 41993,
		Sharpness = 41994,
		DeviceSettingDescription = 41995,
		SubjectDistanceRange = 41996
	}
}
