/*
 * Exposes the GPS block of EXIF metadata as typed properties over a metadata tree held by the base
 * class. Each getter reads one tag from MetadataTree, and each setter writes it back through
 * SetValue with the ImGearEXIF_GPS format and that tag's id. The class keeps no state of its own.
 * Reference tags are stored as one-character strings and pass through private converters in both
 * directions: a string becomes a boxed enum, then a nullable enum; a nullable enum becomes a boxed
 * object, then a letter. An empty string, an unknown letter or a missing value comes out as null.
 * AltitudeReference and Differential are stored as 16-bit numbers and are cast straight to and
 * from their enums.
 */
namespace ImageGear.Formats.EXIF
{
   /// <summary>
   ///   ImGearEXIFGPSMetadata class provides access to metadata that contains a location on Earth with great precision.
   /// </summary>
   public class ImGearEXIFGPSMetadata : ImageGear.Formats.ImGearFormatMetadata
   {
      /// <summary>
      /// Wraps an existing tree rather than creating one. Every property reads and writes that tree
      /// directly, so changes made here are seen by anything else that holds the same tree, and
      /// changes made elsewhere are seen here.
      /// </summary>
      internal ImGearEXIFGPSMetadata( ImageGear.Core.ImGearMetadataTree realTree ) : base( realTree )
      {}

      /// <summary>
      /// Returns true only for a string that is non-null and at least one character long. Each
      /// ValueToObj converter calls this before indexing [0], so an empty or null tag value gives
      /// null instead of an IndexOutOfRangeException.
      /// </summary>
      private bool HasData( string val )
      {
         if ( val == null )
            return false;

         if ( val.Length < 1 )
            return false;

         return true;
      }

      /// <summary>
      /// Second stage of the string-to-enum path. The ValueToObj helper returns either null or a
      /// boxed member of this enum, and this method unboxes it into a nullable. For example, "s"
      /// becomes 'S', then boxed South, then South?.
      /// </summary>
      private ImGearEXIFGPSLatitudeReference?   ConvertLatitudeReferenceToEnum( string val )
      {
         object obj = ConvertLatitudeReferenceValueToObj( val );
         if ( obj == null )
            return null;
         // The unboxing cast needs the boxed object to be exactly ImGearEXIFGPSLatitudeReference,
         // which holds because the paired helper returns only members of that enum or null.
         return new ImGearEXIFGPSLatitudeReference?( (ImGearEXIFGPSLatitudeReference) obj );
      }

      /// <summary>
      /// Same two-stage unboxing as the latitude version. It is used by both LongitudeReference and
      /// DestLongitudeReference.
      /// </summary>
      private ImGearEXIFGPSLongitudeReference?   ConvertLongitudeReferenceToEnum( string val )
      {
         object obj = ConvertLongitudeReferenceValueToObj( val );
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSLongitudeReference?( (ImGearEXIFGPSLongitudeReference)obj);
      }

      /// <summary>
      /// Speed and distance references share the letters K, M and N but map to different enum
      /// types, so each needs its own converter pair; an unboxing cast to the wrong enum would
      /// throw.
      /// </summary>
      private ImGearEXIFGPSSpeedReference?         ConvertSpeedReferenceToEnum( string val )
      {
         object obj = ConvertSpeedReferenceValueToObj( val );
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSSpeedReference?( (ImGearEXIFGPSSpeedReference)obj );
      }
  
      /// <summary>
      /// Shared by TrackReference, ImgDirectionReference and DestBearingReference, which all store
      /// the same M/T letter in different tags.
      /// </summary>
      private ImGearEXIFGPSDirectionReference?     ConvertDirectionReferenceToEnum( string val )
      {
         object obj = ConvertDirectionReferenceValueToObj( val );
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSDirectionReference?((ImGearEXIFGPSDirectionReference)obj);
      }

      private ImGearEXIFGPSDistanceReference?      ConvertDistanceReferenceToEnum( string val )
      {
         object obj = ConvertDistanceReferenceValueToObj( val);
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSDistanceReference?((ImGearEXIFGPSDistanceReference)obj);
      }

      /// <summary>
      /// Converts the receiver-status letter; the result is null when the tag is absent, empty or
      /// holds an unrecognised letter.
      /// </summary>
      private ImGearEXIFGPSStatus?                 ConvertStatusToEnum( string val )
      {
         object obj = ConvertStatusValueToObj( val );
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSStatus?((ImGearEXIFGPSStatus)obj);
      }
      /// <summary>
      /// The measure mode is stored as a digit character, not a number, so it goes through the same
      /// string path as the letter references.
      /// </summary>
      private ImGearEXIFGPSMeasureMode?            ConvertMeasureModeToEnum( string val )
      {
         object obj = ConvertMeasureModeValueToObj( val );
         if ( obj == null )
            return null;
         return new ImGearEXIFGPSMeasureMode?((ImGearEXIFGPSMeasureMode)obj);
      }

      /// <summary>
      /// Reads only the first character after upper-casing. So "N", "n" and "North" all give North,
      /// while any trailing characters are ignored and any other first character gives null.
      /// </summary>
      private object ConvertLatitudeReferenceValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'N': return ImGearEXIFGPSLatitudeReference.North;
            case 'S': return ImGearEXIFGPSLatitudeReference.South;
         }
         return null;
      }
      /// <summary>
      /// Same first-character rule: "west" becomes 'W', then West; an empty string stops at HasData
      /// and returns null.
      /// </summary>
      private object ConvertLongitudeReferenceValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'E': return ImGearEXIFGPSLongitudeReference.East;
            case 'W': return ImGearEXIFGPSLongitudeReference.West;
         }
         return null;
      }

      /// <summary>
      /// Here 'N' means Knots, while in the latitude converter 'N' means North, so a letter's
      /// meaning depends entirely on which converter the property calls.
      /// </summary>
      private object ConvertSpeedReferenceValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'K': return ImGearEXIFGPSSpeedReference.KilometersPerHour;
            case 'M': return ImGearEXIFGPSSpeedReference.MilesPerHour;
            case 'N': return ImGearEXIFGPSSpeedReference.Knots;
         }
         return null;
      }
  
      /// <summary>
      /// 'M' gives Magnetic and 'T' gives True; any other first letter gives null.
      /// </summary>
      private object ConvertDirectionReferenceValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'M': return ImGearEXIFGPSDirectionReference.Magnetic;
            case 'T': return ImGearEXIFGPSDirectionReference.True;
         }
         return null;
      }

      /// <summary>
      /// Uses the same three letters as the speed converter but returns distance units, for example
      /// 'K' gives Kilometers rather than KilometersPerHour.
      /// </summary>
      private object ConvertDistanceReferenceValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'K': return ImGearEXIFGPSDistanceReference.Kilometers;
            case 'M': return ImGearEXIFGPSDistanceReference.Miles;
            case 'N': return ImGearEXIFGPSDistanceReference.Knots;
         }
         return null;
      }

      /// <summary>
      /// 'A' gives InProgress and 'V' gives Interoperability; anything else, including a blank tag,
      /// gives null.
      /// </summary>
      private object ConvertStatusValueToObj( string val )
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case 'A': return ImGearEXIFGPSStatus.InProgress;
            case 'V': return ImGearEXIFGPSStatus.Interoperability;
         }
         return null;
      }

      /// <summary>
      /// Upper-casing leaves digits unchanged, so "2" and "3" match directly. Because only the
      /// first character counts, "2D" also yields Mode2D.
      /// </summary>
      private object ConvertMeasureModeValueToObj( string val)
      {
         if ( !HasData( val ) )
            return null;
         switch ( val.ToUpper()[0] )
         {
            case '2': return ImGearEXIFGPSMeasureMode.Mode2D;
            case '3': return ImGearEXIFGPSMeasureMode.Mode3D;
         }
         return null;
      }

      /// <summary>
      /// Reverse of the latitude mapping: null in gives null out. An enum value cast from a number
      /// with no named member falls through the switch and also gives null. The cast throws if a
      /// different boxed type is passed, but within this class it is reached only through
      /// ConvertLatitudeReferenceToStr.
      /// </summary>
      private string ConvertLatitudeReferenceValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSLatitudeReference)val)
         {
            case ImGearEXIFGPSLatitudeReference.North: return "N";
            case ImGearEXIFGPSLatitudeReference.South: return "S";
         }
         return null;
      }

      /// <summary>
      /// East becomes "E" and West becomes "W"; null or an unnamed numeric value becomes null.
      /// </summary>
      private string ConvertLongitudeReferenceValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSLongitudeReference)val)
         {
            case ImGearEXIFGPSLongitudeReference.East: return "E";
            case ImGearEXIFGPSLongitudeReference.West: return "W";
         }
         return null;
      }

      /// <summary>
      /// Writes K, M or N, which ConvertSpeedReferenceValueToObj reads back to the same member, so
      /// a set followed by a get round-trips.
      /// </summary>
      private string ConvertSpeedReferenceValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSSpeedReference)val)
         {
            case ImGearEXIFGPSSpeedReference.KilometersPerHour: return "K";
            case ImGearEXIFGPSSpeedReference.MilesPerHour:      return "M";
            case ImGearEXIFGPSSpeedReference.Knots:             return "N";
         }
         return null;
      }
  
      /// <summary>
      /// Magnetic becomes "M" and True becomes "T"; this mirrors
      /// ConvertDirectionReferenceValueToObj exactly.
      /// </summary>
      private string ConvertDirectionReferenceValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSDirectionReference)val)
         {
            case ImGearEXIFGPSDirectionReference.Magnetic: return "M";
            case ImGearEXIFGPSDirectionReference.True:     return "T";
         }
         return null;
      }

      /// <summary>
      /// Writes the same letters as the speed converter but switches on the distance enum.
      /// </summary>
      private string ConvertDistanceReferenceValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSDistanceReference)val)
         {
            case ImGearEXIFGPSDistanceReference.Kilometers:    return "K";
            case ImGearEXIFGPSDistanceReference.Miles:         return "M";
            case ImGearEXIFGPSDistanceReference.Knots: return "N";
         }
         return null;
      }

      /// <summary>
      /// InProgress becomes "A" and Interoperability becomes "V", matching the letters the read
      /// path accepts.
      /// </summary>
      private string ConvertStatusValueToStr( object val )
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSStatus)val)
         {
            case ImGearEXIFGPSStatus.InProgress:  return "A";
            case ImGearEXIFGPSStatus.Interoperability: return "V";
         }
         return null;
      }

      /// <summary>
      /// Emits the digit characters "2" and "3", which the read path matches without any case
      /// change.
      /// </summary>
      private string ConvertMeasureModeValueToStr( object val)
      {
         if ( val == null)
            return null;
         switch ( (ImGearEXIFGPSMeasureMode)val)
         {
            case ImGearEXIFGPSMeasureMode.Mode2D:   return "2";
            case ImGearEXIFGPSMeasureMode.Mode3D: return "3";
         }
         return null;
      }

      /// <summary>
      /// Boxes the nullable so the shared ValueToStr helper can treat "no value" as a plain null.
      /// South? becomes boxed South, then "S"; a null nullable becomes null.
      /// </summary>
      private string ConvertLatitudeReferenceToStr( ImGearEXIFGPSLatitudeReference? val )
      {
         
         // Casting both branches to object gives the conditional expression a single type, so no
         // nullable is boxed directly.
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertLatitudeReferenceValueToStr(obj);
      }
      private string ConvertLongitudeReferenceToStr( ImGearEXIFGPSLongitudeReference? val )
      {
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertLongitudeReferenceValueToStr(obj);
      }
      private string ConvertSpeedReferenceToStr( ImGearEXIFGPSSpeedReference? val )
      {
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertSpeedReferenceValueToStr(obj);
      }      
      private string ConvertDirectionReferenceToStr( ImGearEXIFGPSDirectionReference? val )
      {
         
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertDirectionReferenceValueToStr(obj);
      }
      private string ConvertDistanceReferenceToStr( ImGearEXIFGPSDistanceReference? val )
      {
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertDistanceReferenceValueToStr(obj);
      }
      private string ConvertStatusToStr( ImGearEXIFGPSStatus? val )
      {
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertStatusValueToStr(obj);
      }
      private string ConvertMeasureModeToStr( ImGearEXIFGPSMeasureMode? val )
      {
         object obj = val.HasValue ? (object)val.Value : (object)null;
         return ConvertMeasureModeValueToStr(obj);
      }


      /// <summary>
      /// Default constructor. Creates a new empty set of metadata.
      /// </summary>
      public ImGearEXIFGPSMetadata() : base( new ImageGear.Core.ImGearMetadataTree( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS,
                                                                System.Convert.ToInt32(ImageGear.Formats.ImGearEXIFGPSTagIDs.FORMAT) ) )
      {}

      #region Properties

      /// <summary>
      /// GPS IFD version.
      /// </summary>
          public byte[] VersionID
      { 
         // The version bytes pass through unchanged in both directions; no length or content is
         // checked here.
         get { return MetadataTree.GetUInt8Array( ImageGear.Formats.ImGearEXIFGPSTagIDs.VERSIONID ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.VERSIONID, value ); }
      }

      /// <summary>
      /// North or South Latitude.
      /// </summary>
      public ImGearEXIFGPSLatitudeReference? LatitudeReference
      {
         // A missing tag and an unrecognised letter both read as null, so a caller cannot tell
         // them apart through this property.
         get { return ConvertLatitudeReferenceToEnum ( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.LATITUDEREF) ); }
         // Setting null sends a null string to SetValue; what the tree does with a null value is
         // decided there, not here.
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.LATITUDEREF, ConvertLatitudeReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Represents latitude in the triplet ( degrees, minutes, seconds ).
      /// </summary>
      public ImageGear.Core.ImGearRationalUInt[] Latitude
      {
         // The degrees/minutes/seconds layout is not enforced: an array of any length is returned
         // or stored as given.
         get { return MetadataTree.GetRationalUIntArray( ImageGear.Formats.ImGearEXIFGPSTagIDs.LATITUDE ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.LATITUDE, value ); }
      }

      /// <summary>
      /// East or West Longitude.
      /// </summary>
      public ImGearEXIFGPSLongitudeReference? LongitudeReference
      {
         // Reads the E/W letter through the two-stage converter; an unknown letter reads as null.
         get { return ConvertLongitudeReferenceToEnum ( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.LONGITUDEREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.LONGITUDEREF, ConvertLongitudeReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Represents longitude in the triplet ( degrees, minutes, seconds ).
      /// </summary>
      public ImageGear.Core.ImGearRationalUInt[] Longitude
      {
         // Like Latitude, the array is passed straight to and from the tree without any count
         // check.
         get { return MetadataTree.GetRationalUIntArray( ImageGear.Formats.ImGearEXIFGPSTagIDs.LONGITUDE ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.LONGITUDE, value ); }
      }
      
      /// <summary>
      /// Altitude reference.
      /// </summary>
      public ImGearEXIFGPSAltitudeReference? AltitudeReference
      {
         get 
         {
            // The tag is read as a nullable 16-bit number, and a missing tag produces a null that
            // is passed on unchanged.
            System.Nullable<ushort> obj = MetadataTree.GetUInt16( ImageGear.Formats.ImGearEXIFGPSTagIDs.ALTITUDEREF );
            if ( !obj.HasValue )
               return null;
            // A direct numeric cast, so any stored number becomes an enum value, including one
            // with no named member.
            return ( new System.Nullable<ImGearEXIFGPSAltitudeReference>( (ImGearEXIFGPSAltitudeReference)obj.GetValueOrDefault() ) );
         }
         set 
         {
            // The enum is cast back to ushort for storage, and a null value stays a null nullable
            // rather than becoming zero.
            MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.ALTITUDEREF, ( value.HasValue ? (System.Nullable<ushort>)(ushort)value.GetValueOrDefault() : (System.Nullable<ushort>)null ) );
         }
      }

      /// <summary>
      /// Altitude.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> Altitude
      {
         // A single rational value, read and written without conversion.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.ALTITUDE); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.ALTITUDE, value ); }
      }

      /// <summary> 
      /// Represents time of measurement in the triplet ( hour, minute, second ) / 
      /// </summary>
      public ImageGear.Core.ImGearRationalUInt[] TimeStamp
      {
         // Stored as a rational array like Latitude; its three-part layout is not checked here.
         get { return MetadataTree.GetRationalUIntArray( ImageGear.Formats.ImGearEXIFGPSTagIDs.TIMESTAMP ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.TIMESTAMP, value ); }
      }

      /// <summary>
      /// GPS satellites used for measurements
      /// </summary>
      public string Satellites
      {
         // Free text with no conversion; null and empty strings go straight to the tree.
         get { return MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.SATELLITES ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.SATELLITES, value ); }
      }

      /// <summary>
      /// GPS receiver status (measurement in progress or measurement interrupted).
      /// </summary>
      public ImGearEXIFGPSStatus? Status
      {
         // The status goes through the A/V letter converters, so only InProgress and
         // Interoperability can round-trip.
         get { return ConvertStatusToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.STATUS ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.STATUS, ConvertStatusToStr( value ) ); }
      }

      /// <summary>
      /// GPS measurement mode (2-dimensional or 3-dimensional).
      /// </summary>
      public ImGearEXIFGPSMeasureMode? MeasureMode
      {
         // Stored as the string "2" or "3" rather than a number, via the measure-mode converters.
         get { return ConvertMeasureModeToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.MEASUREMODE ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.MEASUREMODE, ConvertMeasureModeToStr( value ) ); }
      }

      /// <summary>
      /// GPS measurement precision.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> DOP
      {
         // A single rational value with no conversion.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.DOP ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DOP, value ); }
      }
      /// <summary>
      /// Unit of speed.
      /// </summary>
      public ImGearEXIFGPSSpeedReference? SpeedReference
      {
         // The unit for the Speed property lives in this separate tag; the two properties are read
         // and written independently.
         get { return ConvertSpeedReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.SPEEDREF) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.SPEEDREF, ConvertSpeedReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Speed of GPS receiver.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> Speed
      {
         // The raw rational has no unit attached; interpret it with SpeedReference.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.SPEED ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.SPEED, value ); }
      }

      /// <summary>
      /// Reference for direction of movement.
      /// </summary>
      public ImGearEXIFGPSDirectionReference? TrackReference
      {
         // Shares the direction converters with ImgDirectionReference and DestBearingReference but
         // uses its own tag id.
         get { return ConvertDirectionReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.TRACKREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.TRACKREF, ConvertDirectionReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Direction of movement of GPS receiver.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> Track
      {
         // A single rational whose reference is given by TrackReference.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.TRACK ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.TRACK, value ); }
      }

      /// <summary>
      /// Reference for direction of image.
      /// </summary>
      public ImGearEXIFGPSDirectionReference? ImgDirectionReference
      {
         // Same M/T conversion as TrackReference, applied to the image-direction tag.
         get { return ConvertDirectionReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.IMGDIRECTIONREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.IMGDIRECTIONREF, ConvertDirectionReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Direction of image when captured.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> ImgDirection
      {
         // Read and written as a single rational without conversion.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.IMGDIRECTION ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.IMGDIRECTION, value ); }
      }

      /// <summary>
      /// Geodetic survey data used by GPS receiver.
      /// </summary>
      public string MapDatum
      {
         // A plain string passed through unchanged.
         get { return MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.MAPDATUM ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.MAPDATUM, value ); }
      }

      /// <summary>
      /// Reference for latitude of destination.
      /// </summary>
      public ImGearEXIFGPSLatitudeReference? DestLatitudeReference
      {
         // Reuses the latitude converters, so 'N'/'S' map exactly as for LatitudeReference.
         get { return ConvertLatitudeReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLATITUDEREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLATITUDEREF, ConvertLatitudeReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Latitude of destination.
      /// </summary>
      public ImageGear.Core.ImGearRationalUInt[] DestLatitude
      {
         // Passed through as a rational array like Latitude.
         get { return MetadataTree.GetRationalUIntArray( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLATITUDE); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLATITUDE, value ); }
      }

      /// <summary>
      /// Reference for longitude of destination.
      /// </summary>
      public ImGearEXIFGPSLongitudeReference? DestLongitudeReference
      {
         // Reuses the longitude converters on the destination tag.
         get { return ConvertLongitudeReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLONGITUDEREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLONGITUDEREF, ConvertLongitudeReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Longitude of destination.
      /// </summary>
      public ImageGear.Core.ImGearRationalUInt[] DestLongitude
      {
         // Passed through as a rational array like Longitude.
         get {return MetadataTree.GetRationalUIntArray( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLONGITUDE ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTLONGITUDE, value ); }
      }

      /// <summary>
      /// Reference for bearing of destination.
      /// </summary>
      public ImGearEXIFGPSDirectionReference? DestBearingReference
      {
         // Reuses the direction converters, so only M and T are recognised.
         get { return ConvertDirectionReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTBEARINGREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTBEARINGREF, ConvertDirectionReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Bearing of destination.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> DestBearing
      {
         // A single rational with no conversion.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTBEARING ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTBEARING, value ); }
      }

      /// <summary>
      /// Reference for distance to destination.
      /// </summary>
      public ImGearEXIFGPSDistanceReference? DestDistanceReference
      {
         // Uses the distance converters, where 'N' means Knots.
         get {return ConvertDistanceReferenceToEnum( MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTDISTANCEREF ) ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTDISTANCEREF, ConvertDistanceReferenceToStr( value ) ); }
      }

      /// <summary>
      /// Distance to destination.
      /// </summary>
      public System.Nullable<ImageGear.Core.ImGearRationalUInt> DestDistance
      {
         // A single rational whose unit is given by DestDistanceReference.
         get { return MetadataTree.GetRationalUInt( ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTDISTANCE ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DESTDISTANCE, value); }
      }

      /// <summary>
      /// Name of GPS processing method.
      /// </summary>
      public byte[] ProcessingMethod
      {
         // Raw bytes; no text decoding is done here.
         get { return MetadataTree.GetUInt8Array( ImageGear.Formats.ImGearEXIFGPSTagIDs.PROCESSINGMETHOD ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.PROCESSINGMETHOD, value ); }
      }

      /// <summary>
      /// Name of GPS area.
      /// </summary>
      public byte[] AreaInformation
      {
         // Raw bytes, handled the same way as ProcessingMethod.
         get { return MetadataTree.GetUInt8Array( ImageGear.Formats.ImGearEXIFGPSTagIDs.AREAINFORMATION ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.AREAINFORMATION, value ); }
      }

      /// <summary>
      /// GPS date.
      /// </summary>
      public string DateStamp
      {
         // Stored as a plain string; no date parsing or format check is done.
         get { return MetadataTree.GetString( ImageGear.Formats.ImGearEXIFGPSTagIDs.DATESTAMP ); }
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DATESTAMP, value ); }
      }

      /// <summary>
      /// Indicates whether differential correction is applied to the GPS receiver.
      /// </summary>
      public ImGearEXIFGPSDifferential? Differential
      {
         get { 
            // Read as a nullable 16-bit number like AltitudeReference; a missing tag gives null.
            System.Nullable<ushort> obj = MetadataTree.GetUInt16( ImageGear.Formats.ImGearEXIFGPSTagIDs.DIFFERENTIAL ); 
            if ( !obj.HasValue )
               return null;
            // A direct numeric cast, so a stored number outside the named members still produces
            // an enum value.
            return new System.Nullable<ImGearEXIFGPSDifferential>( ( ImGearEXIFGPSDifferential )obj.GetValueOrDefault() );
         }
         // The enum is cast to ushort for storage, and null is passed through as a null nullable.
         set { MetadataTree.SetValue( ImageGear.Formats.ImGearMetadataFormats.ImGearEXIF_GPS, ImageGear.Formats.ImGearEXIFGPSTagIDs.DIFFERENTIAL, value.HasValue ? (System.Nullable<ushort>)(ushort)value.GetValueOrDefault() : (System.Nullable<ushort>)null ); }
      }
      #endregion
   }
}
