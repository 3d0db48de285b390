/*
 * Maps letter text fields between a token form, a field number followed by &token&, and an alias
 * form, the same number followed by «alias». The letter's AliasTokenTable is the lookup for both
 * directions. CreateAliasTokenTable rebuilds that table from LetterBody, and ReplaceTokens and
 * ReplaceAliases only find matches that are in it. GetFormattedValue turns a list of raw strings
 * into display text for an NGFormat, reading as many entries as GetFormatFieldCount reports for
 * that format. Private helpers format phone numbers, money, zip codes by country and ages.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using TXTextControl;

using GalraNo.Epm.Security;
using GalraNo.Epm.Security.Domains;
using GalraNo.Epm;
using GalraNo.Epm.ApplicationLog.Enums;

namespace GalraNo.Shared.Letters
{
	public static class Utilities
	{
		/// <summary>
		/// This struct contains alias and token
		/// </summary>
		[Serializable]
		public struct AliasToken
		{
			/// <summary>
			/// Alias is the text ReplaceTokens puts between « and »; Token is compared with, and
			/// ReplaceAliases writes back, the text between ampersands.
			/// </summary>
			public string Alias;
			public string Token;
			/// <summary>
			/// CreateAliasTokenTable leaves FieldNumber null and Source empty.
			/// </summary>
			public string Source;
			public string FieldNumber;

			/// <summary>
			/// This is a constructor for AliasToken
			/// </summary>
			/// <param name="_fieldNumber">Field number</param>
			/// <param name="_alias">Alias</param>
			/// <param name="_token">Token</param>
			/// <param name="_source">Source</param>
			public AliasToken(string _fieldNumber, string _alias, string _token, string _source)
			{
				FieldNumber = _fieldNumber;
				Alias = _alias;
				Token = _token;
				// A null or empty source is kept as is; any other value is lower-cased, so "ABC"
				// is stored as "abc".
				Source = string.IsNullOrEmpty(_source) ? _source : _source.ToLower();
			}

		}

		/// <summary>
		/// An Enumeration to keep id's for Create Letter Modes.
		/// </summary>
		public enum CreateLetterMode
		{
			None = 0,
			New = 1,
			Copy = 2,
			Duplicate =3
		}

		public enum NGFormat
		{
			/// <summary>
			/// Member values are explicit and not contiguous. ngFormatText, ngFormatGUID and any
			/// member not listed in a switch fall to the default branches of GetFormatFieldCount
			/// and GetFormattedValue.
			/// </summary>
			ngNone = -1,
			ngFormatText = 0,
			ngFormatPhone = 5,
			ngFormatFullNameLFM = 6,
			ngFormatSSNUM = 7,
			ngFormatAgeYearsMonths = 8,
			ngFormatMoney = 11,
			ngFormatDateChar8 = 13,
			ngFormatTimeChar4 = 14,
			ngFormatDateChar8_2 = 15,
			ngFormatFullName = 16,
			ngFormatZip9 = 19,
			ngFormatAgeYears = 24,
			ngFormatDateTimeTime = 25,
			ngFormatDateTimeMMDDYY = 39,
			ngFormatDateTimeDateTime2 = 43,
			ngFormatCounter = 54,
			ngFormatMoneyNullToZero = 59,
			ngFormatStateCityZipOriginal = 77,
			ngFormatDateChar6 = 79,
			ngFormatMoneyDollars2SpacesCents = 80,
			ngFormatDateTimeMMDDYY_6 = 85,
			ngFormatFirstLastName = 93,//New format for Middle Name support: First, Last name
			ngFormatGUID = 1051
		} 

		/// <summary>
		/// This is an enumeration for Letter Names' and Descriptions' length.
		/// </summary>
		public enum LetterDataLength
		{
			/// <summary>
			/// Both members have the value 40, so as enum values they compare equal, and converting
			/// 40 back to a name may yield either one.
			/// </summary>
			Name = 40,
			Description = 40,
		}


		/// <summary>
		/// This method performs insert of all letter tokens found into collection Data field
		/// </summary>
		/// <param name="_txTextControl">TX Text Control</param>
		/// <param name="letter">Letter</param>
		public static void ReplaceTokens(ref TXTextControl.TextControl _txTextControl, ref Letter letter)
		{
			string _token = "";
			string _fieldNumber = "";

			// Each field whose text holds an ampersand is split at the first one: "12&Name&" gives
			// the number "12" and, once every ampersand is stripped, the token "Name". Fields
			// without an ampersand are left untouched.
			foreach (TextField field in _txTextControl.TextFields)
			{
				if (field.Text.IndexOf("&") >= 0)
				{
					_fieldNumber = field.Text.Substring(0, field.Text.IndexOf("&"));
					_token = field.Text.Substring(field.Text.IndexOf("&")).Replace("&", "");

					//set extra field attributes
					field.Editable = false; 
					field.Deleteable = true;
					field.ShowActivated = true;
					if (!string.IsNullOrEmpty(_token))
					{
						// Matching ignores spaces and case on both sides, so a table token "First
						// Name" matches "firstname". When several entries match, the first in
						// table order supplies the alias and the field becomes "12«alias»".
						IEnumerable<AliasToken> alttoklst = from t in letter.AliasTokenTable where t.Token.Replace(" ", "").ToLower() == _token.Replace(" ", "").ToLower() select t;
						if (alttoklst != null && alttoklst.Count() > 0)
						{
							field.Text = _fieldNumber + "«" + alttoklst.First().Alias + "»";
						}
					}
				}
			}
		}//ReplaceTokens()
		
		/// <summary>
		/// This method performs insert of data values from  collection Data field replacing the tokens found into collection Data field
		/// </summary>
		/// <param name="_txTextControl">TX Text Control</param>
		/// <param name="letter">Letter</param>
		public static void ReplaceAliases(ref TXTextControl.TextControl _txTextControl, ref Letter letter)
		{
			string _alias = "";
			string _fieldNumber = "";
			foreach (TextField field in _txTextControl.TextFields)
			{
				if (field.Text.IndexOf("«") >= 0)
				{
					// The text is split at the first «, then every « and » is stripped: "12«Name»"
					// gives the number "12" and the alias "Name".
					_fieldNumber = field.Text.Substring(0, field.Text.IndexOf("«"));
					_alias = field.Text.Substring(field.Text.IndexOf("«")).Replace("«", "");
					_alias = _alias.Replace("»", "");
					if (!string.IsNullOrEmpty(_alias))
					{
						// Unlike ReplaceTokens, alias matching is exact and case-sensitive. The
						// token written back is lower-cased, so "First Name" returns as "12&first
						// name&".
						IEnumerable<AliasToken> alttoklst = from t in letter.AliasTokenTable where t.Alias == _alias select t;
						if (alttoklst != null && alttoklst.Count() > 0)
						{
							field.Text = _fieldNumber + "&" + alttoklst.First().Token.ToLower() + "&";
						}
					}
				}
			}
		}// end of ReplaceAliases()
		
		/// <summary>
		/// This function creates a list of fields that contain aliases in a Letter
		/// </summary>
		/// <param name="letter">Letter</param>
		/// <returns>List of aliastoken</returns>
		public static void CreateAliasTokenTable(ref Letter letter)
		{
			// The table is replaced rather than appended to, so each call discards the earlier
			// entries and any aliases set on them.
			letter.AliasTokenTable = new List<AliasToken>();

			int _start	 = 0;
			int _stop	 = 0;
			// LetterBody must not be null, because Contains on a null string throws. For "Dear &a&
			// and &b&" the loop adds "a" then "b". A repeated token is added once per occurrence.
			string _temp = letter.LetterBody;
			string _field = "";
			while (_temp.Contains('&'))
			{
				_start = _temp.IndexOf("&");
				// Codes are taken in pairs of ampersands. The stored code includes neither
				// ampersand. An odd ampersand with no partner ends the scan.
				_stop = _temp.IndexOf("&", _start + 1);
				if (_stop < 0)
				{
					break;
				}
				_field = _temp.Substring(_start + 1, _stop - _start - 1);

				letter.AliasTokenTable.Add(new AliasToken(null, "", _field, ""));
				// Resuming after the closing ampersand keeps text between pairs, such as " and ",
				// from being read as a token.
				_temp = _temp.Substring(_stop + 1);
			}

		}//end of CreateAliasTokenTable()

		public static int GetFormatFieldCount(NGFormat _Format)
		{
			// Each count is the highest list index GetFormattedValue reads, plus one. Both
			// three-part name formats and ngFormatStateCityZipOriginal read indexes 0 to 2,
			// ngFormatFirstLastName reads 0 and 1, ngNone reads nothing, and other members read
			// index 0.
			int _formatfeildcount = 0;
			switch (_Format)
			{
				case NGFormat.ngNone:
					_formatfeildcount = 0;
					break;
				case NGFormat.ngFormatFullNameLFM:
				case NGFormat.ngFormatFullName:
				case NGFormat.ngFormatStateCityZipOriginal:
					_formatfeildcount = 3;
					break;
				case NGFormat.ngFormatFirstLastName:
					_formatfeildcount = 2;
					break;
				default:
					_formatfeildcount = 1;
					break;
			}
			return _formatfeildcount;
		}

		/// <summary>
		/// This function returns formatted value of a given string.
		/// </summary>
		/// <param name="_ValueList">List of values</param>
		/// <param name="_Format">NGFormat</param>
		/// <returns>Value formatted to the given format passed when called.</returns>
		public static string GetFormattedValue(List<string> _ValueList, NGFormat _Format)
		{
			DateTime _date;
			string _value = string.Empty;
			string _formatvalue = string.Empty;
			
			// Exceptions inside the switch are caught: too few list entries, a Substring past the
			// end of a short value, or a failed number conversion. In that case the result becomes
			// all values joined by single spaces.
			try
			{
				switch (_Format)
				{
					case NGFormat.ngNone:
						break;

					case NGFormat.ngFormatPhone:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							_formatvalue = FormatPhone(_ValueList[0]);
						}
						break;

					case NGFormat.ngFormatFullNameLFM:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							_formatvalue = _ValueList[0].Trim() + ", " + _ValueList[1].Trim() + " " + _ValueList[2].Trim() + " ";
						}
						break;

					case NGFormat.ngFormatSSNUM:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							int _ssn = 0;
							if (int.TryParse(_ValueList[0], out _ssn))
							{
								// The custom pattern pads and splits the number: "123456789"
								// becomes "123-45-6789" and "12345" becomes "000-01-2345". Text
								// that does not parse as an int is passed through.
								_formatvalue = string.Format("{0:000-00-0000}", _ssn);
							}
							else
							{
								_formatvalue = _ValueList[0];
							}
						}
						break;

					case NGFormat.ngFormatMoney:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							_formatvalue = FormatMoney(_ValueList[0]);
						}
						break;

					case NGFormat.ngFormatDateChar8:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Expects an eight-character year-month-day string. Characters 4-5
							// become the month, 6-7 the day and 0-3 the year, giving MM/DD/YYYY.
							// Shorter input throws and is caught.
							_formatvalue = _ValueList[0].Substring(4, 2) + "/" + _ValueList[0].Substring(6, 2) + "/" + _ValueList[0].Substring(0, 4);
							if (_formatvalue.Trim() == "//")
							{
								_formatvalue = string.Empty;
							}
						}
						break;

					case NGFormat.ngFormatTimeChar4:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// The four-digit HHmm value is placed into a fixed date so that
							// DateTime can parse it. "1415" becomes "02:15 P", because the single
							// t specifier gives only the first character of the AM/PM designator.
							_value = "1900-01-01 HH:mm:00.000";
							_value = _value.Replace("HH", _ValueList[0].Substring(0, 2));
							_value = _value.Replace("mm", _ValueList[0].Substring(2, 2));
							if (DateTime.TryParse(_value, out _date))
							{
								_formatvalue = string.Format("{0:hh:mm t}", _date);
							}
							else
							{
								_formatvalue = _ValueList[0];
							}
						}
						break;

					case NGFormat.ngFormatDateChar8_2:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Uses the same layout as ngFormatDateChar8, but takes a two-digit
							// year from characters 2-3.
							_formatvalue = _ValueList[0].Substring(4, 2) + "/" + _ValueList[0].Substring(6, 2) + "/" + _ValueList[0].Substring(2, 2);
							if (_formatvalue.Trim() == "//")
							{
								_formatvalue = string.Empty;
							}
						}
						break;

					case NGFormat.ngFormatFullName:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Reads the list in the order 2, 0, 1. Both three-part name formats
							// append a trailing space that the final Trim removes, and only entry
							// 0 is tested for emptiness.
							_formatvalue = _ValueList[2].Trim() + ", " + _ValueList[0].Trim() + " " + _ValueList[1].Trim() + " ";
						}
						break;

					case NGFormat.ngFormatZip9:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Whitespace-only input becomes empty. Any other value comes back
							// unchanged, with no hyphen inserted.
							if (string.IsNullOrWhiteSpace(_ValueList[0]))
							{
								_formatvalue = "";
							}
							else
							{
								_formatvalue = _ValueList[0];
							}
						}
						break;

					case NGFormat.ngFormatAgeYearsMonths:
					case NGFormat.ngFormatAgeYears:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Expects year-month-day digits. The date must parse and lie before
							// the current local time, otherwise the result is empty.
							// ngFormatAgeYears asks GetAge for only the largest unit;
							// ngFormatAgeYearsMonths gets years and months.
							_value = "yyyy-MM-dd 00:00:00.000";
							_value = _value.Replace("yyyy", _ValueList[0].Substring(0, 4));
							_value = _value.Replace("MM", _ValueList[0].Substring(4, 2));
							_value = _value.Replace("dd", _ValueList[0].Substring(6, 2));
							if (DateTime.TryParse(_value, out _date))
							{
								DateTime _fromdate = _date;
								DateTime _todate = DateTime.Now;
								if (_fromdate < _todate)
								{
									_formatvalue = GetAge(_fromdate, _todate, _Format == NGFormat.ngFormatAgeYears, false);
								}
								else
								{
									_formatvalue = string.Empty;
								}
							}
						}
						else
						{
							_formatvalue = _ValueList[0];
						}
						break;

					case NGFormat.ngFormatDateTimeTime:
						// These DateTime formats parse with the current culture and pass text that
						// does not parse through unchanged.
						if (DateTime.TryParse(_ValueList[0], out _date))
						{
							_formatvalue = string.Format("{0:hh:mm t}", _date);
						}
						else
						{
							_formatvalue = _ValueList[0];
						}
						break;

					case NGFormat.ngFormatDateTimeMMDDYY:
						if (DateTime.TryParse(_ValueList[0], out _date))
						{
							_formatvalue = string.Format("{0:MM/dd/yy}", _date);
						}
						else
						{
							_formatvalue = _ValueList[0];
						}
						break;

					case NGFormat.ngFormatDateTimeDateTime2:
						if (DateTime.TryParse(_ValueList[0], out _date))
						{
							_formatvalue = string.Format("{0:MM/dd/yyyy hh:mm:ss t}", _date);
						}
						else
						{
							_formatvalue = _ValueList[0];
						}
						break;

					case NGFormat.ngFormatCounter:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							int _counter = 0;
							if (int.TryParse(_ValueList[0], out _counter))
							{
								// Zero-pads to ten digits: "42" becomes "0000000042".
								_formatvalue = string.Format("{0:0000000000}", _counter);
							}
							else
							{
								_formatvalue = _ValueList[0];
							}
						}
						break;

					case NGFormat.ngFormatMoneyNullToZero:
						// Unlike ngFormatMoney, an empty or null value yields "$0.00" rather than
						// an empty result.
						if (string.IsNullOrEmpty(_ValueList[0]))
						{
							_formatvalue = "$0.00";
						}
						else
						{
							_formatvalue = FormatMoney(_ValueList[0]);
						}
						break;

					case NGFormat.ngFormatStateCityZipOriginal:
						// This case writes the formatted zip, with a leading space, back into the
						// caller's list at index 2, so the caller's list changes. With all parts
						// set the text reads "value0, value1 zip". With value0 empty it reads
						// "value1 zip", and with only value0 set no comma is added.
						_ValueList[2] = _ValueList[2] != string.Empty ? " " + FormatCityStateZip(_ValueList[2]).Trim() : _ValueList[2];
						if (_ValueList[0] == string.Empty && _ValueList[1] == string.Empty && _ValueList[2] == string.Empty)
						{
							_formatvalue = string.Empty;
						}
						else if (_ValueList[0] != string.Empty && (_ValueList[1] != string.Empty || _ValueList[2] != string.Empty))
						{
							_formatvalue = _ValueList[0].Trim() + ", " + _ValueList[1].Trim() + _ValueList[2];
						}
						else if (_ValueList[0] == string.Empty && (_ValueList[1] != string.Empty || _ValueList[2] != string.Empty))
						{
							_formatvalue = (_ValueList[1].Trim() + _ValueList[2]).Trim();
						}
						else if (_ValueList[0] != string.Empty && _ValueList[1] == string.Empty && _ValueList[2] == string.Empty)
						{
							_formatvalue = _ValueList[0].Trim();
						}
						else
						{
							_formatvalue = _ValueList[0].Trim() + ", " + _ValueList[1].Trim() + _ValueList[2];
						}
						break;

					case NGFormat.ngFormatDateChar6:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Produces MMDDYY with no separators from an eight-character
							// year-month-day string.
							_formatvalue = _ValueList[0].Substring(4, 2) + _ValueList[0].Substring(6, 2) + _ValueList[0].Substring(2, 2);
						}
						break;

					case NGFormat.ngFormatMoneyDollars2SpacesCents:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							// Formats as current-culture currency, drops the dollar sign and puts
							// two spaces in place of the period. Under a US culture, 1234.5
							// becomes "1,234  50". A currency string without a period makes
							// Split('.')[1] throw, and the catch then returns the joined raw
							// values.
							_formatvalue = string.Format("{0:C}", Convert.ToDouble(_ValueList[0]));
							_formatvalue = _formatvalue.Replace("$", "");
							string _dollars = _formatvalue.Split('.')[0];
							_formatvalue = _dollars + "  " + _formatvalue.Split('.')[1];
						}
						break;

					case NGFormat.ngFormatDateTimeMMDDYY_6:
						if (DateTime.TryParse(_ValueList[0], out _date))
						{
							_formatvalue = string.Format("{0:MMddyy}", _date);
						}
						else
						{
							_formatvalue = _ValueList[0];
						}
						break;
					
					case NGFormat.ngFormatFirstLastName:
						if (!string.IsNullOrEmpty(_ValueList[0]))
						{
							_formatvalue = _ValueList[0].Trim() + " " + _ValueList[1].Trim();
						}
						break;

					default:
						_formatvalue = _ValueList[0];
						break;
				}
			}
			catch
			{
				_formatvalue = string.Join(" ", _ValueList);
			}

			// Every result is trimmed, which removes the trailing spaces that some branches add.
			return _formatvalue.Trim();

		}// end of GetFormattedValue()

		/// <summary>
		/// This function returns postal string prepended with | and appended with one correction character and | string 
		/// </summary>
		/// <param name="zipcode">string</param>
		/// <returns>string</returns>
		private static string PostalZip(string zipcode)
		{
			// Wraps the zip and its check digit in bars: "11111" sums to 5, giving "|111115|".
			// Blank input returns an empty string. If PostalCorrectionChar returns empty, the
			// result is just the zip between bars.
			string temp = "";
			if (string.IsNullOrWhiteSpace(zipcode))
			{
				return temp;	//return empty string
			}

			if (zipcode.Length > 5 && zipcode.Length < 9)
			{
				temp = zipcode.Substring(0, 5);
			}

			temp = "|" + zipcode + PostalCorrectionChar(zipcode) + "|";
			return temp;
           
		}//PostalZip()

		/// <summary>
		/// This function returns zipcode with a '-' inserted at 5th position if the format for country zipcode is '5+4' 
		/// else returns the passed zipcode.
		/// </summary>
		/// <param name="zipcode">string</param>
		/// <returns>Zipcode string</returns>
		private static string FormatCityStateZip(string zipcode)
		{
			string temp = "";
			string sCountry = "";
			if (string.IsNullOrWhiteSpace(zipcode))
			{
				return temp;	//return empty string
			}

			// A new DataRepositoryProcess is created for each non-blank zip, and the country it
			// returns picks the layout. An empty country leaves the zip unchanged.
			DataRepositoryProcess drp = new DataRepositoryProcess(Helper.MISC, null);
			sCountry = drp.GetLetterZipCountry(zipcode);

			//to handle USA or US zipcode format
			if (sCountry == string.Empty)
			{
				temp = zipcode;
			}
			else if (sCountry.ToUpper() == "USA")
			{
				// Country names compare case-insensitively. A US zip of 6 to 9 characters gets a
				// hyphen after the fifth, so "123456789" becomes "12345-6789".
				if (zipcode.Length > 5 && zipcode.Length <= 9)
				{
					temp = zipcode.Insert(5, "-");
				}
				else
				{
					temp = zipcode;
				}
			}
			else if (sCountry.ToUpper() == "CANADA")
			{
				// A Canadian code of 4 to 6 characters gets a space after the third, so "A1B2C3"
				// becomes "A1B 2C3".
				if (zipcode.Length > 3 && zipcode.Length <= 6)
				{
					temp = zipcode.Insert(3, " ");
				}
				else
				{
					temp = zipcode;
				}
			}
			else
			{
				temp = zipcode;
			}

			return temp;
		}//FormatCityStateZip()


		/// <summary>
		/// This function returns character for postal correction
		/// </summary>
		/// <param name="zipcode">string</param>
		/// <returns>string</returns>
		private static string PostalCorrectionChar(string zipcode)
		{
			int intTemp = 0;

			try
			{
				// Reads exactly the first five characters. Fewer than five characters, or any
				// non-digit, throws, and the catch returns an empty string.
				for (int i = 0; i < 5; i++)
				{
					intTemp = intTemp + Convert.ToInt32(zipcode.Substring(i, 1));
				}

				// The result is the check digit that brings the sum of the digits to a multiple of
				// 10. Digits 1,2,3,4,5 sum to 15, giving 10 - 5 = 5.
				if (intTemp < 10)
					intTemp = 10 - intTemp;
				else
				{
					string sTemp = intTemp.ToString();
					intTemp = 10 - Convert.ToInt32(sTemp.Substring(sTemp.Length - 1, 1));
				}

				// The modulo turns a sum ending in 0 into "0" rather than "10": a sum of 20 gives
				// 10 - 0 = 10 and then 0. A sum below 10, such as 7, gives 3.
				return (intTemp % 10).ToString();
			}
			catch
			{
				return String.Empty;
			}

		}//PostalCorrectionChar()

		/// <summary>
		/// This function returns properly formatted phone number.
		/// </summary>
		/// <param name="phone"></param>
		/// <returns></returns>
		private static string FormatPhone(string phone)
		{
			long tempInt = 0;
			string format = phone;

			// A hyphen marks the number as already formatted, so it is returned as is.
			if (phone.Contains("-"))
			{
				return format;
			}

			// Only 10-, 11- or 7-character strings that parse as a whole number are reformatted.
			// "5551234567" becomes "(555) 123-4567" and "15551234567" becomes "1 (555) 123-4567";
			// anything else comes back unchanged.
			switch (phone.Length)
			{
				case 10:
					if (Int64.TryParse(phone, out tempInt))
					{
						format = tempInt.ToString("(###) ###-####");
					}
					break;
				case 11:
					if (Int64.TryParse(phone, out tempInt))
					{
						format = tempInt.ToString("# (###) ###-####");
					}
					break;
				case 7:
					if (Int64.TryParse(phone, out tempInt))
					{
						format = tempInt.ToString("###-####");
					}
					break;
				default:
					format = phone;
					break;
			}

			return format;
		}//end of FormatPhone()

		/// <summary>
		/// Get Money formatted amount
		/// </summary>
		/// <param name="p_money">Money amount dollar value</param>
		/// <returns>String Dollar Value</returns>
		private static string FormatMoney(string p_money)
		{
			string money = "";
			double moneyConvertedToDouble = 0;

			if (string.IsNullOrEmpty(p_money))
			{
				return p_money;
			}

			else p_money = p_money.Replace(" ", "");

			// Spaces are removed first. Text that already holds a dollar sign is returned with no
			// further formatting.
			if (p_money.Contains("$"))
			{
				return p_money;
			}
			try
			{
				moneyConvertedToDouble = Convert.ToDouble(p_money);
				// Uses the current culture's currency format and strips spaces. Under a culture
				// whose negative pattern uses parentheses, "($5.00)" becomes "-$5.00". Text that
				// does not convert returns the space-stripped input.
				money = String.Format("{0:C}", Convert.ToDouble(p_money)).Replace(" ", "");
				if (moneyConvertedToDouble < 0)
				{
					money = money.Replace(")", "");
					money = money.Replace("(", "-");
				}
			}
			catch (Exception)
			{
				money = p_money;
			}

			return money;
		}//end of FormatMoney()

		/// <summary>
		/// This function returns Age in years.
		/// </summary>
		/// <param name="fromDate"></param>
		/// <param name="toDate"></param>
		/// <param name="highestDatepartOnly"></param>
		/// <param name="needDay"></param>
		/// <returns></returns>
		private static string GetAge(System.DateTime fromDate, System.DateTime toDate, bool highestDatepartOnly = false, bool needDay = false)
		{
			// Computes calendar differences with borrowing. When the start day is past the end
			// day, the day count borrows the length of the start date's month, and the borrow
			// carries into the months and then the years.
			Int32 years, months, days;
			int substractFlag;
			string result = String.Empty;
			int[] DaysInMonths;

			// February is stored as -1 and replaced by 28 or 29, depending on whether the start
			// year is a leap year.
			DaysInMonths = new int[] { 31, -1, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31 };
			substractFlag = 0;

			if (fromDate.Day > toDate.Day)
				substractFlag = DaysInMonths[fromDate.Month - 1];

			if (substractFlag == -1)
				if (System.DateTime.IsLeapYear(fromDate.Year))
					substractFlag = 29;
				else
					substractFlag = 28;

			if (substractFlag != 0)
			{
				// Example with start day 31 of January and end day 15 of March in the same year:
				// the borrow is 31, so days = 15 + (31 - 31) = 15. Then months = 3 - (1 + 1) = 1
				// and years = 0, so the result is "1 mo. ".
				days = toDate.Day + (substractFlag - fromDate.Day);
				substractFlag = 1;
			}
			else
				days = toDate.Day - fromDate.Day;

			if ((fromDate.Month + substractFlag) > toDate.Month)
			{
				months = toDate.Month + 12 - (fromDate.Month + substractFlag);
				substractFlag = 1;
			}
			else
			{
				months = toDate.Month - (fromDate.Month + substractFlag);
				substractFlag = 0;
			}

			years = toDate.Year - (fromDate.Year + substractFlag);
			result = String.Empty;

			if (highestDatepartOnly)
			{
				// Only the largest non-zero unit is reported. Less than a month with leftover days
				// gives "< 1 mo.", and equal dates give an empty string.
				if (years > 0)
					result = years.ToString() + (years > 1 ? " yrs. " : " yr. ");
				else if (years <= 0 && months > 0)
					result = months.ToString() + (months > 1 ? " mos. " : " mo. ");
				else if (years <= 0 && months <= 0 && days > 0)
					result = "< 1 mo.";
			}
			else
			{
				if (years > 0)
					result = result + years.ToString() + (years > 1 ? " yrs. " : " yr. ");

				// Months are printed whenever years were, so two years and no months gives "2 yrs.
				// 0 mo. ". A zero count takes the singular label.
				if (months > 0 || result.Trim().Length > 0)
					result = result + months.ToString() + (months > 1 ? " mos. " : " mo. ");

				if (needDay)
				{
					if ((days > 0 || result.Trim().Length > 0))
						result = result + days.ToString() + (days > 1 ? " days " : " day ");
				}
				else
				{
					// Without day output, "< 1 mo." appears only when days are positive and
					// neither years nor months were written.
					if (days > 0 && result.Trim().Length <= 0)
						result += "< 1 mo.";
				}
			}

			return result;
		}//end of GetAge()

	}
}
