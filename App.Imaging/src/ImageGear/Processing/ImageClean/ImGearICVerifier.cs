using App.Metadata;
using ImageGear.Core;
using App.Imaging;
using BagOperations;

namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// <para>The ImGearICVerifier class is the container for the functions that check if specific
	/// image cleanup functions can be applied to a page.</para>
	/// </summary>
	/// <remarks>
	/// <para>Image cleanup functions can be applied only to raster pages whose DIBs
	/// are bitonal.</para>
	/// </remarks>
	/// <example>
	/// <para>Please refer to functions' descriptions for examples.</para>
	/// </example>
	public sealed class ImGearICVerifier
	{
		internal ImGearICVerifier()
		{
		}

		/// <summary>
		/// Shared test behind every CanApply method: the page must be non-null, raster, and carry a
		/// DIB that is a RunLengthDib. Each check is ordered so the next one never touches a null.
		/// </summary>
		private bool IsSupportedPage(ImGearPage page)
		{
			if (page == null)
			{
				return false;
			}

			if (!(page is ImGearRasterPage))
			{
				return false;
			}

            // A raster page may still have no DIB, so this check must come before the type test on
            // the DIB.
            if (page.DIB == null)
			{
				return false;
			}

			if (!((page.DIB) is RunLengthDib))
			{
				return false;
			}

			return true;
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.CheckForNoise"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.CheckForNoise"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.CheckForNoise"/>
		public bool CanApplyCheckForNoise(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.CleanBorders"/> function.
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.CleanBorders"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.CleanBorders"/>
		public bool CanApplyCleanBorders(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.InvertWhiteText"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.InvertWhiteText"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.InvertWhiteText"/>
		public bool CanApplyInvertWhiteText(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.TextAutoOrientation"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.TextAutoOrientation"/> function can be applied to the page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.TextAutoOrientation"/>
		public bool CanApplyAutoOrient(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.InvertBlackImage"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.InvertBlackImage"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.InvertBlackImage"/>
		public bool CanApplyInvertBlackImage(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.AutoCrop"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.AutoCrop"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.AutoCrop"/>
		public bool CanApplyAutoCrop(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemovePunchHoles"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemovePunchHoles"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.RemovePunchHoles"/>
		public bool CanApplyRemovePunchHoles(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveDotLines"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveDotLines"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveDotLines"/>
		public bool CanApplyRemoveDotLines(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
		/// <summary>
		/// Checks whether the specified page can be used as an input parameter
		/// in the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveLines"/> function. 
		/// </summary>
		/// <param name="page">The checked page.</param>
		/// <returns><c>true</c> if the <see cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveLines"/> function can be applied to a page; otherwise <c>false</c>.</returns>
		/// <seealso cref="ImageGear.Processing.ImageClean.ImGearIC.RemoveLines"/>
		public bool CanApplyRemoveLines(ImGearPage page)
		{
			return IsSupportedPage(page);
		}
	}

	/// <summary>
	/// <para>The ImGearIC class is a container for the public static functions used for 
	/// cleaning-up document scans.</para>
	/// </summary>
	/// <example>
	/// <para>Please refer to functions' descriptions for examples</para>
	/// </example>
	public sealed class ImGearIC
	{
		/// <summary>
		/// One verifier instance is shared by all static calls; it holds no state, so sharing it
		/// does no harm.
		/// </summary>
		private static readonly ImGearICVerifier _verifier = new ImGearICVerifier();

		private ImGearIC()
		{
		}
		/// <summary>
		/// Returns an <seealso cref="ImGearICVerifier"/> object. 
		/// </summary>
		/// <value>A <a href="apr_350_efovw.htm"><c>ImGearICVerifier</c></a> object containing functions 
		/// which check the possibility of image cleanup operations.</value>
		public static ImGearICVerifier Verifier
		{
			get { return _verifier; }
		}
		/// <summary>
		/// <para>The CheckForNoise function removes all small spots from an image.</para>
		/// </summary>
		/// <param name="page">
		/// The page being processed. The type of page's DIB shall be ImGearDIB1
		/// </param>
		/// <param name="objectSize">
		/// Maximum diameter of a spot being removed, in pixels.
		/// </param>
		/// <returns>
		/// The number of spots removed
		/// </returns>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example removes small spots from an image.
		/// <code source="Examples\Processing\Advanced\CSharp\CheckForNoise\CheckForNoise.cs" 
		/// region="CheckForNoise" lang="cs" title="How to remove small spots from an image" />
		/// <code source="Examples\Processing\Advanced\VBNET\CheckForNoise\CheckForNoise.vb" 
		/// region="CheckForNoise" lang="vbnet" title="How to remove small spots from an image" />
		/// </example>
		public static int CheckForNoise(ImGearPage page, int objectSize)
		{
			int num;
			num = 0;
			// The verifier rejects null, non-raster and non-bitonal pages, so the cast below
			// cannot fail once this passes.
			if (!Verifier.CanApplyCheckForNoise(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage rasterPage = (ImGearRasterPage)page;
			// Always true after the verifier check; if it were false, zero would be returned as
			// the spot count.
			if (rasterPage.DIB is RunLengthDib)
			{
				num = ImageCleaner.CountInkPixels(rasterPage, objectSize);
			}
			return num;
		}
		/// <summary>
		/// <para>The CleanBorders function removes dark spots from the borders of an image.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="cleanBorderOptions">The container for options that define the CleanBorders function behavior</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example removes dark spots from an image.
		/// <code source="Examples\Processing\Advanced\CSharp\CleanBorders\CleanBorders.cs" 
		/// region="ImGearICCleanBorders" lang="cs" title="How to remove dark spots from an image" />
		/// <code source="Examples\Processing\Advanced\VBNET\CleanBorders\CleanBorders.vb" 
		/// region="ImGearICCleanBorders" lang="vbnet" title="How to remove dark spots from an image" />
		/// </example>
		public static void CleanBorders(ImGearPage page, ImGearICBorderOptions cleanBorderOptions)
		{
			// Throws for null, non-raster or non-bitonal pages before the cast.
			if (!Verifier.CanApplyCleanBorders(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemoveBorderLines(imGearRasterPage, cleanBorderOptions);
			}
		}
		/// <summary>
		/// <para>The InvertWhiteText function converts white text to black on the page.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="minWidth">The minimum width of the white area to convert</param>
		/// <param name="minHeight">The minimum height of the white area to convert</param>
		/// <param name="minThickness">The minimum letter thickness to convert</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example inverts white text in an image.
		/// <code source="Examples\Processing\Advanced\CSharp\InvertWhiteText\Inverting.cs" 
		/// region="ImGearICInvertWhiteText" lang="cs" title="How to invert white text in an image" />
		/// <code source="Examples\Processing\Advanced\VBNET\InvertWhiteText\Inverting.vb" 
		/// region="ImGearICInvertWhiteText" lang="vbnet" title="How to invert white text in an image" />
		/// </example>
		public static void InvertWhiteText(ImGearPage page, int minWidth, int minHeight, int minThickness)
		{
			// Same page check as the other entry points; the cast that follows relies on it.
			if (!Verifier.CanApplyInvertWhiteText(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemoveSpecks(imGearRasterPage, minWidth, minHeight, minThickness);
			}
		}
		/// <summary>
		/// <para>The InvertWhiteText function converts white text to black on the page.</para>
		/// </summary>
		/// <param name="page">
		/// The page being processed. The page's DIB shall be bitonal.
		/// </param>
		/// <param name="minWidth">
		/// The minimum width of a white area to convert.
		/// </param>
		/// <param name="minHeight">
		/// The minimum height of a white area to convert.
		/// </param>
		/// <param name="minThickness">
		/// The minimum letter thickness to convert.
		/// </param>
		/// <param name="minLetterSize">
		/// The minimum size of a letter to convert.
		/// </param>
		/// <param name="maxLetterSize">
		/// The maximum size of a letter to convert.
		/// </param>
		/// <param name="maxBorderSize">
		/// The maximum thickness of a letter's border to convert.
		/// </param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example inverts white text in an image.
		/// <code source="Examples\Processing\Advanced\CSharp\InvertWhiteText\Inverting.cs" 
		/// region="InvertWhiteTextWithOptions" lang="cs" title="How to invert white text in an image" />
		/// <code source="Examples\Processing\Advanced\VBNET\InvertWhiteText\Inverting.vb" 
		/// region="InvertWhiteTextWithOptions" lang="vbnet" title="How to invert white text in an image" />
		/// </example>
		public static void InvertWhiteText(ImGearPage page, int minWidth, int minHeight, int minThickness, int minLetterSize, int maxLetterSize, int maxBorderSize)
		{
			// This overload adds letter-size and border limits but accepts the same pages as the
			// shorter one.
			if (!Verifier.CanApplyInvertWhiteText(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage rasterPage = (ImGearRasterPage)page;
			if (rasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemoveNoiseBlobsInPage(rasterPage, minWidth, minHeight, minThickness, minLetterSize, maxLetterSize, maxBorderSize);
			}
		}
		/// <summary>
		/// <para>The TextAutoOrientation function rotates a page automatically and calculates the
		///  skew angle (if applicable) and fixes the page orientation.</para>
		/// </summary>
		/// <param name="page">
		/// The page being processed.
		/// </param>
		/// <param name="documentType">
		/// The type of a document being processed, character or non-character. In the first case
		/// the character recognition mechanics is used to detect the document's orientation, in the
		/// second – indirect methods are used.
		/// </param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example detects a page skew angle and corrects it to 0 degrees.
		/// <code source="Examples\Processing\Advanced\CSharp\OrientText\OrientText.cs" 
		/// region="ImGearICorrectSkewAngleWithTextRecognition" lang="cs" title="How to correct a page skew angle using text recognition" />
		/// <code source="Examples\Processing\Advanced\VBNET\OrientText\OrientText.vb" 
		/// region="ImGearICorrectSkewAngleWithTextRecognition" lang="vbnet" title="How to correct a page skew angle using text recognition" />
		/// </example>
		public static void TextAutoOrientation(ImGearPage page, ImGearICDocumentType documentType)
		{
			// Only bitonal raster pages are accepted for orientation.
			if (!Verifier.CanApplyAutoOrient(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.AlignDocument(imGearRasterPage, documentType);
			}
		}
		/// <summary>
		/// <para>The InvertBlackImage function converts black image to white image.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="percentOfBlack">Percent of black pixels for detect black image</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example converts an image from black to white.
		/// <code source="Examples\Processing\Advanced\CSharp\InvertBlackImage\InvertBlackImage.cs" 
		/// region="ImGearICInvertBlackImage" lang="cs" title="How to change an image from black to white" />
		/// <code source="Examples\Processing\Advanced\VBNET\InvertBlackImage\InvertBlackImage.vb" 
		/// region="ImGearICInvertBlackImage" lang="vbnet" title="How to change an image from black to white" />
		/// </example>
		public static void InvertBlackImage(ImGearPage page, int percentOfBlack)
		{
			// percentOfBlack is passed through unchanged; the page check comes first so a bad page
			// throws rather than being ignored.
			if (!Verifier.CanApplyInvertBlackImage(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.ApplyContrastIfDark((ImGearPage)imGearRasterPage, percentOfBlack);
			}
		}
		/// <summary>
		/// <para>The AutoCrop function calculates minimal required size of page so that
		/// all the image data is presented on the page.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example auto crops an image.
		/// <code source="Examples\Processing\Advanced\CSharp\AutoCrop\AutoCrop.cs" 
		/// region="ImGearICAutoCrop" lang="cs" title="How to auto crop an image" />
		/// <code source="Examples\Processing\Advanced\VBNET\AutoCrop\AutoCrop.vb" 
		/// region="ImGearICAutoCrop" lang="vbnet" title="How to auto crop an image" />
		/// </example>
		public static void AutoCrop(ImGearPage page)
		{
			// Cropping is only attempted on a bitonal raster page.
			if (!Verifier.CanApplyAutoCrop(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.CropToContent(imGearRasterPage);
			}
		}
		/// <summary>
		/// <para>The RemovePunchHoles function removes punch holes from a page.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="options">Options containing information about punch holes</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example removes punch holes from the first page.
		/// <code source="Examples\Processing\Advanced\CSharp\PunchHoles\PunchHolesRemoval.cs" region="ImGearICPunchHole" lang="cs" title="How to remove punch holes from a document" />
		/// <code source="Examples\Processing\Advanced\VBNET\PunchHoles\PunchHolesRemoval.vb" region="ImGearICPunchHole" lang="vbnet" title="How to remove punch holes from a document" />
		/// </example>
		public static void RemovePunchHoles(ImGearPage page, ImGearICPunchHoleOptions options)
		{
			// Throws on an unsupported page; the options object is passed on without being checked
			// here.
			if (!Verifier.CanApplyRemovePunchHoles(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemovePunchHoles(imGearRasterPage, options);
			}
		}
		/// <summary>
		/// <para>The RemoveDotLines function removes dot lines from a page.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="options">Options containing information about dot lines</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example removes dot lines from the first page.
		/// <code source="Examples\Processing\Advanced\CSharp\DotLines\DotLinesRemoval.cs" region="ImGearICDotLine" lang="cs" title="How to remove dot lines from a document" />
		/// <code source="Examples\Processing\Advanced\VBNET\DotLines\DotLinesRemoval.vb" region="ImGearICDotLine" lang="vbnet" title="How to remove dot lines from a document" />
		/// </example>
		public static void RemoveDotLines(ImGearPage page, ImGearICDotLineOptions options)
		{
			// Throws on an unsupported page; the options are not checked here.
			if (!Verifier.CanApplyRemoveDotLines(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemoveDottedLines(imGearRasterPage, options);
			}
		}
		/// <summary>
		/// <para>The RemoveLines function removes lines from a page.</para>
		/// </summary>
		/// <param name="page">The page being processed</param>
		/// <param name="options">Options containing information about lines</param>
		/// <exception cref="ImGearException">ImGearError.ERROR_CLEAN_IMAGE_BAD_PAGE - 
		/// The function cannot be applied to such a type of page</exception>
		/// <example>
		/// This example removes hozizontal lines from the first page.
		/// <code source="Examples\Processing\Advanced\CSharp\RemoveLines\RemoveLines.cs" region="ImGearICLine" lang="cs" title="How to remove lines from specific areas of a document" />
		/// <code source="Examples\Processing\Advanced\VBNET\RemoveLines\RemoveLines.vb" region="ImGearICLine" lang="vbnet" title="How to remove lines from specific areas of a document" />
		/// </example>
		public static void RemoveLines(ImGearPage page, ImGearICLineOptions options)
		{
			// Throws on an unsupported page; the options are not checked here.
			if (!Verifier.CanApplyRemoveLines(page))
			{
				ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB);
			}
			ImGearRasterPage imGearRasterPage = (ImGearRasterPage)page;
			if (imGearRasterPage.DIB is RunLengthDib)
			{
				ImageCleaner.RemoveLines(imGearRasterPage, options);
			}
		}
	}
}
