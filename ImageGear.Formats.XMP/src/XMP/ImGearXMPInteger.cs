namespace ImageGear.Formats.XMP
{
   /// <summary>
   /// ImGearXMPInteger is a class representing an integer value in XMP data. Use this class to handle integer XMP tag values.
   /// </summary>
   public class ImGearXMPInteger : ImGearXMPValue
    {
        private int    intValue;
      
      /// <summary>
      /// Constructs an empty instance of ImGearXMPInteger.
      /// </summary>
      public ImGearXMPInteger()
      {}

      internal override void    SetValueFromString (string s )
      {
          // Throws on bad text or overflow. The field is left unchanged when it throws.
          intValue = int.Parse( s );
      }

      /// <summary>
      /// Gets the integer value.
      /// </summary>
      public int Value
      { get { return intValue; } }

      /// <summary>
      /// Gets the string representation of this object.
      /// </summary>
      public override string ToString()
      {
          return intValue.ToString();
      }
      
      /// <summary>
      /// Constructs an instance of ImGearXMPInteger with specific integer value.
      /// </summary>
      /// <param name="value">Integer value.</param>
      public ImGearXMPInteger( int value )
      {
          intValue = value;
      }

      internal static ImGearXMPInteger FromString( string text )
        {
            if ( text == null )
                return null;

            ImGearXMPInteger result = null;
            try
            {
                // Only FormatException is caught. An OverflowException from an out-of-range number
                // still propagates.
                result = new ImGearXMPInteger( int.Parse( text ) );
            }
            catch( System.FormatException )
            {
                // Malformed text gives null, the same as null input.
                result = null;
            }
            return result;
        }
    }
}
