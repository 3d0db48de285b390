/*
 * Wraps a single XMP text value. The wrapped string may be null, and SetValueFromString replaces
 * it in place.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Formats.XMP
{
    public class ImGearXMPString : ImGearXMPValue
    {
        public ImGearXMPString()
        {
            _value = null;
        }

        public ImGearXMPString(string value)
        {
            _value = value;
        }

        /* Internal */

        internal override void SetValueFromString(string value)
        {
            _value = value;
        }

        /* Properties */

        public string Value
        {
            get
            {
                return _value;
            }
        }

        /* Overridden (System.Object) */

        public override string ToString()
        {
            // Returns a separate copy of the stored string rather than the same reference.
            return string.Copy(_value);
        }

        /* Internal */

        internal static ImGearXMPString GetXMPString(string value)
        {
            // Maps null text to a null wrapper instead of a wrapper holding null, which lets the
            // structure types skip unset members.
            return (value != null) ? new ImGearXMPString(value) : null;
        }

        /* Private */

        private string _value;
    }
}
