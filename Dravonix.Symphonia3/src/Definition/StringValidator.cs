using System.Text.RegularExpressions;

namespace Dravonix.Symphonia3.Definition
{
	#region StringValidator

	sealed internal class StringValidator : Dravonix.Symphonia3.Definition.IFormatter
	{
		public string FormatInteger(int iValue)
		{
			return "";
		}
		
		public double FormatValueAsDouble(string sValue)
		{
			return 0;
		}
		
		public int FormatValueAsInteger(string sValue)
		{
			return 0;
		}
		
		// value is checked using the regular expression
		// and the result returned
		public bool IsValid(string sValue)
		{
			// Matching is multiline, so a value of several lines passes when any one line matches.
			bool bResult = m_regexp.IsMatch(sValue);
			
			return m_bNegate?!bResult:bResult;
		}
			
		#region Constructors
		
		// create the StringValidator, using a regular expression
		// for the format string.  This must be a valid .Net regexp
		internal StringValidator(string format)
		{
			string	sRegexp;
			
			// check to see if the ! format character is specified
			// at the beginning of the regexp.  If it is then
			// we set the negate flag, and strip out the !
			if (format.Length > 0 && format[0] == '!')
			{
				m_bNegate	= true;
				sRegexp		= "^(?:" + format.Substring(1) + ")$";
			}
			else
			{
				// Anchors force the whole line to match the pattern.
				sRegexp		= "^(?:" + format + ")$";
				m_bNegate	= false;
			}
			
			// create the Regexp to use, using a Multiline matching
			// this allows more than one value to match
			m_regexp = new System.Text.RegularExpressions.Regex(sRegexp,
					System.Text.RegularExpressions.RegexOptions.Multiline);
		}
		
		#endregion Constructors

		#region Instance Data
		
		private System.Text.RegularExpressions.Regex	m_regexp;
		private bool									m_bNegate;
	
		public string FormatDouble(double dValue)
		{
			return "";
		}
		#endregion Instance Data
	}

	#endregion StringValidator
}
