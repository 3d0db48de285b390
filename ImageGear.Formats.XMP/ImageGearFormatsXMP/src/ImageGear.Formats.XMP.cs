/*
 * Holds typed XMP values: a date whose components are all optional and which reads and writes a
 * partial date-time string, three structures (colorant, dimensions, font) that map prefixed
 * element names to typed fields, and a real-number wrapper. Each structure is filled by
 * SetValue(ImGearElement[]), which matches each element name and parses its text with the matching
 * ParseString. GetValues turns it back into elements, emitting one element per non-null field in a
 * fixed order. Apart from the nulls set by the default constructor, every date component is
 * assigned through its validating property, so each non-null component has passed a range check.
 * Reals are parsed and written with the invariant culture.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

using ImageGear.Core;
using ImageGear.Formats.Common;

namespace ImageGear.Formats.XMP
{
  /// <summary>
  /// A date-time whose components can each be absent; a null component and every component after it
  /// are left out of ToString.
  /// </summary>
  public class ImGearXMPDate : ImGearXMPValue
  {
    /// <summary>
    /// Each field is null when its component is absent; only the setters of the properties below
    /// write non-null values.
    /// </summary>
    private ImGearXMPInteger mYear;
    private ImGearXMPInteger mMonth;
    private ImGearXMPInteger mDay;
    private ImGearXMPInteger mHour;
    private ImGearXMPInteger mMinute;
    private ImGearXMPInteger mSecond;
    private ImGearXMPInteger mFraction;
    private ImGearXMPInteger mZoneOffsetHour;
    private ImGearXMPInteger mZoneOffsetMinute;

    /// <summary>
    /// With every component null, ToString returns null and GetDateTime treats each part as 0.
    /// </summary>
    public ImGearXMPDate()
    {
      mYear = null;
      mMonth = null;
      mDay = null;
      mHour = null;
      mMinute = null;
      mSecond = null;
      mFraction = null;
      mZoneOffsetHour = null;
      mZoneOffsetMinute = null;
    }

    /// <summary>
    /// Copies every component of dateTime down to milliseconds; the milliseconds become Fraction as
    /// a plain integer.
    /// </summary>
    public ImGearXMPDate( System.DateTime dateTime )
    {
      Year = new ImGearXMPInteger( dateTime.Year );
      Month = new ImGearXMPInteger( dateTime.Month );
      Day = new ImGearXMPInteger( dateTime.Day );
      Hour = new ImGearXMPInteger( dateTime.Hour );
      Minute = new ImGearXMPInteger( dateTime.Minute );
      Second = new ImGearXMPInteger( dateTime.Second );
      Fraction = new ImGearXMPInteger( dateTime.Millisecond );
      // Only a Local DateTime gets a zone, taken from the machine's current zone at that instant;
      // for example, an offset of -05:30 gives Hours -5 and Minutes -30.
      if( dateTime.Kind == DateTimeKind.Local )
      {
        TimeZone timeZone = TimeZone.CurrentTimeZone;
        TimeSpan offset = timeZone.GetUtcOffset( dateTime );
        ZoneOffsetHour = new ImGearXMPInteger( offset.Hours );
        // The sign is carried by ZoneOffsetHour alone, so minutes are stored unsigned (-30 becomes
        // 30) to fit the 0..59 range of ZoneOffsetMinute.
        ZoneOffsetMinute = new ImGearXMPInteger( Math.Abs( offset.Minutes ) );
      }
      else
      {
        // Utc and Unspecified values keep no zone, so ToString writes no offset suffix for them.
        ZoneOffsetHour = null;
        ZoneOffsetMinute = null;
      }
    }

    /// <summary>
    /// Parses into a temporary date, then copies each component through its property so every
    /// parsed value is range-checked before it is stored here.
    /// </summary>
    internal override void SetValue( string xmlString )
    {
      ImGearXMPDate date = ParseString( xmlString );
      Year = date.Year;
      Month = date.Month;
      Day = date.Day;
      Hour = date.Hour;
      Minute = date.Minute;
      Second = date.Second;
      Fraction = date.Fraction;
      ZoneOffsetHour = date.ZoneOffsetHour;
      ZoneOffsetMinute = date.ZoneOffsetMinute;
    }

    /// <summary>
    /// Builds the string outward from Year, and each level is nested inside the one before it, so a
    /// component is written only when all earlier ones are present. For example, Hour 9 and Minute
    /// 5 with Second null end in "T09:05", with no seconds and no zone.
    /// </summary>
    public override string ToString()
    {
      string res = null;
      if( Year != null )
      {
        res = String.Format( "{0}", Year.Value );
        if( Month != null )
        {
          // "{0:0#}" pads to at least two digits, so Month 3 is written as "03"; Year uses "{0}"
          // and gets no padding.
          res += "-" + String.Format( "{0:0#}", Month.Value );
          if( Day != null )
          {
            res += "-" + String.Format( "{0:0#}", Day.Value );
            if( Hour != null )
            {
              res += "T" + String.Format( "{0:0#}", Hour.Value );
              if( Minute != null )
              {
                res += ":" + String.Format( "{0:0#}", Minute.Value );
                if( Second != null )
                {
                  res += ":" + String.Format( "{0:0#}", Second.Value );
                  if( Fraction != null )
                  {
                    res += "." + String.Format( "{0}", Fraction.Value );
                  }
                  // The zone is nested inside the Second block, so an offset is written only when
                  // seconds are present too.
                  if( ZoneOffsetHour != null )
                  {
                    // The sign comes from the hour alone; Hour -5 with Minute 30 gives "-05:30",
                    // and Hour 0 is written with "+".
                    string sign = ( ZoneOffsetHour.Value < 0 ) ? "-" : "+";
                    res += sign + String.Format( "{0:0#}", Math.Abs( ZoneOffsetHour.Value ) );
                    if( ZoneOffsetMinute != null )
                    {
                      res += ":" + String.Format( "{0:0#}", ZoneOffsetMinute.Value );
                    }
                  }
                }
              }
            }
          }
        }
      }
      return res;
    }

    /// <summary>
    /// Reads components at fixed positions, each one followed by a separator that is skipped
    /// without being checked. For example, after the minutes the rest ":30.125-05:30" yields Second
    /// 30, Fraction 125, a "-" sign, ZoneOffsetHour -5 and ZoneOffsetMinute 30. Returns null for
    /// null input, and otherwise a date that has only the leading components the text contains.
    /// </summary>
    internal static ImGearXMPDate ParseString( string timeString )
    {
      ImGearXMPDate date = new ImGearXMPDate();

      string s = timeString;
      if( s == null )
      {
        return null;
      }
      if( s.Length > 0 )
      {
        date.Year = ImGearXMPInteger.ParseString( s.Substring( 0, 4 ) );
        // Math.Min keeps the skip within the string when the text ends right after the year,
        // leaving s empty so the later steps do nothing.
        s = s.Substring( Math.Min( 5, s.Length ) );
      }
      if( s.Length > 0 )
      {
        date.Month = ImGearXMPInteger.ParseString( s.Substring( 0, 2 ) );
        s = s.Substring( Math.Min( 3, s.Length ) );
      }
      if( s.Length > 0 )
      {
        date.Day = ImGearXMPInteger.ParseString( s.Substring( 0, 2 ) );
        s = s.Substring( Math.Min( 3, s.Length ) );
      }
      if( s.Length > 0 )
      {
        date.Hour = ImGearXMPInteger.ParseString( s.Substring( 0, 2 ) );
        s = s.Substring( Math.Min( 3, s.Length ) );
      }
      if( s.Length > 0 )
      {
        date.Minute = ImGearXMPInteger.ParseString( s.Substring( 0, 2 ) );
        // Only the two minute digits are consumed, because the next character may be the seconds
        // colon or a zone sign.
        s = s.Substring( Math.Min( 2, s.Length ) );
      }
      // Seconds are optional; without a leading colon they stay null and the text goes on to the
      // fraction and zone checks.
      if( s.Length > 0 && s[ 0 ] == ':' )
      {
        date.Second = ImGearXMPInteger.ParseString( s.Substring( 1, 2 ) );
        // Only the colon and the two seconds digits are consumed here, because the next character
        // may be a fraction point or a zone sign, not a fixed separator.
        s = s.Substring( Math.Min( 3, s.Length ) );
      }
      if( s.Length > 0 )
      {
        if( s[ 0 ] == '.' )
        {
          // The fraction takes every digit that follows the point, of any length, so ".125" gives
          // 125 and leaves s at the first non-digit.
          int i = 1;
          while( i < s.Length && Char.IsDigit( s[ i ] ) )
          {
            ++i;
          }
          date.Fraction = ImGearXMPInteger.ParseString( s.Substring( 1, i - 1 ) );
          s = s.Substring( i );
        }
      }
      // sign stays null unless the remaining text starts with '+' or '-', and then no zone is
      // parsed at all.
      string sign = null;
      if( s.Length > 0 )
      {
        if( s[ 0 ] == '-' || s[ 0 ] == '+' )
        {
          sign = s[ 0 ] == '-' ? "-" : "+";
          s = s.Substring( 1 );
        }
      }
      if( sign != null )
      {
        if( s.Length > 0 )
        {
          // Prepending the sign lets the integer parse produce a negative hour for a "-" zone,
          // such as "-05" to -5.
          date.ZoneOffsetHour = ImGearXMPInteger.ParseString( sign + s.Substring( 0, 2 ) );
          s = s.Substring( Math.Min( 3, s.Length ) );
        }
        if( s.Length > 0 )
        {
          // Zone minutes are parsed without the sign, matching the unsigned minutes written by
          // ToString.
          date.ZoneOffsetMinute = ImGearXMPInteger.ParseString( s.Substring( 0, 2 ) );
          s = s.Substring( Math.Min( 2, s.Length ) );
        }
      }

      return date;
    }

    /// <summary>
    /// Accepts null to clear the component; any other value must lie in 0..9999 or the call throws
    /// a bad-argument error.
    /// </summary>
    public ImGearXMPInteger Year
    {
      get
      {
        return mYear;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 9999 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mYear = value;
      }
    }

    /// <summary>
    /// Null clears the month; otherwise the value must be 1..12.
    /// </summary>
    public ImGearXMPInteger Month
    {
      get
      {
        return mMonth;
      }
      set
      {
        if( value != null && ( value.Value < 1 || value.Value > 12 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mMonth = value;
      }
    }

    /// <summary>
    /// Null clears the day; otherwise the value must be 0..31.
    /// </summary>
    public ImGearXMPInteger Day
    {
      get
      {
        return mDay;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 31 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mDay = value;
      }
    }

    /// <summary>
    /// Null clears the hour; otherwise the value must be 0..23.
    /// </summary>
    public ImGearXMPInteger Hour
    {
      get
      {
        return mHour;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 23 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mHour = value;
      }
    }

    /// <summary>
    /// Null clears the minute; otherwise the value must be 0..59.
    /// </summary>
    public ImGearXMPInteger Minute
    {
      get
      {
        return mMinute;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 59 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mMinute = value;
      }
    }

    /// <summary>
    /// Null clears the second; otherwise the value must be 0..59.
    /// </summary>
    public ImGearXMPInteger Second
    {
      get
      {
        return mSecond;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 59 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mSecond = value;
      }
    }

    /// <summary>
    /// Only a lower bound is checked, so any non-negative fraction is stored.
    /// </summary>
    public ImGearXMPInteger Fraction
    {
      get
      {
        return mFraction;
      }
      set
      {
        if( value != null && value.Value < 0 )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mFraction = value;
      }
    }

    /// <summary>
    /// This component holds the offset's sign; the range -23..23 covers both directions.
    /// </summary>
    public ImGearXMPInteger ZoneOffsetHour
    {
      get
      {
        return mZoneOffsetHour;
      }
      set
      {
        if( value != null && ( value.Value < -23 || value.Value > 23 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mZoneOffsetHour = value;
      }
    }

    /// <summary>
    /// Always non-negative; the sign of the whole offset comes from ZoneOffsetHour.
    /// </summary>
    public ImGearXMPInteger ZoneOffsetMinute
    {
      get
      {
        return mZoneOffsetMinute;
      }
      set
      {
        if( value != null && ( value.Value < 0 || value.Value > 59 ) )
        {
          ImGearException.ThrowError( ImGearErrorCodes.vImgErrBadArgument );
        }
        mZoneOffsetMinute = value;
      }
    }

    /// <summary>
    /// Each absent component is replaced by 0; Fraction and the zone offset are not used, so the
    /// result has no milliseconds and an unspecified kind.
    /// </summary>
    public DateTime GetDateTime()
    {
      int year = Year != null ? Year.Value : 0;
      int month = Month != null ? Month.Value : 0;
      int day = Day != null ? Day.Value : 0;
      int hour = Hour != null ? Hour.Value : 0;
      int minute = Minute != null ? Minute.Value : 0;
      int second = Second != null ? Second.Value : 0;
      return new DateTime( year, month, day, hour, minute, second );
    }
  }

  /// <summary>
  /// A structure of named color fields; every field is optional and is emitted only when it has
  /// been set.
  /// </summary>
  public class ImGearXMPColorant : ImGearXMPStructure
  {
    /// <summary>
    /// Namespace URI and prefix for this structure; the element names matched below use the "xapG:"
    /// prefix as literal text.
    /// </summary>
    internal const string c_uriXapG = "http://ns.adobe.com/xap/1.0/g/";
    internal const string c_prefXapG = "xapG";

    #region Private Fields
    private ImGearXMPString mSwatchName;
    private ImGearXMPString mMode;
    private ImGearXMPString mType;
    private ImGearXMPReal mCyan;
    private ImGearXMPReal mMagenta;
    private ImGearXMPReal mYellow;
    private ImGearXMPReal mBlack;
    private ImGearXMPInteger mRed;
    private ImGearXMPInteger mGreen;
    private ImGearXMPInteger mBlue;
    private ImGearXMPReal mL;
    private ImGearXMPInteger mA;
    private ImGearXMPInteger mB;
    #endregion

    public ImGearXMPColorant()
    {
    }

    internal ImGearXMPColorant( ImGearElement[] elements )
      : base( elements )
    {
    }

    public ImGearXMPString SwatchName
    {
      get
      {
        return mSwatchName;
      }
      set
      {
        mSwatchName = value;
      }
    }

    public ImGearXMPString Mode
    {
      get
      {
        return mMode;
      }
      set
      {
        mMode = value;
      }
    }

    public ImGearXMPString Type
    {
      get
      {
        return mType;
      }
      set
      {
        mType = value;
      }
    }

    public ImGearXMPReal Cyan
    {
      get
      {
        return mCyan;
      }
      set
      {
        mCyan = value;
      }
    }

    public ImGearXMPReal Magenta
    {
      get
      {
        return mMagenta;
      }
      set
      {
        mMagenta = value;
      }
    }

    public ImGearXMPReal Yellow
    {
      get
      {
        return mYellow;
      }
      set
      {
        mYellow = value;
      }
    }

    public ImGearXMPReal Black
    {
      get
      {
        return mBlack;
      }
      set
      {
        mBlack = value;
      }
    }

    public ImGearXMPInteger Red
    {
      get
      {
        return mRed;
      }
      set
      {
        mRed = value;
      }
    }

    public ImGearXMPInteger Green
    {
      get
      {
        return mGreen;
      }
      set
      {
        mGreen = value;
      }
    }

    public ImGearXMPInteger Blue
    {
      get
      {
        return mBlue;
      }
      set
      {
        mBlue = value;
      }
    }

    public ImGearXMPReal L
    {
      get
      {
        return mL;
      }
      set
      {
        mL = value;
      }
    }

    public ImGearXMPInteger A
    {
      get
      {
        return mA;
      }
      set
      {
        mA = value;
      }
    }

    public ImGearXMPInteger B
    {
      get
      {
        return mB;
      }
      set
      {
        mB = value;
      }
    }

    internal override void SetValue( string xmlString )
    {
    }

    /// <summary>
    /// Names that match no case are ignored, and a name that appears twice overwrites the earlier
    /// value with the later one.
    /// </summary>
    internal override void SetValue( ImGearElement[] elements )
    {
      for( int i = 0; i < elements.Length; i++ )
      {
        switch( elements[ i ].Name )
        {
          case "xapG:swatchName":
            // Text that cannot be parsed gives whatever ParseString returns, which replaces the
            // field even when a value was set before.
            mSwatchName = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "xapG:mode":
            mMode = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "xapG:type":
            mType = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "xapG:cyan":
            mCyan = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "xapG:magenta":
            mMagenta = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "xapG:yellow":
            mYellow = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "xapG:black":
            mBlack = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "xapG:red":
            mRed = ImGearXMPInteger.ParseString( elements[ i ].Value );
            break;
          case "xapG:green":
            mGreen = ImGearXMPInteger.ParseString( elements[ i ].Value );
            break;
          case "xapG:blue":
            mBlue = ImGearXMPInteger.ParseString( elements[ i ].Value );
            break;
          case "xapG:L":
            mL = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "xapG:A":
            mA = ImGearXMPInteger.ParseString( elements[ i ].Value );
            break;
          case "xapG:B":
            mB = ImGearXMPInteger.ParseString( elements[ i ].Value );
            break;
        }
      }
    }

    /// <summary>
    /// Emits elements in the fixed order swatchName, mode, type, the CMYK values, the RGB values,
    /// then L, A and B, skipping fields that are null.
    /// </summary>
    internal override ImGearElement[] GetValues()
    {
      List<ImGearElement> messages = new List<ImGearElement>();

      if( mSwatchName != null )
      {
        messages.Add( new ImGearElement( "xapG:swatchName", mSwatchName.Value.ToString() ) );
      }
      if( mMode != null )
      {
        messages.Add( new ImGearElement( "xapG:mode", mMode.Value.ToString() ) );
      }
      if( mType != null )
      {
        messages.Add( new ImGearElement( "xapG:type", mType.Value.ToString() ) );
      }
      if( mCyan != null )
      {
        // Reals are written with the invariant culture, so 0.5 is always "0.5" and matches the
        // invariant parse in ImGearXMPReal.ParseString.
        messages.Add( new ImGearElement( "xapG:cyan", mCyan.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mMagenta != null )
      {
        messages.Add( new ImGearElement( "xapG:magenta", mMagenta.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mYellow != null )
      {
        messages.Add( new ImGearElement( "xapG:yellow", mYellow.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mBlack != null )
      {
        messages.Add( new ImGearElement( "xapG:black", mBlack.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mRed != null )
      {
        messages.Add( new ImGearElement( "xapG:red", mRed.Value.ToString() ) );
      }
      if( mGreen != null )
      {
        messages.Add( new ImGearElement( "xapG:green", mGreen.Value.ToString() ) );
      }
      if( mBlue != null )
      {
        messages.Add( new ImGearElement( "xapG:blue", mBlue.Value.ToString() ) );
      }
      if( mL != null )
      {
        messages.Add( new ImGearElement( "xapG:L", mL.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mA != null )
      {
        messages.Add( new ImGearElement( "xapG:A", mA.Value.ToString() ) );
      }
      if( mB != null )
      {
        messages.Add( new ImGearElement( "xapG:B", mB.Value.ToString() ) );
      }

      // Returns null rather than an empty array when no field is set.
      return messages.Count > 0 ? messages.ToArray() : null;
    }
  }

  /// <summary>
  /// XMP dimensions structure.
  /// </summary>
  public class ImGearXMPDimensions : ImGearXMPStructure
  {
    /// <summary>
    /// Namespace URI and prefix for this structure; the element names matched below use "stDim:" as
    /// literal text.
    /// </summary>
    internal const string c_uriStDim = "http://ns.adobe.com/xap/1.0/sType/Dimensions#";
    internal const string c_prefStDim = "stDim";

    #region Public Members

    /// <summary>
    /// XMP dimensions structure constructor.
    /// </summary>
    public ImGearXMPDimensions()
    {
    }

    internal ImGearXMPDimensions( ImGearElement[] elements )
      : base( elements )
    {
    }

    /// <summary>
    /// Gets XMP width.
    /// </summary>
    public ImGearXMPReal Width
    {
      get
      {
        return mWidth;
      }
      set
      {
        mWidth = value;
      }
    }

    /// <summary>
    /// Gets XMP height.
    /// </summary>
    public ImGearXMPReal Height
    {
      get
      {
        return mHeight;
      }
      set
      {
        mHeight = value;
      }
    }

    /// <summary>
    /// Gets XMP unit.
    /// </summary>
    public ImGearXMPString Unit
    {
      get
      {
        return mUnit;
      }
      set
      {
        mUnit = value;
      }
    }
    #endregion

    #region Internal Methods
    internal override void SetValue( string xmlString )
    {
    }

    /// <summary>
    /// Only "stDim:w", "stDim:h" and "stDim:unit" are recognized; other names are skipped, and a
    /// repeated name keeps its last value.
    /// </summary>
    internal override void SetValue( ImGearElement[] elements )
    {
      for( int i = 0; i < elements.Length; i++ )
      {
        switch( elements[ i ].Name )
        {
          case "stDim:w":
            mWidth = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "stDim:h":
            mHeight = ImGearXMPReal.ParseString( elements[ i ].Value );
            break;
          case "stDim:unit":
            mUnit = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
        }
      }
    }

    /// <summary>
    /// Width and height are written with the invariant culture so they parse back the same under
    /// any culture; the output order is w, h, unit.
    /// </summary>
    internal override ImGearElement[] GetValues()
    {
      List<ImGearElement> messages = new List<ImGearElement>();

      if( mWidth != null )
      {
        messages.Add( new ImGearElement( "stDim:w", mWidth.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mHeight != null )
      {
        messages.Add( new ImGearElement( "stDim:h", mHeight.Value.ToString( CultureInfo.InvariantCulture ) ) );
      }
      if( mUnit != null )
      {
        messages.Add( new ImGearElement( "stDim:unit", mUnit.Value.ToString() ) );
      }

      // Null instead of an empty array tells the caller that no field is set.
      return messages.Count > 0 ? messages.ToArray() : null;
    }
    #endregion

    #region Private Fields
    private ImGearXMPReal mWidth;
    private ImGearXMPReal mHeight;
    private ImGearXMPString mUnit;
    #endregion
  }
  /// <summary>
  /// XMP font structure
  /// </summary>
  public class ImGearXMPFont : ImGearXMPStructure
  {
    /// <summary>
    /// Namespace URI and prefix for this structure; the element names matched below use "stFnt:" as
    /// literal text.
    /// </summary>
    internal const string c_uriStFnt = "http://ns.adobe.com/xap/1.0/sType/Font#";
    internal const string c_prefStFnt = "stFnt";

    #region Public Methods
    /// <summary>
    /// XMP font structure constructor.
    /// </summary>
    public ImGearXMPFont()
    {
    }

    internal ImGearXMPFont( ImGearElement[] elements )
      : base( elements )
    {
    }

    /// <summary>
    /// Gets XMP font name
    /// </summary>
    public ImGearXMPString FontName
    {
      get
      {
        return mFontName;
      }
      set
      {
        mFontName = value;
      }
    }

    /// <summary>
    /// Gets XMP font family.
    /// </summary>
    public ImGearXMPString FontFamily
    {
      get
      {
        return mFontFamily;
      }
      set
      {
        mFontFamily = value;
      }
    }

    /// <summary>
    /// Gets XMP font face.
    /// </summary>
    public ImGearXMPString FontFace
    {
      get
      {
        return mFontFace;
      }
      set
      {
        mFontFace = value;
      }
    }

    /// <summary>
    /// Gets XMP font type.
    /// </summary>
    public ImGearXMPString FontType
    {
      get
      {
        return mFontType;
      }
      set
      {
        mFontType = value;
      }
    }

    /// <summary>
    /// Gets XMP version string.
    /// </summary>
    public ImGearXMPString VersionString
    {
      get
      {
        return mVersionString;
      }
      set
      {
        mVersionString = value;
      }
    }

    /// <summary>
    /// Gets XMP composite.
    /// </summary>
    public ImGearXMPBoolean Composite
    {
      get
      {
        return mComposite;
      }
      set
      {
        mComposite = value;
      }
    }

    /// <summary>
    /// Gets XMP font file name.
    /// </summary>
    public ImGearXMPString FontFileName
    {
      get
      {
        return mFontFileName;
      }
      set
      {
        mFontFileName = value;
      }
    }

    /// <summary>
    /// Gets XMP child font files.
    /// </summary>
    public ImGearXMPSeq<ImGearXMPString> ChildFontFiles
    {
      get
      {
        return mChildFontFiles;
      }
      set
      {
        mChildFontFiles = value;
      }
    }
    #endregion

    //
    // ** I N T E R N A L S ******************************************************************
    //
    #region Internal Methods
    internal override void SetValue( string xmlString )
    {
    }

    /// <summary>
    /// Matches each element by its qualified name; unknown names are ignored, and a name given
    /// twice keeps the later value.
    /// </summary>
    internal override void SetValue( ImGearElement[] elements )
    {
      for( int i = 0; i < elements.Length; i++ )
      {
        switch( elements[ i ].Name )
        {
          case "stFnt:fontName":
            mFontName = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:fontFamily":
            mFontFamily = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:fontFace":
            mFontFace = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:fontType":
            mFontType = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:versionString":
            mVersionString = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:composite":
            mComposite = ImGearXMPBoolean.ParseString( elements[ i ].Value );
            break;
          case "stFnt:fontFileName":
            mFontFileName = ImGearXMPString.ParseString( elements[ i ].Value );
            break;
          case "stFnt:childFontFiles":
            // The child font list is parsed from the element's text as a sequence of strings
            // instead of going through a single-value ParseString.
            mChildFontFiles = ImGearXMPSeq<ImGearXMPString>.Parse( elements[ i ].Value );
            break;
        }
      }
    }

    /// <summary>
    /// Emits one element per non-null field in declaration order, with fontName first and
    /// childFontFiles last.
    /// </summary>
    internal override ImGearElement[] GetValues()
    {
      List<ImGearElement> messages = new List<ImGearElement>();

      if( mFontName != null )
      {
        messages.Add( new ImGearElement( "stFnt:fontName", mFontName.Value.ToString() ) );
      }
      if( mFontFamily != null )
      {
        messages.Add( new ImGearElement( "stFnt:fontFamily", mFontFamily.Value.ToString() ) );
      }
      if( mFontFace != null )
      {
        messages.Add( new ImGearElement( "stFnt:fontFace", mFontFace.Value.ToString() ) );
      }
      if( mFontType != null )
      {
        messages.Add( new ImGearElement( "stFnt:fontType", mFontType.Value.ToString() ) );
      }
      if( mVersionString != null )
      {
        messages.Add( new ImGearElement( "stFnt:versionString", mVersionString.Value.ToString() ) );
      }
      if( mComposite != null )
      {
        messages.Add( new ImGearElement( "stFnt:composite", mComposite.Value.ToString() ) );
      }
      if( mFontFileName != null )
      {
        messages.Add( new ImGearElement( "stFnt:fontFileName", mFontFileName.Value.ToString() ) );
      }
      if( mChildFontFiles != null )
      {
        // The sequence is written with its own ToString, not through a Value property like the
        // other fields.
        messages.Add( new ImGearElement( "stFnt:childFontFiles", mChildFontFiles.ToString() ) );
      }

      // Returns null when no field is set, as the other structures do.
      return messages.Count > 0 ? messages.ToArray() : null;
    }

    #region Private Fields
    private ImGearXMPString mFontName;
    private ImGearXMPString mFontFamily;
    private ImGearXMPString mFontFace;
    private ImGearXMPString mFontType;
    private ImGearXMPString mVersionString;
    private ImGearXMPBoolean mComposite;
    private ImGearXMPString mFontFileName;
    private ImGearXMPSeq<ImGearXMPString> mChildFontFiles;
    #endregion
    #endregion
  }

  /// <summary>
  /// XMP real number.
  /// </summary>
  public class ImGearXMPReal
  {
    /// <summary>
    /// XMP real constructor.
    /// </summary>
    public ImGearXMPReal( double value )
    {
      // The only value stored; Value is read-only, so an instance made here keeps this number for
      // its lifetime.
      mValue = value;
    }

    /// <summary>
    /// XMP real constructor.
    /// </summary>
    public ImGearXMPReal( double value, string binRep )
    {
      // Binary encoding qualifiers are not supported
    }

    /// <summary>
    /// Gets XMP real value.
    /// </summary>
    public double Value
    {
      get
      {
        return mValue;
      }
    }

    /// <summary>
    /// Gets XMP binary representation qualifier.
    /// </summary>
    public string BinRepQualifier
    {
      get
      {
        return null;
      }
    }

    #region Private Methods
    /// <summary>
    /// Returns null for null input or text that Double.Parse rejects as badly formatted. Parsing
    /// uses the invariant culture, so a value such as "1.5" does not depend on the thread's decimal
    /// separator. An out-of-range number throws OverflowException, which is not caught here.
    /// </summary>
    internal static ImGearXMPReal ParseString( string s )
    {
      if( s == null )
      {
        return null;
      }
      ImGearXMPReal real = null;
      try
      {
        // Double.Parse uses the invariant culture here, and GetValues writes Value.ToString() with
        // the invariant culture too, so the text round-trips under any culture.
        real = new ImGearXMPReal( Double.Parse( s, CultureInfo.InvariantCulture ) );
      }
      catch( FormatException )
      {
        real = null;
      }
      return real;
    }
    #endregion

    #region Private Fields
    /// <summary>
    /// Written only by the single-argument constructor and read back by Value.
    /// </summary>
    private double mValue;
    #endregion
  }

  /// <summary>
  /// XMP thumbnail value
  /// </summary>
  public class ImGearXMPThumbnail : ImGearXMPValue
  {
    /// <summary>
    /// XMP thumbnail constructor.
    /// </summary>
    public ImGearXMPThumbnail()
    {
    }

    /// <summary>
    /// XMP thumbnail constructor.
    /// </summary>
    public ImGearXMPThumbnail( ImGearPage page )
    {
    }

    /// <summary>
    /// Gets and sets XMP thumbnail value.
    /// </summary>
    public ImGearPage Value
    {
      get
      {
        return null;
      }
      set
      {
      }
    }

    //
    // ** I N T E R N A L S ******************************************************************
    //
    internal override void SetValue( string xmlString )
    {
    }
  }
}
