using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// Collection of zones for a recognition page
	/// </summary>
	public sealed class ImGearRecZoneCollection
	{
		private readonly ImGearRecognition mParent;
		private ImGearRecPage mParentPage = null;
		private CheckWordCallback mDocument = null;
		private ArrayList mZones = new ArrayList();

		internal ImGearRecZoneCollection(ImGearRecognition parent)
		{
			mParent = parent;
		}

		internal ImGearRecPage ParentPage
		{
			set
			{
				mParentPage = value;
			}
		}
        

		internal void RefreshZones()
		{
			LoadZones( ImGearRecFillingMethod.DEFAULT);
		}

		// fill in the local array with zone information from the native image.
		internal void LoadZones( ImGearRecFillingMethod forcedMethod )
		{
            mZones.Clear();
			int err;
			int min_num;

            // Get a list of zones
			err = NativeRecognition.kRecGetZoneCount( mParentPage.ImageHandle, out min_num );
			RecognitionErrors.ThrowOnError(err);
			if ( min_num == 0 )
			{
				err = NativeRecognition.kRecCopyOCRZones(mParentPage.ImageHandle);
				RecognitionErrors.ThrowOnError(err);
				// Get a list of zones
				err = NativeRecognition.kRecGetZoneCount( mParentPage.ImageHandle, out min_num );
				RecognitionErrors.ThrowOnError(err);
			}

			ZONE zone = new ZONE();
			// Fill in zoneRecords array
			for ( int i = 0; i < min_num; i++ )
			{
                // Get the zone properties
                err = NativeRecognition.kRecGetZoneInfo(mParentPage.ImageHandle, IMAGINDEX.II_CURRENT, ref zone, i);
				RecognitionErrors.ThrowOnError(err);

				// Make a local zone for this native zone
				ImGearRecZone thisRecZone = new ImGearRecZone();
				RecognitionErrors.FromNativeRect( ref zone.rectBBox, thisRecZone.Rect );

				// set properties
				thisRecZone.Type = zone.zoneType;

				thisRecZone.Checking = (ImGearRecZoneCheckingFlags)(int)zone.chk_control;
				thisRecZone.FillingMethod = Enum.IsDefined(typeof(ImGearRecFillingMethod), zone.fm) ? zone.fm :forcedMethod;

				thisRecZone.RecognitionModule = Enum.IsDefined(typeof(ImGearRecRecognitionModule), zone.rm) ? zone.rm : default(ImGearRecRecognitionModule);

				thisRecZone.Filter = zone.filter;
				thisRecZone.UserDictionarySection = zone.chk_sect;

				mZones.Add( thisRecZone );
			}
		}

		internal int HandleCheckWord( int index, string word, out ImGearRecCheckWordOpinion opinion, IntPtr privateData )
		{
			// Defaults to unresolved
			opinion = ImGearRecCheckWordOpinion.UNRESOLVED;

			// No zone?
			if ( index >= mZones.Count )
			{
				return 0; // REC_OK
			}
            
			// Call zone's checkword
			ImGearRecCheckWordEventArgs eventArgs = new ImGearRecCheckWordEventArgs( word );
			((ImGearRecZone)mZones[index]).RaiseCheckWord( eventArgs );
			opinion = eventArgs.Opinion;
			return 0; // REC_OK
		}

		/// <summary>
		/// Makes an empty zone rectangle cover the whole image.
		/// </summary>
		internal void FillDefaultRect( ImGearRecZone zone )
		{
			if( zone.Rect.Left == 0 && zone.Rect.Top == 0 && zone.Rect.Right == 0 && zone.Rect.Bottom == 0 )
			{
				zone.Rect.Right = mParentPage.Image.Width - 1;
				zone.Rect.Bottom = mParentPage.Image.Height - 1;
			}
		}

		/// <summary>
		/// Sends the current zones to the recognition engine.
		/// </summary>
		internal void SaveZones()
		{
			int err = NativeRecognition.kRecDeleteAllZones(mParentPage.ImageHandle);
            RecognitionErrors.ThrowOnError(err);

			// Create the native zone entries
			ZONE zone = new ZONE();
			mDocument = null;
			for ( int i = 0; i < mZones.Count; i++ )
			{
				ImGearRecZone thisZone = (ImGearRecZone)mZones[i];
				// Make sure the zone is valid
				FillDefaultRect( thisZone );
				// Transfer to native zone
				RecognitionErrors.ToNativeRect( thisZone.Rect, ref zone.rectBBox );
				// Copy from our local zone back to the native zone
				zone.zoneType = thisZone.Type;
				zone.chk_control = (uint)thisZone.Checking;
				zone.fm = thisZone.FillingMethod;
				zone.rm = thisZone.RecognitionModule;
				zone.filter = thisZone.Filter;
				zone.chk_sect = thisZone.UserDictionarySection;
				// Is there a checkword?
				if ( !thisZone.CheckWordIsUsed )
				{
					zone.chk_fn = null;
				}
				else
				{
					// Callback
					if ( mDocument == null ) 
                        mDocument = new CheckWordCallback( this.HandleCheckWord );
					zone.chk_fn = mDocument;
				}

                err = NativeRecognition.kRecInsertZone(mParentPage.ImageHandle, IMAGINDEX.II_CURRENT, ref zone, i);

				RecognitionErrors.ThrowOnError(err);
			};
		}

        internal IGRecFeatures GetFeatures()
        {
            IGRecFeatures features = IGRecFeatures.NONE;
            foreach ( ImGearRecZone zone in mZones )
            {
                features |= RecognitionLicensing.GetFeaturesForRecognitionModule( zone.RecognitionModule );
                features |= RecognitionLicensing.GetFeaturesForFillingMethod( zone.FillingMethod );
            }
            return features;
        }
		
		// ---------------------------------------------------------------------
		// Collection Methods
		// ---------------------------------------------------------------------

		/// <summary>
		/// Implements the index accessor for the zone collection.
		/// </summary>
		public ImGearRecZone this[int index]
		{
			get
			{
				return (ImGearRecZone)mZones[index]; 
			}
		}

		/// <summary>
		/// Returns the number of zones in the zone collection.
		/// </summary>
		public int Count
		{
			get
			{
				return mZones.Count;
			}
		}

		/// <summary>
		/// Clears the zone collection.
		/// </summary>
		public void Clear()
		{
			mZones.Clear();
		}

		/// <summary>
		/// Adds a zone to the zone collection.
		/// </summary>
		/// <param name="zone" type="ImGearRecZone">
		///     <para>
		///         Zone to be added to the zone collection.
		///     </para>
		/// </param>
		public void Add( ImGearRecZone zone )
		{
			mZones.Add( zone );
		}

		/// <summary>
		/// Inserts a zone into the zone collection.
		/// </summary>
		/// <param name="index" type="int">
		///     <para>
		///         Index where zone should be placed in collection.
		///     </para>
		/// </param>
		/// <param name="zone" type="ImGearRecZone">
		///     <para>
		///         Zone to be inserted into the zone collection.
		///     </para>
		/// </param>
		public void Insert( int index, ImGearRecZone zone )
		{
			mZones.Insert( index, zone );
		}

		/// <summary>
		/// Removes a zone at the given index.
		/// </summary>
		/// <param name="index" type="int">
		///     <para>
		///        Index of zone in collection to be removed.
		///     </para>
		/// </param>
		public void RemoveAt( int index )
		{
			mZones.RemoveAt( index );
		}

		/// <summary>
		/// Removes a zone from the zone collection.
		/// </summary>
		/// <param name="zone" type="ImGearRecZone">
		///     <para>
		///         Zone to be removed from zone collection.
		///     </para>
		/// </param>
		public void Remove( ImGearRecZone zone )
		{
			mZones.Remove( zone );
		}

		/// <summary>
		/// Detects the filling method of the zones in the image
		/// </summary>
		public void DetectFillingMethod()
		{
			// Make sure the native data is synced with our local array
			SaveZones();
	
			try
			{
				mParent.SetProgressCallback( true );
				int err = NativeRecognition.kRecDetectFillingMethod(ImGearRecOutputManager.engineHandle, mParentPage.ImageHandle, IntPtr.Zero);
				RecognitionErrors.ThrowOnError(err);
			}
			finally
			{
				mParent.SetProgressCallback( false );
			}

            // get back the zones with their detected filling methods, keeping the caller's zone
            // objects (their check-word handlers and user data) where there were some
			ArrayList oldZones = new ArrayList(mZones);
			RefreshZones();
			for (int i = 0; i < oldZones.Count && i < mZones.Count; i++)
			{
				((ImGearRecZone)oldZones[i]).FillingMethod = ((ImGearRecZone)mZones[i]).FillingMethod;
				mZones[i] = oldZones[i];
			}
		}

        public void Locate()
        {
            RecognitionErrors.LogMessage("Locating zones");
            try
            {
                mParent.SetProgressCallback(true);
                int err = NativeRecognition.kRecDeleteAllZones(this.mParentPage.ImageHandle);
                RecognitionErrors.ThrowOnError(err);
                err = NativeRecognition.kRecLocateZones(ImGearRecOutputManager.engineHandle, this.mParentPage.ImageHandle);
                RecognitionErrors.ThrowOnError(err);
                err = NativeRecognition.kRecCopyOCRZones(this.mParentPage.ImageHandle);
                RecognitionErrors.ThrowOnError(err);
            }
            finally
            {
                mParent.SetProgressCallback(false);
            }
            RecognitionErrors.LogMessage("Zone locating complete");
            RefreshZones();
        }

        /// <summary>
        /// Locates zones in the given rectangle of the image.
        /// </summary>
        /// <param name="rect" type="ImGearRectangle">
        ///     <para>
        ///         Portion of the image to locate zones in.
        ///     </para>
        /// </param>
        public void Locate(ImGearRectangle rect)
        {
            // Remove the existing zones
            int retval = NativeRecognition.kRecDeleteAllZones(mParentPage.ImageHandle);
            RecognitionErrors.ThrowOnError(retval);

            // Crop the zone to fit in the image
            ImGearRectangle imageRect = new ImGearRectangle(mParentPage.Image.Width, mParentPage.Image.Height);
            imageRect.Intersect(rect);

            // Move into zone record
            ZONE zone = new ZONE();
            NativeRecognition.kRecInitZone(ref zone);
            zone.zoneType = ImGearRecZoneType.Picture;
            RecognitionErrors.ToNativeRect(imageRect, ref zone.rectBBox);

            // Setup the zone
            retval = NativeRecognition.kRecInsertZone(mParentPage.ImageHandle, IMAGINDEX.II_CURRENT, ref zone, 0);
            RecognitionErrors.ThrowOnError(retval);

            // Call Locate to fill in the zones in that zone
            retval = NativeRecognition.kRecLocateZones(ImGearRecOutputManager.engineHandle, mParentPage.ImageHandle);
            RecognitionErrors.ThrowOnError(retval);

            // get back the zones found by detect
            retval = NativeRecognition.kRecCopyOCRZones(mParentPage.ImageHandle);
            RecognitionErrors.ThrowOnError(retval);

            // get back the zones found by detect
            RefreshZones();
        }

		/// <summary>
		/// Loads zones from a file to the image.
		/// </summary>
		/// <param name="path" type="string">
		///     <para>
		///         Path of file to be loaded.
		///     </para>
		/// </param>
		public void LoadFromFile(string path)
		{
            int retval = NativeRecognition.kRecLoadZones(mParentPage.ImageHandle, path);
			RecognitionErrors.ThrowOnError( retval );

			LoadZones( ImGearRecFillingMethod.NO_OCR);
		}

		/// <summary>
		/// Saves zones from the image to a file.
		/// </summary>
		/// <param name="path" type="string">
		///     <para>
		///         Path of file to be saved.
		///     </para>
		/// </param>
		public void SaveToFile(string path)
		{
			SaveZones();
            int retval = NativeRecognition.kRecSaveZones(mParentPage.ImageHandle, path);
			RecognitionErrors.ThrowOnError( retval );
		}
	}
}
