/*
 * Event data pairing a wildcard character with the text a handler supplies for it; the wildcard is
 * fixed at construction and upper-cased, and the value starts empty and never holds null.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Ccow.Basic
{
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    public class CcowWildcardResolutionEventArgs : EventArgs
    {
        public char Wildcard
        {
            get
            {
                return m_Wildcard;
            }
            private set
            {
                m_Wildcard = value;
            }
        }

        public string Value
        {
            get
            {
                return m_Value;
            }
            set
            {
                m_Value = value == null ? "" : value;
            }
        }

        private char m_Wildcard = ' ';

        private string m_Value = "";

        public CcowWildcardResolutionEventArgs(char wildcard)
        {
            // Upper-casing makes 'p' and 'P' arrive as the same wildcard: 'p' is stored as 'P'.
            Wildcard = char.ToUpper(wildcard);
        }
    }
}
