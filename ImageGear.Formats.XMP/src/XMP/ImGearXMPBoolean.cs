using System;

namespace ImageGear.Formats.XMP
{
   /// <summary>
   /// ImGearXMPBoolean is a class representing a boolean value in XMP data. Use this class to handle boolean XMP tag values.
   /// </summary>
   public class ImGearXMPBoolean : ImGearXMPValue
   {
        private bool    boolValue;
        
      /// <summary>
      /// Constructs an instance of ImGearXMPBoolean with specific boolean value.
      /// </summary>
      /// <param name="value">Boolean value.</param>
      public ImGearXMPBoolean(bool value)
      {
          boolValue = value;
      }

      /// <summary>
      /// Constructs an empty instance of ImGearXMPBoolean.
      /// </summary>
      public ImGearXMPBoolean()
      {}

      /// <summary>
      /// Gets the boolean value.
      /// </summary>
      public bool Value
      { get { return boolValue; } }

      internal override void      SetValueFromString(string s)
      {
          bool parsed;
          // Text that is not a valid boolean leaves the current value unchanged rather than
          // throwing.
          if ( bool.TryParse( s, out parsed ) )
              boolValue = parsed;
      }

      internal static ImGearXMPBoolean      FromString( string text )
        {
            if ( text == null )
                return null;

            ImGearXMPBoolean result = null;
            try
            {
                // Only "true" or "false" are accepted, case-insensitively. Any other text throws
                // FormatException and gives null.
                result = new ImGearXMPBoolean( Convert.ToBoolean( text ) );
            }
            catch( System.FormatException )
            {
                result = null;
            }
            return ( result );
        }
    
   }
}
