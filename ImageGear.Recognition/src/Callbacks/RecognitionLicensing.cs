/*
 * Maps modules, recognition modules and filling methods to IGRecFeatures flags, then checks those
 * flags against the core ImGearLicense. Each check applies a feature limit of 10 for the requested
 * license feature and then asks ImGearLicense.IsLicensed. The Ensure and Require variants throw
 * NOT_LICENSED when that answer is false, while the Is and Are variants return it. The mapper
 * methods produce the flag values that callers pass into these checks.
 */
using ImageGear.Core;
using ImageGear.Recognition;


namespace ImageGear.Recognition.Callbacks
{
        internal class RecognitionLicensing
        {
		internal const string EncodedLicenseBlob = "2JRfVz7x/63jKu2Q9P9Yhx/CcPEBzSaAvgXoJ9xDshXFer/yX8tSuYbfKPev9s+arBMDzogkBReBDY/zQCh9XPc9tMxC/ewDxmh1sfa4pR8JehbhaKPzBJMo9+31qarwMXbITx5rb3x81Ob0iao0tJvmCyeLm0UVjkcCn0htmtIJSvrhhQ8YBLn98ij/6rmf";

		internal const string LicenseModuleName = "ImageGear.Recognition.LICENSE-KEY-PLACEHOLDER.OCL";

		private const string OcrFeatureName = "OCR feature";

		/// <summary>
		/// Returns 1 for PLUS3W, FRX, PLUS2W, MTX, DOT and MOR, and 0 for every other module,
		/// unknown values included. The raw int is cast to IGRecFeatures, so a result of 0 makes
		/// AreFeaturesLicensed and EnsureFeaturesLicensed skip the OCR check entirely.
		/// </summary>
		internal static IGRecFeatures GetFeaturesForModule(ImGearRecModule module)
		{
			int featureBits;
			switch (module)
			{
				case ImGearRecModule.PLUS3W:
					featureBits = 1;
					break;
				case ImGearRecModule.FRX:
					featureBits = 1;
					break;
				case ImGearRecModule.PLUS2W:
					featureBits = 1;
					break;
				case ImGearRecModule.MTX:
					featureBits = 1;
					break;
				case ImGearRecModule.MGR:
					featureBits = 0;
					break;
				case ImGearRecModule.RSD:
					featureBits = 0;
					break;
				case ImGearRecModule.SPL:
					featureBits = 0;
					break;
				case ImGearRecModule.TXT:
					featureBits = 0;
					break;
				case ImGearRecModule.CHR:
					featureBits = 0;
					break;
				case ImGearRecModule.IMF:
					featureBits = 0;
					break;
				case ImGearRecModule.IMG:
					featureBits = 0;
					break;
				case ImGearRecModule.DCM:
					featureBits = 0;
					break;
				case ImGearRecModule.DOT:
					featureBits = 1;
					break;
				case ImGearRecModule.MOR:
					featureBits = 1;
					break;
				case ImGearRecModule.API:
					featureBits = 0;
					break;
				default:
					featureBits = 0;
					break;
			}
			IGRecFeatures features = (IGRecFeatures)featureBits;
			return features;
		}

		/// <summary>
		/// Every case, the default included, yields 1, so the result is the same whichever
		/// recognition module is passed.
		/// </summary>
		internal static IGRecFeatures GetFeaturesForRecognitionModule(ImGearRecRecognitionModule module)
		{
			int featureBits;
			switch (module)
			{
				case ImGearRecRecognitionModule.OMNIFONT_PLUS3W:
					featureBits = 1;
					break;
				case ImGearRecRecognitionModule.OMNIFONT_FRX:
					featureBits = 1;
					break;
				case ImGearRecRecognitionModule.OMNIFONT_PLUS2W:
					featureBits = 1;
					break;
				case ImGearRecRecognitionModule.DOT:
					featureBits = 1;
					break;
				case ImGearRecRecognitionModule.OMNIFONT_MOR:
					featureBits = 1;
					break;
				case ImGearRecRecognitionModule.OMNIFONT_MTX:
					featureBits = 1;
					break;
				default:
					featureBits = 1;
					break;
			}
			IGRecFeatures features = (IGRecFeatures)featureBits;
			return features;
		}

		/// <summary>
		/// Only NO_OCR maps to 0; every other method, DEFAULT and unlisted values included, maps to
		/// 1.
		/// </summary>
		internal static IGRecFeatures GetFeaturesForFillingMethod(ImGearRecFillingMethod method)
		{
			int featureBits;
			switch (method)
			{
				case ImGearRecFillingMethod.NO_OCR:
					featureBits = 0;
					break;
				case ImGearRecFillingMethod.OCRB:
					featureBits = 1;
					break;
				case ImGearRecFillingMethod.OCRA:
					featureBits = 1;
					break;
				case ImGearRecFillingMethod.DRAFTDOT24:
					featureBits = 1;
					break;
				case ImGearRecFillingMethod.DRAFTDOT9:
					featureBits = 1;
					break;
				case ImGearRecFillingMethod.OMNIFONT:
					featureBits = 1;
					break;
				case ImGearRecFillingMethod.DEFAULT:
					featureBits = 1;
					break;
				default:
					featureBits = 1;
					break;
			}
			IGRecFeatures features = (IGRecFeatures)featureBits;
			return features;
		}

		private static bool IsCoreFeatureLicensed(ImGearLicenseFeature feature)
		{
			// The feature is registered at level 10, then the pending licences are committed.
			ImGearLicense.ApplyFeatureLimit(feature, 10);
			return ImGearLicense.IsLicensed();
		}

		internal static bool AreFeaturesLicensed(IGRecFeatures features)
		{
			// Returns true without querying the license when the OCR flag is absent; only a set
			// OCR flag triggers the core check.
			if ((features & IGRecFeatures.OCR) != 0 && !IsCoreFeatureLicensed(ImGearLicenseFeature.REC_OCR))
			{
				return false;
			}
			return true;
		}

		private static void EnsureCoreFeatureLicensed(ImGearLicenseFeature feature, string featureName)
		{
			// Performs the same check as AreFeaturesLicensed, but a failure throws with the
			// feature name prefixed, for example "OCR feature is not licensed."
			if (!IsCoreFeatureLicensed(feature))
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, featureName + " is not licensed.");
			}
		}

		internal static void EnsureFeaturesLicensed(IGRecFeatures features)
		{
			if ((features & IGRecFeatures.OCR) != 0)
			{
				EnsureCoreFeatureLicensed(ImGearLicenseFeature.REC_OCR, OcrFeatureName);
			}
		}

		internal static void RequireRecognitionLicense()
		{
			// Checks REC_OCR the same way IsCoreFeatureLicensed does, but on failure throws with a
			// fixed message naming recognition rather than a feature.
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.REC_OCR, 10);
			bool usable = ImGearLicense.IsLicensed();
			if (!usable)
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Recognition is not licensed.");
			}
		}

		internal static bool IsRecognitionFeatureLicensed(ImGearRecLicenseFeature feature)
		{
			ImGearRecLicenseFeature requested = feature;
			// Ocr checks REC_OCR and FormattedOutput checks REC_PLUS; any other value reports
			// false without querying the license.
			switch (requested)
			{
				case ImGearRecLicenseFeature.Ocr:
					return IsCoreFeatureLicensed(ImGearLicenseFeature.REC_OCR);
				case ImGearRecLicenseFeature.FormattedOutput:
					return IsCoreFeatureLicensed(ImGearLicenseFeature.REC_PLUS);
				default:
					return false;
			}
		}
        }
}
