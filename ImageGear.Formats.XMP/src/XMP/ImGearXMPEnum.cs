using System;

namespace ImageGear.Formats.XMP
{
   /// <summary>
   /// ImGearXMPEnum is a class representing a generic enumerated type. Use this class to handle enum XMP tag values.
   /// </summary>
   public class ImGearXMPEnum<T> : ImGearXMPValue where T : struct, IComparable, IFormattable, IConvertible
   {
      private T enumValue;
      
      /// <summary>
      /// Constructs an empty instance of ImGearXMPEnum.
      /// </summary>
      public ImGearXMPEnum()
      {
         // default(T) is the enum's zero value, even when no member is declared as zero.
         enumValue = default(T);
      }

      /// <summary>
      /// Constructs an instance of ImGearXMPEnum with specific enum value.
      /// </summary>
      /// <param name="value">Enum value.</param>
      public ImGearXMPEnum( T value )
      {
         enumValue = value;
      }

      internal override void   SetValueFromString(string s)
      {
          
         // The parse is case-sensitive and throws on an unknown name. Because FromString has no
         // catch, the exception reaches the caller.
         enumValue = ( T ) Enum.Parse( typeof( T ), s, false );
      }

      /// <summary>
      /// Gets the enumerated value.
      /// </summary>
      public T Value
      {
         get { return enumValue; }
      }

      /// <summary>
      /// Gets the string representation of this object.
      /// </summary>
      public override string ToString()
      {
         return enumValue.ToString();
      }

      internal static ImGearXMPEnum<T>  FromString( string text)
        {
            // Null input gives null rather than an instance holding the default value.
            if ( text == null )
                return null;

            ImGearXMPEnum<T> result = new ImGearXMPEnum<T>();
            result.SetValueFromString( text );
            return result;
        }
   }
}
