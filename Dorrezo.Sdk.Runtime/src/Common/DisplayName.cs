using System;

namespace Dorrezo.Sdk.Common
{
   /// <summary>
   /// DisplayName is used as an "alt name" for encoding purposes when the
   /// value has changed since the native encoding was made.
   /// <para>
   /// For example if we decode a legacy FNF string  '7' as a normal dose
   /// then decide to encode this back to FNF is should be FNF '10'.  If we add
   /// a DisplayName to this DoseAmount with the FNF '7' value then we will encode the legacy
   /// as '7'.  This way the user won't see a 'jump' in the prescribe field value.
   /// </para>
   /// </summary>
   [Serializable]
   public sealed class DisplayName
   {

      private string _Locale;
      private string _Text;
      /// <summary>
      /// When set, legacy encoding writes this value instead of the current one, so a decoded
      /// legacy value is written back unchanged.
      /// </summary>
      private CodedValue _AssociatedValue;

      /// <summary>
      /// Gets or sets an alternate value for this data type usages
      /// when encoding to legacy (e.g. the FNF until we modify send/copy to use
      /// SDK to encode).
      /// </summary>
      public CodedValue AssociatedValue
      {
         get { return _AssociatedValue; }
         set { _AssociatedValue = value; }
      }

      /// <summary>
      /// Gets or sets the locale of the <see cref="Text"/>.
      /// </summary>
      /// <remarks>
      /// Locale must follow the Dorrezo locale convention
      /// of language-country e.g. en-AU.
      /// </remarks>
      public string Locale
      {
         // Not checked here; the language-country form is left to callers.
         get { return _Locale; }
         set { _Locale = value; }
      }

      /// <summary>
      /// The display name text for associated value.
      /// </summary>
      public string Text
      {
         // Text is read in the language named by Locale.
         get { return _Text; }
         set { _Text = value; }
      }
   }
}
