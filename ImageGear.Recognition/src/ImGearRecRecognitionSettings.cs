using System;
using System.Collections.Generic;
using System.Text;
using ImageGear.Core;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	///   Class encapsulates recognition settings.
	/// </summary>
	public sealed class ImGearRecRecognitionSettings
	{
		/// <summary>
		/// Enabling or disabling a language goes straight to the engine, so this holds no state of
		/// its own and one instance per settings object is enough.
		/// </summary>
		private ImGearRecRecognitionLanguageEnabled _LanguageEnabled = new ImGearRecRecognitionLanguageEnabled();			
		private List<ImGearRecLanguage> _SpellingLanguages;
		private ImGearRecUserDictionary _UserDictionary = new ImGearRecUserDictionary();

		internal ImGearRecRecognitionSettings()
		{
			// The list is filled once here; later changes in the engine's spell languages are not
			// seen by SpellingLanguages.
			_SpellingLanguages = new List<ImGearRecLanguage>();

			// fill this list with all the supported languages
			ImGearRecLanguage lang;
			// The engine reports languages as a first/next pair: a zero return means a language
			// was delivered, and any non-zero code ends the walk without throwing.
			int errCode = NativeRecognition.kRecGetFirstSpellLanguage(out lang);
			while (errCode == 0)
			{
				// Languages outside the AUTO..VIETNAMESE range are dropped, which is the same
				// range the SpellingLanguage setter accepts.
				if ((int) lang <= (int) ImGearRecLanguage.VIETNAMESE && (int) lang >= (int) ImGearRecLanguage.AUTO)
					_SpellingLanguages.Add(lang);

				errCode = NativeRecognition.kRecGetNextSpellLanguage(out lang);
			}
		}
		
		/// <summary>
		///   Enables or disables spell correction during recognition.
		/// </summary>
		public bool CorrectionEnabled
		{
			get
			{
				int settingValue = 0;
				int errorCode = NativeRecognition.kRecGetSpellCorrection(ImGearRecOutputManager.engineHandle, out settingValue);
				RecognitionErrors.ThrowOnError(errorCode);

				return (settingValue != 0);
			}
			set
			{
				// Boolean settings are passed as all bits set (~0, that is -1) for true and 0 for
				// false; getters treat any non-zero value as true.
				int errorCode = NativeRecognition.kRecSetSpellCorrection(ImGearRecOutputManager.engineHandle, value ? (~0) : 0);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Specifies the decomposition method to use during recognition.
		/// </summary>
		/// <value>
		/// <p>
		/// <code>ImGearRecDecompositionMethod</code> determines which 
		/// main decomposition method to use during recognition. Three
		/// options are available: 
		/// </p>
		/// <list type="bullet">
		/// <item>
		/// <p>
		/// <code>STANDARD</code>: The standard decomposition method is 
		/// used. It is a conventional decomposition method that works 
		/// well with any type of document. This is the default.
		/// </p>
		/// </item>
		/// <item>
		/// <p>
		/// <code>CHARACTERIZED</code>: The characterized decomposition 
		/// method is used. It is an advanced decomposition method with
		/// regressive analysis. The characterized decomposition is disabled
		/// in cases in which there is tables or forms. This method permits 
		/// a reduction in a number of unrecognized characters and 
		/// improvements in recognition quality. 
		/// </p>
		/// </item>
		/// <item>
		/// <p>
		/// <code>AUTO</code>: The decomposition method is automatically 
		/// chosen based on the presence of tables or forms. Standard
		/// decomposition is used when there is no table. Characterized
		/// decomposition for the first half of the page, and the standard
		/// for the second half is used when there is a table.
		/// </p>
		/// </item>
		/// </list>
		/// <p>
		/// Using <code>AUTO</code> allows the system to automatically chose
		/// the appropriate decomposition method based on the presence (or
		/// absence) of tables.
		/// </p>
		/// </value>
		public ImGearRecDecompositionMethod DecompMethod
		{
			get
			{
				// The initial AUTO only satisfies definite assignment; the engine's out value
				// replaces it.
				ImGearRecDecompositionMethod val=ImGearRecDecompositionMethod.AUTO;
				int errorCode = NativeRecognition.kRecGetDecompMethod(ImGearRecOutputManager.engineHandle, out val);
				RecognitionErrors.ThrowOnError(errorCode);

				return val;
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetDecompMethod(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Enables or disables the detection of non-gridded tables with
		/// characterized decomposition.
		/// </summary>
		/// <value>
		/// <p>
		/// This setting decides whether to detect underlines in cells of a
		/// table. Determines whether or not tables that have underlines but
		/// no vertical lines will be detected or not during decomposition.
		/// The default value is <b>false</b>, which gives optimum performance.
		/// </p>
		/// </value>
		public bool DecompDetectNongriddedTablesEnabled 
		{
			get 
			{
				int settingValue=0;
				int errorCode = NativeRecognition.kRecGetNongriddedTableDetect(ImGearRecOutputManager.engineHandle, out settingValue);
				RecognitionErrors.ThrowOnError(errorCode);

				return (settingValue != 0);
			}
			set 
			{
				int errorCode = NativeRecognition.kRecSetNongriddedTableDetect(ImGearRecOutputManager.engineHandle, value ? ~0 : 0);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Specifies if the input image consists of a single column of text
		/// or multiple columns of text.
		/// </summary>
		/// <value>
		/// <p>
		/// The default value of this setting is <b>false</b>, which means that
		/// the input image consists of multiple columns, rather than one column
		/// of text. This is the default.  When set to <b>true</b>, ImageGear
		/// can significantly speed up the recognition process.
		/// </p>
		/// </value>
		/// <remarks>
		/// <p>
		/// Performance is increased since this method specifically looks
		/// for text blocks (both horizontally and vertically). Set the option
		/// to <code>true</code> only when your document contains one column 
		/// with no columns of figures or text at the left or right.
		/// </p>
		/// </remarks>
		public bool DecompSingleColumnModeEnabled 
		{
			get 
			{
				int settingValue=0;
				int errorCode = NativeRecognition.kRecGetForceSingleColumn(ImGearRecOutputManager.engineHandle, out settingValue);
				RecognitionErrors.ThrowOnError(errorCode);

				return (settingValue != 0);
			}
			set 
			{
				int errorCode = NativeRecognition.kRecSetForceSingleColumn(ImGearRecOutputManager.engineHandle, value ? ~0 : 0);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets or sets the default filling method that is used for
		///   recognition.
		/// </summary>
		public ImGearRecFillingMethod DefaultFillingMethod
		{
			get
			{
				ImGearRecFillingMethod fillingMethod;
				int errorCode = NativeRecognition.kRecGetDefaultFillingMethod(ImGearRecOutputManager.engineHandle, out fillingMethod);
				RecognitionErrors.ThrowOnError(errorCode);

				return fillingMethod;
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetDefaultFillingMethod(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets or sets the preprocessing filter that is used for recognition.
		/// </summary>
		public ImGearRecFilter DefaultFilter
		{
			get
			{
				ImGearRecFilter filter;
				int errorCode = NativeRecognition.kRecGetDefaultFilter(ImGearRecOutputManager.engineHandle, out filter);
				RecognitionErrors.ThrowOnError(errorCode);

				return filter;
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetDefaultFilter(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Sets the current preprocessing filter to the user specified 
		/// string.
		/// </summary>
		/// <value>
		/// <p>
		/// This setting sets the current preprocessing filter to the user 
		/// specified string. 
		/// </p>
		/// </value>
		public string FilterPlus
		{	
			get
			{
				// The engine writes at most Capacity characters, so a filter string longer than
				// 256 is cut to what the buffer holds.
				StringBuilder filters=new StringBuilder(256);
				int errorCode = NativeRecognition.kRecGetFilterPlus(ImGearRecOutputManager.engineHandle, filters, filters.Capacity);
				RecognitionErrors.ThrowOnError(errorCode);

				return filters.ToString();
			}

			set
			{
				int errorCode = NativeRecognition.kRecSetFilterPlus(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Gets or sets the recognition language.
		/// </summary>
		/// <value>
		/// <p>
		/// This setting sets the recognition language(s) to the user specified 
		/// string.
		/// </p>
		/// </value>
		public string LanguagesPlus
		{	
			get
			{
				// The 256-character buffer caps the returned language string in the same way as
				// FilterPlus.
				StringBuilder Languages=new StringBuilder(256);
				int errorCode = NativeRecognition.kRecGetLanguagesPlus(ImGearRecOutputManager.engineHandle, Languages, Languages.Capacity);
				RecognitionErrors.ThrowOnError(errorCode);

				return Languages.ToString();
			}

			set
			{
				int errorCode = NativeRecognition.kRecSetLanguagesPlus(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Gets current recognition languages
		/// </summary>
		public ImGearRecRecognitionLanguageEnabled LanguageEnabled
		{
			get
			{
				return _LanguageEnabled;
			}
		}
		
		/// <summary>
		///   Enables or disables the use of spell-checking during postprocessing
		///   to correct errors.
		/// </summary>
		public bool SpellingEnabled
		{
			get
			{
				int settingValue;
				int errorCode = NativeRecognition.kRecGetSpell(ImGearRecOutputManager.engineHandle, out settingValue);
				RecognitionErrors.ThrowOnError(errorCode);
				return (settingValue != 0);
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetSpell(ImGearRecOutputManager.engineHandle, value ? ~0 : 0);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets or sets the language to use for spell-checking operations.
		/// </summary>
		/// <exception cref="ImGearException">The specified language is not supported by ImageGear.</exception>
		public ImGearRecLanguage SpellingLanguage
		{
			get
			{
				ImGearRecLanguage language;
				int errorCode = NativeRecognition.kRecGetSpellLanguage(ImGearRecOutputManager.engineHandle, out language);
				RecognitionErrors.ThrowOnError(errorCode);

				// catch any issues with the current language (like an 
				// unsupported language).
				if ( (int)language > (int)ImGearRecLanguage.VIETNAMESE ||
					(int)language < (int)ImGearRecLanguage.AUTO)
					language = ImGearRecLanguage.NO;

				return language;
			}
			set
			{
				if ( (int)value > (int)ImGearRecLanguage.VIETNAMESE ||
					(int)value < (int)ImGearRecLanguage.AUTO)
				{
					// ThrowError is expected to throw; the return after it keeps an out-of-range
					// value from reaching the engine if it does not.
					ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, 
						"Unsupported language");
					return;
				}
				int errorCode = NativeRecognition.kRecSetSpellLanguage(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets a collection of languages supported by ImageGear for
		///   spell-checking operations.
		/// </summary>
		public System.Collections.ObjectModel.ReadOnlyCollection<ImGearRecLanguage> SpellingLanguages
		{
			get
			{
				// A new read-only wrapper is built on each call, but it views the same list, so
				// callers cannot change it yet see its current contents.
				return new System.Collections.ObjectModel.ReadOnlyCollection<ImGearRecLanguage>(_SpellingLanguages);
			}
		}

		/// <summary>
		///   Gets or sets the recognition quality/speed trade-off setting.
		/// </summary>
		public ImGearRecTradeoff Tradeoff
		{
			get
			{
				ImGearRecTradeoff tradeoff;
				int errorCode = NativeRecognition.kRecGetRMTradeoff(ImGearRecOutputManager.engineHandle, out tradeoff);
				RecognitionErrors.ThrowOnError(errorCode);

				return tradeoff;
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetRMTradeoff(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets or sets filename for module training file.
		/// </summary>
		public string TrainingFilename
		{
			get
			{
				// The training file name is limited to 256 characters by this buffer.
				StringBuilder filename = new StringBuilder(256);
				int errorCode = NativeRecognition.kRecGetTrainingFileName(ImGearRecOutputManager.engineHandle, filename, filename.Capacity);
				RecognitionErrors.ThrowOnError(errorCode);

				return filename.ToString();
			}
			set
			{
				int errorCode = NativeRecognition.kRecSetTrainingFileName(ImGearRecOutputManager.engineHandle, value);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		///   Gets the collection of user dictionaries.
		/// </summary>
		public ImGearRecUserDictionary UserDictionary
		{
			get
			{
				return  _UserDictionary;
			}
		}

		/// <summary>
		///   Gets or sets the path to the user-defined vertical dictionary.
		/// </summary>
		public string VerticalDictionary
		{
			get
			{
				// Only one dictionary is asked for (count 1), so a name longer than 64 characters
				// is cut to the buffer; pos is not used.
				StringBuilder fileName = new StringBuilder(64);
				int pos = 0;
				int errorCode = NativeRecognition.kRecGetVerticalDictionaries(ImGearRecOutputManager.engineHandle, fileName, 1, out pos);
				RecognitionErrors.ThrowOnError(errorCode);

				return fileName.ToString();
			}
			set
			{
				// Passing a count of 1 replaces the engine's vertical dictionaries with just this
				// one path.
				int errorCode = NativeRecognition.kRecSetVerticalDictionaries(ImGearRecOutputManager.engineHandle, value, 1);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}
	}

	/// <summary>
	///   This class provides access to the list of languages that should
	///   be used for the recognition.
	/// </summary>
	public sealed class ImGearRecRecognitionLanguageEnabled
	{
		internal ImGearRecRecognitionLanguageEnabled()
		{
		}

		/// <summary>
		/// Indexer allows to enable/disable languages that should be used by recognition engine.
		/// </summary>
		/// <remarks>
		/// Returns <see langword="false"/> on index out of range.
		/// </remarks>
		public bool this[ImGearRecLanguage index]
		{
			get
			{
				// Indices below zero or above VIETNAMESE read as disabled instead of throwing.
				if ((int)index < 0 || (int)index > (int)ImGearRecLanguage.VIETNAMESE)
						return false;

				// The engine fills one int per language, so the buffer is sized by the number of
				// enum members; this assumes the enum values run from zero without gaps.
				int [] buffer = new int[ System.Enum.GetValues(typeof(ImGearRecLanguage)).Length];
				int errorCode = NativeRecognition.kRecGetLanguages(ImGearRecOutputManager.engineHandle, buffer);
				RecognitionErrors.ThrowOnError(errorCode);

				return (buffer[(int)index] !=0);
			}
			set
			{
				// Only negative indices are ignored here, so an index past the buffer size throws
				// IndexOutOfRangeException.
				if ((int)index < 0)
					return;

				// The current set is read first so that changing one language leaves the others as
				// they were.
				int[] buffer = new int[ System.Enum.GetValues(typeof(ImGearRecLanguage)).Length];
				int errorCode = NativeRecognition.kRecGetLanguages(ImGearRecOutputManager.engineHandle, buffer);
				RecognitionErrors.ThrowOnError(errorCode);

				buffer[(int)index] = value ? 1 : 0;
				errorCode = NativeRecognition.kRecSetLanguages(ImGearRecOutputManager.engineHandle, buffer);
				RecognitionErrors.ThrowOnError(errorCode);
			}
		}

		/// <summary>
		/// Disables all the recognition languages.
		/// </summary>
		public void DisableAll()
		{
			// A fresh int array is all zeros, which switches every language off in a single call.
			int [] arr = new int[ System.Enum.GetValues(typeof(ImGearRecLanguage)).Length];
			int errorCode = NativeRecognition.kRecSetLanguages(ImGearRecOutputManager.engineHandle, arr);
			RecognitionErrors.ThrowOnError(errorCode);
		}
	}
}
