using System;

namespace ImageGear.Formats.EXIF
{
	/// <summary>
	/// Specifies the color space information tag of EXIF
	/// </summary>
	/// <remarks>
	/// 
	///  F2.3: Color Space Information Tag Values
	///  
	///  Value	Exception	 Description
	///  ------ ----------  ---------------------------------------
	///  1						sRGB(Adobe RGB for DCF Basic File)
	///  FFFF.H					Uncalibrated
	/// 
	/// 
	/// You can read these values from the <see cref="ImGearEXIFInfo.Extexif"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFColorSpace
	{
		/// <summary>
		/// sRGB(Adobe RGB for DCF Basic File)
		/// </summary>
		SRGB = 0x0001,	

		/// <summary>
		/// Uncalibrated
		/// </summary>
		Uncalibrated	= 0xFFFF	
	}


	/// <summary>
	/// Defines the contrast tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.6: EXIF Contrast Tag Values
	///  
	///  Value	Description
	///  -----	--------------------------------------------
	///   0		Normal
	///   1		Soft
	///   2		Hard
	///   Other	Reserved
	///   
	///   You can read these values from the <see cref="ImGearEXIFInfo.Contrast"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFContrastMode
	{
		/// <summary>
		/// Normal
		/// </summary>
		Normal		= 0,	

		/// <summary>
		/// Soft
		/// </summary>
		Soft		= 1,		

		/// <summary>
		/// Hard
		/// </summary>
		Hard		= 2	
	}


	/// <summary>
	/// Defines the custom rendered tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.11: EXIF Custom Rendered Tag Values
	///  
	///  Value	Description
	///  -----	---------------------
	///   0		Normal process
	///   1		Custom process
	///   Other	Reserved
	///   
	///   You can read these values from the <see cref="ImGearEXIFInfo.CustomRendered"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFCustomRendered
	{
		/// <summary>
		/// The file is recorded with un-processed data recorded in RAW format.
		/// </summary>
		NormalProcess	= 0,	

		/// <summary>
		/// The file is recorded with processed data such as in PNG or JPEG format.
		/// </summary>
		CustomProcess	= 1		
	}


	/// <summary>
	/// Defines the exposure mode tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.12: EXIF Exposure Mode Tag Values
	///  
	///  Value	Description
	///  -----	----------------
	///   0		Automatic exposure
	///   1		Manual exposure
	///   2      Auto bracket
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.ExposureMode"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFExposureMode
	{
		/// <summary>
		/// The picture was taken using automatic exposure adjustment.
		/// </summary>
		AutoExposure	= 0,	
		
		/// <summary>
		/// The picture was taken using manual exposure adjustment.
		/// </summary>
		ManualExposure	= 1,
		
		/// <summary>
		/// The picture was taken using the auto bracket method.
		/// </summary>
		AutoBracket		= 2		
	}


	/// <summary>
	/// Defines the exposure program tag of EXIF.
	/// </summary>
	/// <remarks>
	///  F2.13: EXIF Exposure Program Tag Values
	///  
	///  Value	Description
	///  -----	-----------------------------------------------------
	///   0		(Not defined)
	///   1		Manual
	///   2		Normal program
	///   3		Aperture priority
	///   4		Shutter priority
	///   5		Creative program (biased toward depth of field)
	///   6		Action program (biased toward fast shutter speed)
	///   7		Portrait mode (for closeup photos with the 
	///			background out of focus)
	///   8		Landscape mode (for landscape photos with the
	///			background in focus)
	///   Other	Reserved
	///  
	/// You can read these values from the <see cref="ImGearEXIFInfo.ExposureProgram"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFExposureProgram
	{
		/// <summary>
		/// Not defined
		/// </summary>
		Undefined				= 0,

		/// <summary>
		/// Manual
		/// </summary>
		Manual					= 1,

		/// <summary>
		/// Normal program
		/// </summary>
		NormalProgram			= 2,

		/// <summary>
		/// Aperture priority
		/// </summary>
		AperturePriority		= 3,

		/// <summary>
		/// Shutter priority
		/// </summary>
		ShutterPriority			= 4,

		/// <summary>
		/// Creative program (biased toward depth of focus)
		/// </summary>
		CreativeProgram			= 5,

		/// <summary>
		/// Action program (biased toward fast shutter speed)
		/// </summary>
		ActionProgram			= 6,	

		/// <summary>
		/// Portrait mode (for closeup photos with the background out of focus)
		/// </summary>
		PortraitMode			= 7,	

		/// <summary>
		/// Landscape mode (for landscape photots with the background in focus)
		/// </summary>
		LandscapeMode			= 8		
	}


	/// <summary>
	/// Defines the file source tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.19: EXIF File Source Tag Value
	///  
	///  Value	Description
	///  -----	-----------------------
	///   3		DSC
	///   Other	Reserved
	///  
	///   You can read these values from the <see cref="ImGearEXIFInfo.FileSource"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFFileSource
	{
		/// <summary>
		/// DSC
		/// </summary>
		DSC	= 3		 
	}


	/// <summary>
	/// Defines the flash mode tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.9: EXIF Flash Mode Tag Values
	///  
	///  Value	Description
	///  -----	-------------------------
	///   Unknown Unknown
	///   1      On, flash fired
	///   2      On, flash did not fire
	///   3      Auto mode
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.FlashMode"/> property.
	/// </remarks>
	public enum ImGearEXIFFlashMode
	{
		/// <summary>
		/// Unknown flash mode
		/// </summary>
		Unknown					= 0,	

		/// <summary>
		/// The flash fired
		/// </summary>
		CompulsoryFlashFiring	= 1, 

		/// <summary>
		/// The flash did not fire.
		/// </summary>
		CompulsoryFlashSuppression = 2, 

		/// <summary>
		/// The flash mode is in auto.
		/// </summary>
		AutoMode				= 3		

	}


	/// <summary>
	/// Defines the flash return tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.10: EXIF Flash Return Tag Values
	///  
	///  Value	Description
	///  -----	-----------------------------------------------
	///   0      No strobe return detection function
	///   1      Reserved
	///   2      Strobe return light not detected
	///   3      Strobe return light detected
	///  
	///   You can read these values from the <see cref="ImGearEXIFInfo.FlashReturn"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFFlashReturn
	{
		/// <summary>
		/// No strobe return detection function
		/// </summary>
		NoStrobeReturnDetection = 0,
 
		/// <summary>
		/// Strobe return light not detected
		/// </summary>
		StrobeReturnLightNotDetected = 2,

		/// <summary>
		/// Strobe return light detected
		/// </summary>
		StrobeReturnLightDetected = 3

	}


	/// <summary>
	/// Defines the GPS altitude reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSAltitudeReference
	{
		/// <summary>
		/// Sea level
		/// </summary>
		SeaLevel			= 0,

		/// <summary>
		/// Sea level reference
		/// </summary>
		SeaLevelReference	= 1
	}


	/// <summary>
	/// Defines the GPS differential correction tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSDifferential
	{
		/// <summary>
		/// Measurement without differential correction
		/// </summary>
		WithoutDifferentialCorrection	= 0,

		/// <summary>
		/// Differential correction applied
		/// </summary>
		DifferentialCorrectionApplied	= 1
	}


	/// <summary>
	/// Defines the GPS direction reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSDirectionReference
	{
		/// <summary>
		/// True direction
		/// </summary>
		True		= 0,

		/// <summary>
		/// Magnetic direction
		/// </summary>
		Magnetic	= 1
	}


	/// <summary>
	/// Defines the GPS distance reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSDistanceReference
	{
		/// <summary>
		/// Kilometers
		/// </summary>
		Kilometers	= 0,

		/// <summary>
		/// Miles
		/// </summary>
		Miles		= 1,

		/// <summary>
		/// Knots
		/// </summary>
		Knots		= 2
	}


	/// <summary>
	/// Defines the GPS latitude reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSLatitudeReference
	{
		/// <summary>
		/// North latitude
		/// </summary>
		North	= 0,

		/// <summary>
		/// South latitude
		/// </summary>
		South	= 1
	}


	/// <summary>
	/// Defines the GPS longitude reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSLongitudeReference
	{
		/// <summary>
		/// East longitude
		/// </summary>
		East	= 0,

		/// <summary>
		/// West longitude
		/// </summary>
		West	= 1
	}


	/// <summary>
	/// Defines the GPS measure mode tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSMeasureMode
	{
		/// <summary>
		/// Two-dimensional measurement
		/// </summary>
		Mode2D	= 0,

		/// <summary>
		/// Three-dimensional measurement
		/// </summary>
		Mode3D	= 1
	}


	/// <summary>
	/// Defines the GPS speed reference tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSSpeedReference
	{
		/// <summary>
		/// Kilometers per hour
		/// </summary>
		KilometersPerHour	= 0,

		/// <summary>
		/// Miles per hour
		/// </summary>
		MilesPerHour		= 1,

		/// <summary>
		/// Knots
		/// </summary>
		Knots				= 2
	}


	/// <summary>
	/// Defines the GPS receiver status tag of EXIF.
	/// </summary>
	public enum ImGearEXIFGPSStatus
	{
		/// <summary>
		/// Measurement is in progress
		/// </summary>
		InProgress			= 0,

		/// <summary>
		/// Measurement interoperability
		/// </summary>
		Interoperability	= 1
	}
	

	/// <summary>
	/// Defines the gain control tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.15: EXIF Gain Control Tag Values
	///  
	///  Value	Description
	///  -----	---------------------
	///   0		None
	///   1		Low gain up
	///   2		High gain up
	///   3		Low gain down
	///   4		High gain down
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.GainControl"/> property.
	/// </remarks>
	public enum ImGearEXIFGainControl
	{
		/// <summary>
		/// None
		/// </summary>
		None				= 0,

		/// <summary>
		/// Low Gain Up
		/// </summary>
		LowGainUp			= 1,

		/// <summary>
		/// High Gain Up
		/// </summary>
		HighGainUp			= 2,

		/// <summary>
		/// Low Gain Down
		/// </summary>
		LowGainDown			= 3,

		/// <summary>
		/// High Gain Down
		/// </summary>
		HighGainDown		= 4
	}


	/// <summary>
	/// Defines the ImGearEXIF white balance mode.
	/// </summary>
	/// <remarks>
	/// You can read this value using the <see cref="ImGearEXIFInfo.WhiteBalance"/> property.
	/// </remarks>
	public enum ImGearEXIFWhiteBalanceMode
	{
		/// <summary>
		/// Auto
		/// </summary>
		Auto = 0,
		
		/// <summary>
		/// Manual
		/// </summary>
		Manual = 1
	};


	/// <summary>
	/// Defines the light source tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  T2.2: EXIF Light Source Tag Values
	///  
	///  Value	Description
	///  -----	------------------------------
	///   0		Unknown
	///   1		Daylight
	///   2		Fluorescent
	///   3		Tungsten(Incandescent light)
	///   4		Flash
	///   9		Fine weather
	///   10		Cloudy weather
	///   11		Shade
	///   12		Daylight fluorescent (D 5700
	///			-7100K)
	///   13		Day white fluorescent (N 4600
	///			-5400K)
	///   14		Cool white fluorescent (W 3900
	///			-4500K)
	///   15		White fluorescent (WW 3200 -3700K)
	///   17		Standard light A
	///   18		Standard light B
	///   19		Standard light C
	///   20		D55
	///   21		D65
	///   22		D75
	///   23		D50
	///   24		ISO studio tungsten
	///   "others"  other light source
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.LightSource"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFLightSource
	{
		/// <summary>
		/// Unknown light source
		/// </summary>
		Unknown					= 0,

		/// <summary>
		/// Daylight light source
		/// </summary>
		Daylight				= 1,

		/// <summary>
		/// Fluorescent light source
		/// </summary>
		Fluorescent				= 2,

		/// <summary>
		/// Tungsten(Incandescent) light source
		/// </summary>
		Tungsten				= 3,

		/// <summary>
		/// Flash light source
		/// </summary>
		Flash					= 4,

		/// <summary>
		/// Fine weather light source
		/// </summary>
		FineWeather				= 9,

		/// <summary>
		/// Cloudy weather light source
		/// </summary>
		CloudyWeather			= 10,

		/// <summary>
		/// Shade light source
		/// </summary>
		Shade					= 11,

		/// <summary>
		/// Daylight fluorescent (D 5700-7100K) light source
		/// </summary>
		DaylightFluorescent		= 12,

		/// <summary>
		/// Day white fluorescent (N 4600 -5400k) light source
		/// </summary>
		DayWhiteFluorescent		= 13,

		/// <summary>
		/// Cool white fluorescent (W 3900-4500K) light source
		/// </summary>
		CoolWhiteFluorescent	= 14,

		/// <summary>
		/// White fluorescent (WW 3200-3700K) light source
		/// </summary>
		WhiteFluorescent		= 15,

		/// <summary>
		/// Standard light A light source
		/// </summary>
		StandardLightA			= 17,

		/// <summary>
		/// Standard light B light source
		/// </summary>
		StandardLightB			= 18,

		/// <summary>
		/// Standard light C light source
		/// </summary>
		StandardLightC			= 19,

		/// <summary>
		/// D55 light source
		/// </summary>
		D55						= 20,

		/// <summary>
		/// D65 light source
		/// </summary>
		D65						= 21,

		/// <summary>
		/// D75 light source
		/// </summary>
		D75						= 22,

		/// <summary>
		/// D50 light source
		/// </summary>
		D50						= 23,

		/// <summary>
		/// ISO studio tungsten light source
		/// </summary>
		ISOStudioTungsten		= 24,		

		/// <summary>
		/// Other light source such as D60, D50
		/// </summary>
		Other					= 255		
	}


	/// <summary>
	/// Defines the metering mode tag of EXIF 
	/// </summary>
	/// <remarks>
	/// 
	/// F2.16: EXIF Metering Mode Tag Values
	/// 
	/// Value	Description					 
	/// -----   ------------------
	///  0		Unknown
	///  1		Average
	///  2		Center weighted average
	///  3		Spot
	///  4		Multi spot
	///  5		Pattern
	///  6		Partial
	///  Other	Reserved
	///  
	/// You can read these values from the <see cref="ImGearEXIFInfo.MeteringMode"/> property.
	/// </remarks>
	public enum ImGearEXIFMeteringMode
	{
		/// <summary>
		/// Unknown
		/// </summary>				
		Unknown				    = 0,	

		/// <summary>
		/// Average
		/// </summary>	         
		Average					= 1,	

		/// <summary>
		/// Center Weighted Average
		/// </summary>	 
		CenterWeightedAverage	= 2,	

		/// <summary>
		/// Spot
		/// </summary>		          
		Spot					= 3,

		/// <summary>
		/// Multi Spot
		/// </summary>		          
		MultiSpot			    = 4,	

		/// <summary>
		/// Pattern
		/// </summary>		          
		Pattern				    = 5,	

		/// <summary>
		/// Partial
		/// </summary>		          
		Partial				    = 6,			

		/// <summary>
		/// Other
		/// </summary>		          
		Other					= 255
	}


	/// <summary>
	/// Defines the saturation tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.7: EXIF Saturation Tag Values
	///  
	///  Value	Description
	///  -----	-------------------------------
	///   0		Normal
	///   1		Low saturation
	///   2		High saturation
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.Saturation"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFSaturationMode
	{
		/// <summary>
		/// Normal
		/// </summary>		          
		Normal	= 0,	

		/// <summary>
		/// Low
		/// </summary>					                 
		Low		= 1,	

		/// <summary>
		/// High
		/// </summary>					                 
		High	= 2					                 
	}


	/// <summary>
	/// Defines the scene capture type tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	/// F2.14: EXIF Scene Capture Type Tag Values
	/// 
	///  Value	Description
	///  -----	---------------------------
	///   0		Standard
	///   1		Landscape
	///   2		Portrait
	///   3		Night scene
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.SceneCaptureType"/> property.
	/// </remarks>
	public enum ImGearEXIFSceneCaptureType
	{
		/// <summary>
		/// Standard
		/// </summary>		          
		Standard	= 0,			

		/// <summary>
		/// Landscape
		/// </summary>		          
		Landscape	= 1,	

		/// <summary>
		/// Portrait
		/// </summary>		          
		Portrait	= 2,	

		/// <summary>
		/// NightScene
		/// </summary>		          
		NightScene	= 3		
	}


	/// <summary>
	/// Defines the scene type tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.23: EXIF Scene Type Tag Value
	///  
	///  Value	Description
	///  -----	----------------------------
	///   1		Directly photographed image
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.SceneType"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFSceneType
	{		
		/// <summary>
		/// Directly photographed image
		/// </summary>		          
		DirectlyPhotographedImage	= 1		
	}
	

	/// <summary>
	/// Defines the sensing method tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.22: EXIF Sensing Method Tag Values
	///  
	///  Value	Description
	///  -----	--------------------------------------
	///   1		(Not defined)
	///   2		One-chip color area sensor
	///   3		Two-chip color area sensor
	///   4		Three-chip color area sensor
	///   5		Color sequential area sensor
	///   7		Trilinear sensor
	///   8		Color sequential linear sensor
	///   
	///  You can read these values from the <see cref="ImGearEXIFInfo.SensingMethod"/> property.
	/// </remarks>
	public enum ImGearEXIFSensingMethod
	{
		/// <summary>
		/// Undefined
		/// </summary>		          
		Undefined						= 1,	

		/// <summary>
		/// One-Chip Color Area Sensor
		/// </summary>		          
		OneChipColorAreaSensor			= 2,	

		/// <summary>
		/// Two-Chip Color Area Sensor
		/// </summary>		          
		TwoChipColorAreaSensor			= 3,	

		/// <summary>
		/// Three-Chip Color Area Sensor
		/// </summary>		          
		ThreeChipColorAreaSensor		= 4,	

		/// <summary>
		/// Color Sequential Area Sensor
		/// </summary>		          
		ColorSequentialAreaSensor		= 5,			

		/// <summary>
		/// Trilinear Sensor
		/// </summary>
		TrilinearSensor					= 7,		

		/// <summary>
		/// Color Sequential Linear Sensor
		/// </summary>
		ColorSequentialLinearSensor		= 8	

	}


	/// <summary>
	/// Defines the sharpness tag of EXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.8: EXIF Sharpness Tag Values
	///  
	///  Value	Description
	///  -----	------------------------------
	///   0		Normal
	///   1		Soft
	///   2		Hard
	///   Other	Reserved
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.Sharpness"/> property.
	/// </remarks>
	/// <seealso cref="ImGearEXIFInfo"/>
	public enum ImGearEXIFSharpnessMode
	{
		/// <summary>
		/// Normal
		/// </summary>	
		Normal	= 0,

		/// <summary>
		/// Soft
		/// </summary>	
		Soft	= 1,

		/// <summary>
		/// Hard
		/// </summary>				
		Hard	= 2	
	}

	
	/// <summary>
	/// Defines the subject distance range tag in ImGearEXIF.
	/// </summary>
	/// <remarks>
	/// 
	///  F2.18: EXIF Subject Distance Range Tag Values
	///  
	///  Value	Description
	///  -----	------------------------------------------
	///   0		Unknown
	///   1		Macro
	///   2		Close view
	///   3		Distant view
	///  
	///  You can read these values from the <see cref="ImGearEXIFInfo.SubjectDistance"/> property.
	/// </remarks>
	public enum ImGearEXIFSubjectDistanceRange
	{
		/// <summary>
		/// Subject distance range is Unknown.
		/// </summary>		          
		Unknown		= 0,			

		/// <summary>
		/// Subject distance range is Macro.
		/// </summary>		          
		Macro		= 1,

		/// <summary>
		/// Subject distance range is Close View.
		/// </summary>		          
		CloseView	= 2,			

		/// <summary>
		/// Subject distance range is Distant view.
		/// </summary>		          
		DistantView	= 3							
	}
}
