using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	///   Statistics for recognized events.
	/// </summary>
	/// <remarks>
	///   Represents statistics for recognized events.
	/// </remarks>
	public sealed class ImGearRecStatistics
	{
		int _modulCharCount = 0; ///<summary>Character count currently in memory.</summary>
		int _recDecompTime = 0; ///<summary>Time required to decompose this page.</summary>
		int _recPreProTime = 0; ///<summary>Time required to preprocess this page.</summary>
		int _recReadingTime = 0; ///<summary>Time required to read this page.</summary>
		int _recRecognitionTime = 0; ///<summary>Time required to recognize this page.</summary>
		int _rejectedCHRCount = 0; ///<summary>Characters rejected (failed) recognition.</summary>
		int _wordCount = 0; ///<summary>Word count in memnory.</summary>

		internal ImGearRecStatistics()
		{
		}

		/// <summary>
		/// Copies the engine's current statistics into these fields; each call replaces every
		/// value.
		/// </summary>
		internal void LoadStatistics()
		{
			STATISTIC statistics = new STATISTIC();
			int errorCode = NativeRecognition.kRecGetStatistics(ImGearRecOutputManager.engineHandle, ref statistics);
			RecognitionErrors.ThrowOnError(errorCode);

			_modulCharCount = statistics.iChrNumber;
			_recDecompTime = statistics.iDecompTime;
			_recPreProTime = statistics.iPreprocTime;
			_recReadingTime = statistics.iReadingTime;
			_recRecognitionTime = statistics.iRecognitionTime;
			_rejectedCHRCount = statistics.iChrRejected;
			_wordCount = statistics.iWordNumber;
		}

		/// <summary>
		///   Gets the character count currently in memory.
		/// </summary>
		public int CharCount
		{
			get
			{
				return _modulCharCount;
			}
		}

		/// <summary>
		///   Gets the time required to decompose this page.
		/// </summary>
		public int DecompTime
		{
			get
			{
				return _recDecompTime;
			}
		}

		/// <summary>
		///   Gets the time required to preprocess this page.
		/// </summary>
		public int PreProcTime
		{
			get
			{
				return _recPreProTime;
			}
		}

		/// <summary>
		///   Gets the time required to read (process) this page.
		/// </summary>
		public int ReadTime
		{
			get
			{
				return _recReadingTime;
			}
		}

		/// <summary>
		///   Gets the time required to recognize this page.
		/// </summary>
		public int RecognitionTime
		{
			get
			{
				return _recRecognitionTime;
			}
		}

		/// <summary>
		///   Gets the number of characters rejected (failed recognition).
		/// </summary>
		public int RejectedCharCount
		{
			get
			{
				return _rejectedCHRCount;
			}
		}

		/// <summary>
		///   Gets the word count loaded into memory.
		/// </summary>
		/// <remarks>
		///   Number of words loaded into memory.
		/// </remarks>
		public int WordCount
		{
			get
			{
				return _wordCount;
			}
		}
	}
}
