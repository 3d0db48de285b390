using System;
using ImageGear.Core;

namespace ImageGear.Recognition
{
	/// <summary>
	/// A single recognition zone
	/// </summary>
	public sealed class ImGearRecZone
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------
        private IImGearRectangle mRect = new ImGearRectangle();
		private ImGearRecFillingMethod mFillingMethod;
		private ImGearRecRecognitionModule mRecognitionModule;
		private ImGearRecFilter mFilter;
		private ImGearRecZoneType mZoneType;
		private ImGearRecZoneCheckingFlags mZoneChecking;
		private object mUserData = null;
		private string mUserDictionarySection = null;
		private ImGearRecCheckWordEventHandler mCheckWord = null;

		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------
		
		/// <summary>
		/// Zone rectangle
		/// </summary>
		public IImGearRectangle Rect
		{
			get
			{
				return mRect;
			}
		}
		
		/// <summary>
		/// Filling method
		/// </summary>
		public ImGearRecFillingMethod FillingMethod
		{
			get
			{
				return mFillingMethod;
			}
			set
			{
				mFillingMethod = value;
			}
		}

		/// <summary>
		/// Recognition module
		/// </summary>
		public ImGearRecRecognitionModule RecognitionModule
		{
			get
			{
				return mRecognitionModule;
			}
			set
			{
				mRecognitionModule = value;
			}
		}
		
		/// <summary>
		/// Filter
		/// </summary>
		public ImGearRecFilter Filter
		{
			get
			{
				return mFilter;
			}
			set
			{
				mFilter = value;
			}
		}

		/// <summary>
		/// Zone kind
		/// </summary>
		public ImGearRecZoneType Type
		{
			get
			{
				return mZoneType;
			}
			set
			{
				mZoneType = value;
			}
		}

		/// <summary>
		/// Zone checking flags
		/// </summary>
		public ImGearRecZoneCheckingFlags Checking
		{
			get
			{
				return mZoneChecking;
			}
			set
			{
				mZoneChecking = value;
			}
		}

		/// <summary>
		/// Zone user dictionary section
		/// </summary>
		public string UserDictionarySection
		{
			get
			{
				return mUserDictionarySection;
			}
			set
			{
				mUserDictionarySection = value;
			}
		}
        
		/// <summary>
		/// Occurs when checkword is called.
		/// </summary>
		public event ImGearRecCheckWordEventHandler CheckWord
		{
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                mCheckWord += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                mCheckWord -= value;
            }
		}

		/// <summary>
		/// Zone user data
		/// </summary>
		public object UserData
		{
			get
			{
				return mUserData;
			}
			set
			{
				mUserData = value;
			}
		}

		public ImGearRecZone()
		{
		}

		public ImGearRecZone( ImGearRecFillingMethod fillingMethod, ImGearRecRecognitionModule recognitionModule )
		{
			this.FillingMethod = fillingMethod;
			this.RecognitionModule = recognitionModule;
		}

		public bool CheckWordIsUsed
		{
			get
			{
				return ( mCheckWord != null );
			}
		}

		// This is a callback called from ImGearRecZoneCollection. It's used
		// to bounces the event to the one connected to this zone through the
		// event API.
		internal void RaiseCheckWord( ImGearRecCheckWordEventArgs eventArgs )
		{
			if ( mCheckWord != null )
				mCheckWord( this, eventArgs );
		}

		/// <summary>
		/// Clears any callback associated with this object
		/// </summary>
		public void ClearCheckWord()
		{
			mCheckWord = null;
		}
	}
}
