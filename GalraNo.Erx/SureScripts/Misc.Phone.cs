namespace GalraNo.Erx.SureScripts
{
	public static partial class Misc
	{
		/// <summary>
		/// The digits of a phone number as typed ("(555) 123-4567" gives "5551234567"); null gives "".
		/// </summary>
		public static string GetNumericPhoneNumber(string phoneNumber)
		{
			if (phoneNumber == null)
				return string.Empty;
			System.Text.StringBuilder digits = new System.Text.StringBuilder(phoneNumber.Length);
			foreach (char c in phoneNumber)
			{
				if (char.IsDigit(c))
					digits.Append(c);
			}
			return digits.ToString();
		}
	}
}
