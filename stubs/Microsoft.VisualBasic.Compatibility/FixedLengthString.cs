// Stands in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility): FixedLengthString.
namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>A string of a fixed number of characters: a longer value is cut, a shorter one padded with spaces.</summary>
    public class FixedLengthString
    {
        private readonly int m_nMaxChars;
        private string m_strValue;

        public FixedLengthString(int MaxChars)
        {
            m_nMaxChars = MaxChars;
            m_strValue = new string('\0', MaxChars);
        }

        public FixedLengthString(int MaxChars, string InitialValue) : this(MaxChars)
        {
            Value = InitialValue;
        }

        public string Value
        {
            get { return m_strValue; }
            set
            {
                string s = value ?? string.Empty;
                m_strValue = s.Length >= m_nMaxChars ? s.Substring(0, m_nMaxChars) : s.PadRight(m_nMaxChars, ' ');
            }
        }

        public override string ToString() { return m_strValue; }
    }
}
