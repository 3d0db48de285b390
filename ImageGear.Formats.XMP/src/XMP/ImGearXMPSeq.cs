using System;
using System.Collections.Generic;

namespace ImageGear.Formats.XMP
{
    /// <summary>
    /// This class represents XMP sequense.
    /// </summary>
    /// <typeparam name="T"></typeparam>
    public sealed class ImGearXMPSeq<T> : ImGearXMPArray<T>
        where T : ImGearXMPValue, new()
    {

        /// <summary>
        /// Constructor
        /// </summary>
        public ImGearXMPSeq()
        {
        }


        /// <summary>
        /// This constructor serves for deserialization.
        /// </summary>
        /// <param name="value">Array of string values.</param>
        public ImGearXMPSeq(string[] value)
            : 
            base(value) { }


        /// <summary>
        /// Returns enumerator for the string values.
        /// </summary>
        /// <returns>String value enumerator.</returns>
        public new System.Collections.IEnumerator GetEnumerator()
        {
            // This "new" method hides the generic enumerator. A foreach on an ImGearXMPSeq
            // variable yields object items, while access through IList<T> yields T.
            return base.GetEnumerator();
        }
		

        /// <summary>
        /// Parses string as sequence. Not supported; always returns null.
        /// </summary>
        /// <param name="s">XML string.</param>
        /// <returns>Null.</returns>
		internal static ImGearXMPSeq<T> Parse(string s)
		{
			return null; 
		}
	}
}
