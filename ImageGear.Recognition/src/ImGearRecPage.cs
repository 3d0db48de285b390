using System;
using System.Runtime.InteropServices;

using ImageGear.Core;

using ImageGear.Formats.PDF;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	///   Manages page operations for ImageGear image recognition.
	/// </summary>
	public sealed class ImGearRecPage : System.IDisposable
	{
		private readonly ImGearRecognition _Parent;
		private bool _Disposed = false;
		private bool _StatisticsValid = false;
		private ImGearRecStatistics _Statistics;
		private ImGearRecZoneCollection _Zones;
		private ImGearRecImage _ImageLetter;

		// flag indicating whether this page should free the ImageGear HIMG on dispose.
		private bool _OwnsImage = true; 

		private IntPtr _Image = System.IntPtr.Zero;

		internal ImGearRecPage(ImGearRecognition RecInstance, System.IntPtr Image)
		{
			_Parent = RecInstance;
			_Image = Image;

			_Statistics = new ImGearRecStatistics();
			_Zones = new ImGearRecZoneCollection(RecInstance);
			_ImageLetter = new ImGearRecImage();

			_ImageLetter.ParentPage = this;
			_Zones.ParentPage = this;
			_ImageLetter.EnableFormattedImageLetter();
		}

		~ImGearRecPage()
		{
			Dispose(false);
		}

		/// <summary>
		///   Releases the resources used by the ImGearRecPage class.
		/// </summary>
		public void Dispose()
		{
			Dispose(true);
			System.GC.SuppressFinalize(this);
		}

		/// <summary>
		/// The native image is freed on both paths, including from the finalizer, because it is
		/// unmanaged; managed members are not touched.
		/// </summary>
		private void Dispose(bool disposing)
		{
			RecognitionErrors.LogMessage("Entering ImGearRecPage.Dispose(), Disposing = " + disposing);
			if (!_Disposed)
			{
				// release unmanaged objects
				if ((_OwnsImage) && (_Image != System.IntPtr.Zero))
				{
					RecognitionErrors.LogMessage("Freeing HIMG for ImGearRecPage");
					int errorCode = NativeRecognition.kRecFreeImg(ImageHandle);
					// An error from kRecFreeImg is thrown only on explicit disposal, never on the
					// finalizer thread.
					if (disposing)
						RecognitionErrors.ThrowOnError(errorCode);
					_Image = System.IntPtr.Zero; // so that we do not free multiple times.
					_OwnsImage = false;
				}
			}
			_Disposed = true;
		}

		internal IntPtr ImageHandle
		{
			get
			{
				return _Image;
			}
			set
			{
				_Image = value;
			}
		}

		/// <summary>
		///   Gets a reference to the ImageGear DIB handle associated with the
		///   page.
		/// </summary>
		public ImGearRecImage Image
		{
			get
			{
				return _ImageLetter;
			}
		}

		/// <summary>
		///   Gets a reference to the parent ImGearRecognition object that owns
		///   the ImGearRecPage.
		/// </summary>
		public ImGearRecognition Parent
		{
			get
			{
				return _Parent;
			}
		}

		/// <summary>
		///   Gets the ImGearRecStatistics object associated with the OCR page.
		/// </summary>
		public ImGearRecStatistics Statistics
		{
			get
			{
				// Statistics are loaded lazily on first read if Recognize has not run; they come
				// from the engine as a whole, not from this page alone.
				if (! _StatisticsValid)
					_Statistics.LoadStatistics();
				return _Statistics;
			}
		}

		/// <summary>
		///   Gets the ImGearRecZoneCollection object associated with the OCR
		///   page.
		/// </summary>
		public ImGearRecZoneCollection Zones
		{
			get
			{
				return _Zones;
			}
		}

		/// <summary>
		///   Gets a value indicating whether the page is valid (contains more
		///   than just the ImGearRecStatistics, ImGearRecImageLetter and the
		///   ImGearRecZoneCollection objects).
		/// </summary>
		public bool IsValid
		{
			get
			{
				if (_Image == System.IntPtr.Zero)
					return false;
				return true;
			}
		}

		/// <summary>
		///   Deletes all recognition data for the currently selected page.
		/// </summary>
		public void DeleteRecognitionData()
		{
			// This acts on the page's own image handle; the engine handle is not passed.
			int errorCode = NativeRecognition.kRecFreeRecognitionData(_Image);
			RecognitionErrors.ThrowOnError(errorCode);
		}

		/// <summary>
		///   Detects the filling method and sets it based on a determination.
		/// </summary>
		/// <returns>
		///   An ImGearRecFillingMethod object indicating the filling method
		///   selected.
		/// </returns>
		public ImGearRecFillingMethod DetectFillingMethod()
		{
			ImGearRecFillingMethod fillMethod;
			try
			{				
				// The progress callback is switched off in finally so that it never stays active
				// after a failure.
				Parent.SetProgressCallback(true);

				// perform autodetect for this surface
				int errorCode = NativeRecognition.kRecDetectFillingMethod(ImGearRecOutputManager.engineHandle, _Image, out fillMethod);
				RecognitionErrors.ThrowOnError(errorCode);
			}
			finally
			{
				Parent.SetProgressCallback(false);
			}

			return fillMethod;
		}
		/// <summary>
		/// Returns a list of letters of the current page
		/// </summary>
		/// <returns>An array of ImGearRecLetter objects.</returns> 
		public ImGearRecLetter[] GetLetters()
		{
			IntPtr ptrSafeLetters;
			int letterCount;
			// The engine allocates the letter array; it must be released with kRecFree and not
			// with a Marshal method.
			int errorCode = NativeRecognition.kRecGetLetters(_Image, IMAGINDEX.II_CURRENT, out ptrSafeLetters, out letterCount);
			RecognitionErrors.ThrowOnError(errorCode);

			// ImageGear obtains data, now copy it into .NET
			ImGearRecLetter[] letters = new ImGearRecLetter[letterCount];

			// One NativeLetter object is reused as the marshalling target, and each
			// ImGearRecLetter is built from it before the next read overwrites it.
			NativeLetter structLetter = new NativeLetter();
			IntPtr ptrCurLetter = ptrSafeLetters;
			for (int i = 0; i < letterCount; i++)
			{
				//  marshal the native structure to a managed one
				Marshal.PtrToStructure(ptrCurLetter, structLetter);
				// Letters lie back to back, so each step moves forward by one marshalled struct
				// size; for example the third letter starts at 2 × size.
				ptrCurLetter = IntPtr.Add(ptrCurLetter, Marshal.SizeOf(structLetter));

				letters[i] = new ImGearRecLetter(structLetter);
			}

			// ImageGear allocated this memory.
			errorCode = NativeRecognition.kRecFree(ptrSafeLetters);
			RecognitionErrors.ThrowOnError(errorCode);

			return letters;
		}

		/// <summary>
		/// Recognizes letters on the current page
		/// </summary>
		/// <param name="letters">The letters of the page
		///     <para>
		///     This setting defines letters for recognition.
		///     </para>
		/// </param>
		public void SetLetters(ImGearRecLetter[] letters)
		{
			if (letters == null)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incoming array is null");

			if (letters.Length == 0)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Incoming array is empty");

			// enlarge the ImageGear array and fill it
			NativeLetter structLetter = new NativeLetter();
			// A single block for every letter; for example 10 letters of 40 bytes each take 400
			// bytes.
			IntPtr ptrLetter = Marshal.AllocCoTaskMem(Marshal.SizeOf(structLetter) * letters.Length);
			IntPtr ptrLetter2 = ptrLetter;
			try
			{
				for (int i = 0; i < letters.Length; i++)
				{
					letters[i].FillNativeStruct(structLetter);
					// fDeleteOld is false because the memory is fresh and holds no earlier
					// structure to release.
					Marshal.StructureToPtr(structLetter, ptrLetter2, false);
					ptrLetter2 = IntPtr.Add(ptrLetter2, Marshal.SizeOf(structLetter));
				}
				int letterCount = letters.Length;
				int errorCode = NativeRecognition.kRecSetLetters(LETTERSTRENGTH.LTS_FINAL, _Image, IMAGINDEX.II_CURRENT, ptrLetter, letterCount);
				RecognitionErrors.ThrowOnError(errorCode);
			}
			finally
			{
				// ImageGear copied the data and there is no danger in freeing it.
				Marshal.FreeCoTaskMem(ptrLetter);
			}
		}

		/// <summary>
		///   Recognizes the current page.
		/// </summary>
		public void Recognize()
		{
			// The license check comes before any zones are saved or the engine runs, so an
			// unlicensed call changes nothing.
			IGRecFeatures features = Zones.GetFeatures();
			RecognitionLicensing.EnsureFeaturesLicensed(features);

			// Zones must be written to the engine before kRecRecognize so that the recognition
			// uses them.
			Zones.SaveZones();

			RecognitionErrors.LogMessage("Performing recognition");
			try
			{
				Parent.SetProgressCallback(true);

				int errorCode = NativeRecognition.kRecRecognize(ImGearRecOutputManager.engineHandle, ImageHandle, System.IntPtr.Zero);
				RecognitionErrors.ThrowOnError(errorCode);
				// Zones are read back only after a successful recognition, because the engine may
				// have altered them.
				Zones.RefreshZones();
			}
			finally
			{
				Parent.SetProgressCallback(false);
			}
			RecognitionErrors.LogMessage("Recognition complete");
			// Statistics are refreshed here so the Statistics property does not reload them again.
			_Statistics.LoadStatistics();
			_StatisticsValid = true;
		}

		/// <summary>
		///   Creates a PDF page (or changes the settings of an existing page)
		///   which contains both the image and the OCR results of this page
		///   so that a cohesive document can be produced at the end.
		/// </summary>
		/// <param name="outputDocument">
		///   A reference to the ImGearPDFDocument object that represents the
		///   PDF document that is being OCR'd.
		/// </param>
		/// <param name="options">The output options for PDF creation</param>
		public void CreatePDFPage(ImGearPDFDocument outputDocument,
			ImGearRecPDFOutputOptions options)
		{
			// Passing a null page tells the builder to create a new page instead of filling an
			// existing one.
			PdfPageBuilder.WriteRecognizedPage(this, outputDocument, null, options);
		}

		/// <summary>
		///   Populates an existing PDF page (or changes the settings of an 
		///   existing page) which contains both the image and the OCR 
		///   results of this page so that a cohesive document can be produced 
		///   at the end.
		/// </summary>
		/// <param name="outputDocument">
		///   A reference to the ImGearPDFDocument object that represents the
		///   PDF document that is being OCR'd.
		/// </param>
		/// <param name="outputPage">
		///   A reference to the ImGearPDFPage object that represents the
		///   PDF page that is being OCR'd.
		/// </param>
		/// <param name="options">The output options for PDF creation</param>
		public void PopulatePDFPage(ImGearPDFDocument outputDocument, ImGearPDFPage outputPage,
			ImGearRecPDFOutputOptions options)
		{
			PdfPageBuilder.WriteRecognizedPage(this, outputDocument, outputPage, options);
		}
	}
}
