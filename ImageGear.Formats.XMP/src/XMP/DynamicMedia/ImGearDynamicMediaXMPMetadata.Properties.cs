using System;
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.Formats.XMP.DynamicMedia
{
	/// <summary>
	/// Defines the ImGearDynamicMediaXMPMetadata class which represents the ImageGear XMP Dynamic Media SDK object.
	/// </summary>
	public partial class ImGearDynamicMediaXMPMetadata : ImGearXMPFormatMetadata
	{
		/// <summary>
		/// Namespace URI that doubles as the child node name. From and Assign look up and remove
		/// children by this exact string, and the structure helpers pass it to GetNamespacePrefix.
		/// </summary>
		private static string s_NS = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
		/// <summary>
		/// Prefix written with Markers and ContributedMedia. The structure helpers instead fall
		/// back to their own literal "xmpDM" when no prefix is registered for the namespace.
		/// </summary>
		private static string s_DefPrefix = "xmpDM";

		/// <summary>
		/// Gets the namespace associated with this object.
		/// </summary>
		/// <value>The namespace associated with this object.</value>
		internal override string NamespaceURI
		{
			get
			{
				return s_NS;
			}
		}

		/// <summary>
		/// Gets the prefix associated with this namespace.
		/// </summary>
		/// <value>The prefix associated with this namespace.</value>
		internal override string DefaultNamespacePrefix
		{
			get
			{
				return s_DefPrefix;
			}
		}

		/// <summary>
		/// Initializes a new instance of the ImGearDynamicMediaXMPMetadata class from the specified value.
		/// </summary>
		/// <param name="value">The ImGearMetadataTree that defines the XMP data.</param>
		internal ImGearDynamicMediaXMPMetadata(ImGearMetadataTree value)
			: base(value)
		{
		}

		/// <summary>
		/// Returns the registered accessor for the given metadata object, or null if not found or not supported.
		/// </summary>
		/// <param name="metadata">The object which contains the metadata (must be elevated to ImGearMetadataTreeRoot).</param>
		internal static ImGearDynamicMediaXMPMetadata From(ImGearMetadataTree metadata)
		{
			ImGearMetadataTree tree;
			// Only the first child whose name equals the namespace URI is used. Returns null when
			// the tree has no Dynamic Media node, so callers must check.
			if ((tree = metadata.Children.GetTree(s_NS)) != null)
			{
				// The accessor is cached on the node (ExtraData). A cached object of any other type is
				// replaced, so repeated calls on the same tree return the same instance.
				if (tree.ExtraData == null || !(tree.ExtraData is ImGearDynamicMediaXMPMetadata))
					tree.ExtraData = new ImGearDynamicMediaXMPMetadata(tree);
				return tree.ExtraData as ImGearDynamicMediaXMPMetadata;
			}
			else
				return null;
		}

		/// <summary>
		/// Assigns the registered accessor for the given metadata object, or null if not found or not supported.
		/// <param name="metadata">The object which contains the metadata (must be elevated to ImGearMetadataTree).</param>
		/// </summary>
		internal static void Assign(ImGearMetadataTree metadata, ImGearDynamicMediaXMPMetadata accessor)
		{
			// The accessor's node must be named with this namespace URI. Otherwise Assign would
			// attach a node that From could never find again.
			if (accessor != null && accessor.MetadataTree.Name != s_NS)
				ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Name of the metadata tree does not match the simplified accessor.");
			// Any existing Dynamic Media node is removed before the new one is added, so the
			// parent keeps at most one from this call. A null accessor only removes the existing
			// node.
			metadata.Children.Remove(s_NS);
			if (accessor != null)
				metadata.Children.Add(accessor.MetadataTree);
		}

        /// <summary>
        /// Constructor for ImGearDynamicMediaXMPMetadata class
        /// </summary>
        public ImGearDynamicMediaXMPMetadata()
        {
        }

		// Method which returns an ImGearXMPProjectLink from a metadata tree with a given root name.
		internal ImGearXMPProjectLink GetProjectLink(string s)
		{
			// The root name is whatever prefix the tree maps to the Dynamic Media URI. Field names
			// use the prefix for nsURI, which here is the same namespace.
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			// With no prefix registered for the namespace, field names fall back to the default
			// "xmpDM".
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
			// Null from FromStructure, such as when the property is absent, yields null rather
			// than an empty link.
			if (arr != null)
				return new ImGearXMPProjectLink(arr);
			else
				return null;
		}

		// Method accepts an ImGearXMPProjectLink value and assigns it, with a root name, to a given metadata tree.
		internal void SetProjectLink(string s, ImGearXMPProjectLink value)
		{
			// A null value passes a null array to ToStructure, the same as a structure whose
			// GetValues returns null.
			NameAndValue[] arr = value == null ? null : value.GetValues();
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			SaveNameAndValuesBy(rootName, s, nsPrefix, "http://ns.adobe.com/xmp/1.0/DynamicMedia/", arr);
		}

		// Method which returns an ImGearXMPTime from a metadata tree with a given root name.
		internal ImGearXMPTime GetTime(string s)
		{
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			// Same lookup as GetProjectLink; only the wrapper type differs.
			NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
			if (arr != null)
				return new ImGearXMPTime(arr);
			else
				return null;
		}

		// Method accepts an ImGearXMPTime value and assigns it, with a root name, to a given metadata tree.
		internal void SetTime(string s, ImGearXMPTime value)
		{
			NameAndValue[] arr = value == null ? null : value.GetValues();
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			SaveNameAndValuesBy(rootName, s, nsPrefix, "http://ns.adobe.com/xmp/1.0/DynamicMedia/", arr);
		}

		// Method which returns an ImGearXMPTimeScaleStretch from a metadata tree with a given root name.
		internal ImGearXMPTimeScaleStretch GetTimeScaleStretch(string s)
		{
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			// Same lookup as GetProjectLink; only the wrapper type differs.
			NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
			if (arr != null)
				return new ImGearXMPTimeScaleStretch(arr);
			else
				return null;
		}

		// Method accepts an ImGearXMPTimeScaleStretch value and assigns it, with a root name, to a given metadata tree.
		internal void SetTimeScaleStretch(string s, ImGearXMPTimeScaleStretch value)
		{
			NameAndValue[] arr = value == null ? null : value.GetValues();
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			SaveNameAndValuesBy(rootName, s, nsPrefix, "http://ns.adobe.com/xmp/1.0/DynamicMedia/", arr);
		}

		// Method which returns an ImGearXMPBeatSpliceStretch from a metadata tree with a given root name.
		internal ImGearXMPBeatSpliceStretch GetBeatSpliceStretch(string s)
		{
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			// Same lookup as GetProjectLink; only the wrapper type differs.
			NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
			if (arr != null)
				return new ImGearXMPBeatSpliceStretch(arr);
			else
				return null;
		}

		// Method accepts an ImGearXMPBeatSpliceStretch value and assigns it, with a root name, to a given metadata tree.
		internal void SetBeatSpliceStretch(string s, ImGearXMPBeatSpliceStretch value)
		{
			NameAndValue[] arr = value == null ? null : value.GetValues();
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xmp/1.0/DynamicMedia/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xmpDM";
			SaveNameAndValuesBy(rootName, s, nsPrefix, "http://ns.adobe.com/xmp/1.0/DynamicMedia/", arr);
		}


		// Method which returns an ImGearXMPColorant from a metadata tree with a given root name.
		internal ImGearXMPColorant GetColorant(string s)
		{
			// The root property sits in the Dynamic Media namespace, but the colorant's fields use
			// the xap/1.0/g namespace. Their prefix is resolved separately and defaults to "xapG".
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xap/1.0/g/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xapG";
			NameAndValue[] arr = ReadNameAndValuesBy(rootName, s, nsPrefix);
			if (arr != null)
				return new ImGearXMPColorant(arr);
			else
				return null;
		}

		// Method accepts an ImGearXMPColorant value and assigns it, with a root name, to a given metadata tree.
		internal void SetColorant(string s, ImGearXMPColorant value)
		{
			NameAndValue[] arr = value == null ? null : value.GetValues();
			string rootName = GetNamespacePrefix(s_NS);
			string nsURI = "http://ns.adobe.com/xap/1.0/g/";
			string nsPrefix = GetNamespacePrefix(nsURI);
			if (nsPrefix == null)
				nsPrefix = "xapG";
			// The namespace URI given here must match nsURI above, or the fields would be written
			// under a prefix bound to a different namespace.
			SaveNameAndValuesBy(rootName, s, nsPrefix, "http://ns.adobe.com/xap/1.0/g/", arr);
		}

		#region Methods

		// 9.3.1 Video
		/// <summary>
		/// Gets or sets the project reference.
		/// </summary>
		/// <value>The project reference.</value>
		public ImGearXMPProjectLink ProjectRef
		{
			// Stored as a structure rather than a simple value. The result is null when the
			// property is absent.
			get { return GetProjectLink("projectRef"); }
			set { SetProjectLink("projectRef", value); }
		}

		/// <summary>
		/// Gets or sets the video frame rate.
		/// </summary>
		/// <value>The video frame rate.</value>
		public ImGearXMPString VideoFrameRate
		{
			get { return GetString("videoFrameRate"); }
			set { SetValue("videoFrameRate", value); }
		}

		/// <summary>
		/// Gets or sets the video frame size.
		/// </summary>
		/// <value>The video frame size.</value>
		public ImGearXMPDimensions VideoFrameSize
		{
			get { return GetDimensions("videoFrameSize"); }
			set { SetValue("videoFrameSize", value); }
		}


		// 9.3.1.1 Pixel Aspect Ratio Model
		/// <summary>
		/// Gets or sets the video pixel aspect ratio.
		/// </summary>
		/// <value>The video pixel aspect ratio.</value>
		public ImGearXMPRational VideoPixelAspectRatio
		{
			get { return GetRational("videoPixelAspectRatio"); }
			set { SetValue("videoPixelAspectRatio", value); }
		}

		// 9.3.1.2 Pixel Depth Model
		/// <summary>
		/// Gets or sets the video pixel depth.
		/// </summary>
		/// <value>The video pixel depth.</value>
		public ImGearXMPString VideoPixelDepth
		{
			get { return GetString("videoPixelDepth"); }
			set { SetValue("videoPixelDepth", value); }
		}


		// 9.3.1.3 Color Space Model
		/// <summary>
		/// Gets or sets the video color space.
		/// </summary>
		/// <value>The video color space.</value>
		public ImGearXMPString VideoColorSpace
		{
			get { return GetString("videoColorSpace"); }
			set { SetValue("videoColorSpace", value); }
		}


		// 9.3.1.4 Alpha Model
		/// <summary>
		/// Gets or sets the video alpha mode.
		/// </summary>
		/// <value>The video alpha mode.</value>
		public ImGearXMPString VideoAlphaMode
		{
			get { return GetString("videoAlphaMode"); }
			set { SetValue("videoAlphaMode", value); }
		}

		/// <summary>
		/// Gets or sets the video alpha premultiple color.
		/// </summary>
		/// <value>The video premultiple color.</value>
		public ImGearXMPColorant VideoAlphaPremultipleColor
		{
			// Uses the colorant helpers, so its fields are written in the xap/1.0/g namespace, not
			// in xmpDM.
			get { return GetColorant("videoAlphaPremultipleColor"); }
			set { SetColorant("videoAlphaPremultipleColor", value); }
		}

		/// <summary>
		/// Gets or sets the video alpha unity is transparent.
		/// </summary>
		/// <value>The video unity is transparent.</value>
		public ImGearXMPBoolean VideoAlphaUnityIsTransparent
		{
			get { return GetBoolean("videoAlphaUnityIsTransparent"); }
			set { SetValue("videoAlphaUnityIsTransparent", value); }
		}


		// 9.3.1.5 Compressor Model
		/// <summary>
		/// Gets or sets the video compressor.
		/// </summary>
		/// <value>The video compressor.</value>
		public ImGearXMPString VideoCompressor
		{
			get { return GetString("videoCompressor"); }
			set { SetValue("videoCompressor", value); }
		}


		// 9.3.1.6 Field Order Model
		/// <summary>
		/// Gets or sets the video field order.
		/// </summary>
		/// <value>The video field order.</value>
		public ImGearXMPString VideoFieldOrder
		{
			get { return GetString("videoFieldOrder"); }
			set { SetValue("videoFieldOrder", value); }
		}


		// 9.3.2 Pulldown Model
		/// <summary>
		/// Gets or sets the pull down.
		/// </summary>
		/// <value>The pull down.</value>
		public ImGearXMPString PullDown
		{
			get { return GetString("pullDown"); }
			set { SetValue("pullDown", value); }
		}


		// 9.3.3 Audio
		/// <summary>
		/// Gets or sets the audio sample rate.
		/// </summary>
		/// <value>The audio sample rate.</value>
		public ImGearXMPInteger AudioSampleRate
		{
			get { return GetInteger("audioSampleRate"); }
			set { SetValue("audioSampleRate", value); }
		}

		/// <summary>
		/// Gets or sets the audio sample type.
		/// </summary>
		/// <value>The audio sample type.</value>
		public ImGearXMPString AudioSampleType
		{
			get { return GetString("audioSampleType"); }
			set { SetValue("audioSampleType", value); }
		}

		/// <summary>
		/// Gets or sets the type of the audio channel.
		/// </summary>
		/// <value>The type of the audio channel.</value>
		public ImGearXMPString AudioChannelType
		{
			get { return GetString("audioChannelType"); }
			set { SetValue("audioChannelType", value); }
		}

		/// <summary>
		/// Gets or sets the audio compressor.
		/// </summary>
		/// <value>The audio compressor.</value>
		public ImGearXMPString AudioCompressor
		{
			get { return GetString("audioCompressor"); }
			set { SetValue("audioCompressor", value); }
		}


		// 9.3.4 CD-Audio / DAT Compatibility Model
		/// <summary>
		/// Gets or sets the speaker placement.
		/// </summary>
		/// <value>The speaker placement.</value>
		public ImGearXMPString SpeakerPlacement
		{
			get { return GetString("speakerPlacement"); }
			set { SetValue("speakerPlacement", value); }
		}

		/// <summary>
		/// Gets or sets the file data rate.
		/// </summary>
		/// <value>The file data rate.</value>
		public ImGearXMPRational FileDataRate
		{
			get { return GetRational("fileDataRate"); }
			set { SetValue("fileDataRate", value); }
		}


		// 9.3.5 Shot Information
		/// <summary>
		/// Gets or sets the name of the tape.
		/// </summary>
		/// <value>The name of the tape.</value>
		public ImGearXMPString TapeName
		{
			get { return GetString("tapeName"); }
			set { SetValue("tapeName", value); }
		}

		/// <summary>
		/// Gets or sets the name of the alt tape.
		/// </summary>
		/// <value>The name of the alt tape.</value>
		public ImGearXMPString AltTapeName
		{
			get { return GetString("altTapeName"); }
			set { SetValue("altTapeName", value); }
		}

		/// <summary>
		/// Gets or sets the duration.
		/// </summary>
		/// <value>The duration.</value>
		public ImGearXMPTime Duration
		{
			// A structure with time fields. IntroTime, OutCue and RelativeTimeStamp use the same
			// helpers.
			get { return GetTime("duration"); }
			set { SetTime("duration", value); }
		}

		/// <summary>
		/// Gets or sets the scene.
		/// </summary>
		/// <value>The scene.</value>
		public ImGearXMPString Scene
		{
			get { return GetString("scene"); }
			set { SetValue("scene", value); }
		}

		/// <summary>
		/// Gets or sets the name of the shot.
		/// </summary>
		/// <value>The name of the shot.</value>
		public ImGearXMPString ShotName
		{
			get { return GetString("shotName"); }
			set { SetValue("shotName", value); }
		}

		/// <summary>
		/// Gets or sets the shot date.
		/// </summary>
		/// <value>The shot date.</value>
		public ImGearXMPDate ShotDate
		{
			get { return GetDate("shotDate"); }
			set { SetValue("shotDate", value); }
		}

		/// <summary>
		/// Gets or sets the shotlocation.
		/// </summary>
		/// <value>The shotlocation.</value>
		public ImGearXMPString Shotlocation
		{
			get { return GetString("shotlocation"); }
			set { SetValue("shotlocation", value); }
		}

		/// <summary>
		/// Gets or sets the log comment.
		/// </summary>
		/// <value>The log comment.</value>
		public ImGearXMPString LogComment
		{
			get { return GetString("logComment"); }
			set { SetValue("logComment", value); }
		}


		// 9.3.6 Composite Markers
		/// <summary>
		/// Sets the markers.
		/// </summary>
		/// <value>The markers ordered set.</value>
		public ImGearXMPSeq<ImGearXMPMarker> Markers
		{
			// Only a setter exists. It passes the xmpDM prefix and namespace explicitly instead of
			// resolving them from the tree.
			set { SaveArraysBy<ImGearXMPMarker>("markers", s_DefPrefix, s_NS, value); }
		}


		// 9.3.7 Non Destructive Projects
		/// <summary>
		/// Sets the contributed media.
		/// </summary>
		/// <value>The contributed media unordered set.</value>
		public ImGearXMPBag<ImGearXMPMedia> ContributedMedia
		{
			// Only a setter exists. Like Markers, it passes the prefix and namespace explicitly.
			set { SaveArraysBy<ImGearXMPMedia>("contributedMedia", s_DefPrefix, s_NS, value); }

		}


		// 9.3.8 Peak File Identification
		/// <summary>
		/// Sets the absolute peak audio file path.
		/// </summary>
		/// <value>The absolute peak audio file path.</value>
		public ImGearXMPString AbsPeakAudioFilePath
		{
			get { return GetString("absPeakAudioFilePath"); }
			set { SetValue("absPeakAudioFilePath", value); }
		}

		/// <summary>
		/// Sets the relative peak audio file path.
		/// </summary>
		/// <value>The relative peak audio file path.</value>
		public ImGearXMPString RelativePeakAudioFilePath
		{
			get { return GetString("relativePeakAudioFilePath"); }
			set { SetValue("relativePeakAudioFilePath", value); }
		}


		// 9.3.9 File Modification Date/Time Properties
		/// <summary>
		/// Sets the video mod date.
		/// </summary>
		/// <value>The video mod date.</value>
		public ImGearXMPDate VideoModDate
		{
			get { return GetDate("videoModDate"); }
			set { SetValue("videoModDate", value); }
		}

		/// <summary>
		/// Sets the audio mod date.
		/// </summary>
		/// <value>The audio mod date.</value>
		public ImGearXMPDate AudioModDate
		{
			get { return GetDate("audioModDate"); }
			set { SetValue("audioModDate", value); }
		}

		/// <summary>
		/// Sets the metadata mod date.
		/// </summary>
		/// <value>The metadata mod date.</value>
		public ImGearXMPDate MetadataModDate
		{
			get { return GetDate("metadataModDate"); }
			set { SetValue("metadataModDate", value); }
		}


		// 9.3.10 New Simple Properties
		/// <summary>
		/// Sets the artist.
		/// </summary>
		/// <value>The artist.</value>
		public ImGearXMPString Artist
		{
			get { return GetString("artist"); }
			set { SetValue("artist", value); }
		}

		/// <summary>
		/// Sets the album.
		/// </summary>
		/// <value>The album.</value>
		public ImGearXMPString Album
		{
			get { return GetString("album"); }
			set { SetValue("album", value); }
		}

		/// <summary>
		/// Sets the track number.
		/// </summary>
		/// <value>The track number.</value>
		public ImGearXMPInteger TrackNumber
		{
			get { return GetInteger("trackNumber"); }
			set { SetValue("trackNumber", value); }
		}

		/// <summary>
		/// Sets the genre.
		/// </summary>
		/// <value>The genre.</value>
		public ImGearXMPString Genre
		{
			get { return GetString("genre"); }
			set { SetValue("genre", value); }
		}

		/// <summary>
		/// Sets the copyright.
		/// </summary>
		/// <value>The copyright.</value>
		public ImGearXMPString Copyright
		{
			get { return GetString("copyright"); }
			set { SetValue("copyright", value); }
		}

		/// <summary>
		/// Sets the release date.
		/// </summary>
		/// <value>The release date.</value>
		public ImGearXMPDate ReleaseDate
		{
			get { return GetDate("releaseDate"); }
			set { SetValue("releaseDate", value); }
		}

		/// <summary>
		/// Sets the composer.
		/// </summary>
		/// <value>The composer.</value>
		public ImGearXMPString Composer
		{
			get { return GetString("composer"); }
			set { SetValue("composer", value); }
		}

		/// <summary>
		/// Sets the engineer.
		/// </summary>
		/// <value>The engineer.</value>
		public ImGearXMPString Engineer
		{
			get { return GetString("engineer"); }
			set { SetValue("engineer", value); }
		}

		/// <summary>
		/// Gets or sets the tempo.
		/// </summary>
		/// <value>The tempo.</value>
		public ImGearXMPReal Tempo
		{
			get { return GetReal("tempo"); }
			set { SetValue("tempo", value); }
		}

		/// <summary>
		/// Sets the instrument.
		/// </summary>
		/// <value>The instrument.</value>
		public ImGearXMPString Instrument
		{
			get { return GetString("instrument"); }
			set { SetValue("instrument", value); }
		}

		/// <summary>
		/// Gets or sets the intro time.
		/// </summary>
		/// <value>The intro time.</value>
		public ImGearXMPTime IntroTime
		{
			get { return GetTime("introTime"); }
			set { SetTime("introTime", value); }
		}

		/// <summary>
		/// Gets or sets the out cue.
		/// </summary>
		/// <value>The out cue.</value>
		public ImGearXMPTime OutCue
		{
			get { return GetTime("outCue"); }
			set { SetTime("outCue", value); }
		}

		/// <summary>
		/// Sets the relative time stamp.
		/// </summary>
		/// <value>The relative time stamp.</value>
		public ImGearXMPTime RelativeTimeStamp
		{
			get { return GetTime("relativeTimeStamp"); }
			set { SetTime("relativeTimeStamp", value); }
		}

		/// <summary>
		/// Sets the loop.
		/// </summary>
		/// <value>The loop.</value>
		public ImGearXMPBoolean Loop
		{
			get { return GetBoolean("loop"); }
			set { SetValue("loop", value); }
		}

		/// <summary>
		/// Sets the number of beats.
		/// </summary>
		/// <value>The number of beats.</value>
		public ImGearXMPReal NumberOfBeats
		{
			get { return GetReal("numberOfBeats"); }
			set { SetValue("numberOfBeats", value); }
		}

		/// <summary>
		/// Sets the key.
		/// </summary>
		/// <value>The key.</value>
		public ImGearXMPString Key
		{
			get { return GetString("key"); }
			set { SetValue("key", value); }
		}

		/// <summary>
		/// Sets the stretch mode.
		/// </summary>
		/// <value>The stretch mode (Fixed Length, Time-Scale, Resample, Beat Splice, Hybrid).</value>
		public ImGearXMPString StretchMode
		{
			get { return GetString("stretchMode"); }
			set { SetValue("stretchMode", value); }
		}

		/// <summary>
		/// Gets or sets the time scale parameters.
		/// </summary>
		/// <value>The time scale parameters.</value>
		public ImGearXMPTimeScaleStretch TimeScaleParams
		{
			// Any structure fields are read back through GetTimeScaleStretch; null when the
			// property is absent.
			get { return GetTimeScaleStretch("timeScaleParams"); }
			set { SetTimeScaleStretch("timeScaleParams", value); }
		}

		/// <summary>
		/// Sets the resample parameters string.
		/// </summary>
		/// <value>The resample parameters string.</value>
		public ImGearXMPString ResampleParams
		{
			get { return GetString("resampleParams"); }
			set { SetValue("resampleParams", value); }
		}

		/// <summary>
		/// Gets or sets the beat splice parameters.
		/// </summary>
		/// <value>The beat splice parameters.</value>
		public ImGearXMPBeatSpliceStretch BeatSpliceParams
		{
			get { return GetBeatSpliceStretch("beatSpliceParams"); }
			set { SetBeatSpliceStretch("beatSpliceParams", value); }
		}
        

        /// <summary>
        /// Sets the time signature.
        /// </summary>
        /// <value>The time signature.</value>
        public ImGearXMPString TimeSignature
        {
            get { return GetString("timeSignature"); }
            set { SetValue("timeSignature", value); }
        }

        /// <summary>
        /// Sets the scale type.
        /// </summary>
        /// <value>The scale type.</value>
        public ImGearXMPString ScaleType
        {
            get { return GetString("scaleType"); }
            set { SetValue("scaleType", value); }
        }

		#endregion

	}
}
