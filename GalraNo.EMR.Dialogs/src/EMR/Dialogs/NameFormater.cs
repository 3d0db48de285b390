/*
 * Formats a NameData person name according to a pattern string through the standard
 * IFormatProvider/ICustomFormatter pair, and defines NameData itself. GetFormat hands back the
 * formatter only when asked for ICustomFormatter, which is how string.Format reaches Format.
 * Format walks the pattern one character at a time, replacing letter codes with whole name parts
 * or initials and copying every other character. An exception in either method is shown to the
 * user in a message box and swallowed, returning null or an empty string.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs
{
    #region NameFormatterEx
    /// <summary>A name formatter to provide different options of the prefix</summary>
    /// <remarks>
    /// f - first name prefix
    /// FF - first name
    /// m - middle name prefix
    /// MM - middle name
    /// l - last name prefix
    /// LL - last name
    /// 
    /// d - description
    /// </remarks>
    public class NameFormatterEx : IFormatProvider, ICustomFormatter
    {
        public object GetFormat(Type service)
        {
            try
            {
                if (service == typeof(ICustomFormatter))
                    return this;
                else
                    return null;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "GetFormat ");
                return null;
            }
        }

        public string Format(string format, object obj, IFormatProvider provider)
        {
            string sRet = "";
            try
            {
                // The type check matches any type whose full name contains "NameData". A null obj
                // throws here and ends in the catch, returning an empty string, as does an object
                // that passes the check but fails the cast.
                if (obj.GetType().ToString().LastIndexOf("NameData") <= -1)
                    return sRet;
                NameData oName = (NameData)obj;

                for (int i = 0; i < format.Length; i++)
                {
                    char c = format[i];
                    switch (c)
                    {
                        // Each uppercase code appends the whole part, so a doubled uppercase
                        // letter appends that part twice.
                        case 'F':
                            sRet += oName.FirstName;
                            break;
                        case 'M':
                            sRet += oName.MiddleName;
                            break;
                        case 'L':
                            sRet += oName.LastName;
                            break;
                        case 'D':
                            sRet += oName.Degree;
                            break;
                        // A lowercase code appends only the first letter. When the same lowercase
                        // letter follows, both are consumed and ". " is added. Example: FirstName
                        // "John", LastName "Smith" and pattern "ffL" give "J. Smith", while "fL"
                        // gives "JSmith". An empty part adds nothing, and a following duplicate is
                        // then handled on its own, also adding nothing.
                        case 'f':
                            if (oName.FirstName.Length > 0)
                            {
                                sRet += oName.FirstName[0];
                                if ((i + 1) <= (format.Length - 1) && (format[i + 1] == 'f'))
                                {
                                    i++;
                                    sRet += ". ";
                                }
                            }
                            break;
                        case 'm':
                            if (oName.MiddleName.Length > 0)
                            {                            
                                sRet += oName.MiddleName[0];
                                if ((i + 1) <= (format.Length - 1) && (format[i + 1] == 'm'))
                                {
                                    i++;
                                    sRet += ". ";
                                }
                            }
                            break;
                        case 'l':
                            if (oName.LastName.Length > 0)
                            {
                                sRet += oName.LastName[0];
                                if ((i + 1) <= (format.Length - 1) && (format[i + 1] == 'l'))
                                {
                                    i++;
                                    sRet += ". ";
                                }
                            }
                            break;
                        case 'd':
                            sRet += oName.Description;
                            break;
                        // Any other character, including spaces and punctuation, is copied to the
                        // output unchanged.
                        default:
                            sRet += format[i];
                            break;
                    }
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "Format ");
                return "";
            }
            return sRet;
        }

        /// <summary>
        /// Exception popup
        /// </summary>
        /// <param name="eEx">Exception</param>
        /// <param name="sFunction">Function name</param>
        private static void CatchHandler(Exception eEx, string sFunction)
        {
            // The message box is shown directly, so this must run where a Windows Forms dialog can
            // be displayed.
            if (eEx == null)
            {
                MessageBox.Show(sFunction + ": No Message");
                return;
            }
            string sMessage = eEx.Message;
            MessageBox.Show(sFunction + "\n" + sMessage);
        }
    }
    #endregion // NameFormatter

    #region NameData
    public class NameData
    {
        public NameData()
        {
            // Construction goes through Clear so that a new instance and a cleared one hold the
            // same six empty strings.
            Clear();
        }
        public void Clear()
        {
            try
            {
                _description = string.Empty;
                _last_name = string.Empty;
                _first_name = string.Empty;
                _middle_name = string.Empty;
                _degree = string.Empty;
                _salutory_name = string.Empty;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to clear NameData object.", ex);
            }
        }

        #region Properties
        public string Description
        {
            get { return _description; }
            set { _description = value; }
        }
        public string LastName
        {
            get { return _last_name; }
            set { _last_name = value; }
        }
        public string FirstName
        {
            get { return _first_name; }
            set { _first_name = value; }
        }
        public string MiddleName
        {
            get { return _middle_name; }
            set { _middle_name = value; }
        }
        public string Degree
        {
            get { return _degree; }
            set { _degree = value; }
        }
        public string SalutoryName
        {
            get { return _salutory_name; }
            set { _salutory_name = value; }
        }
        public string FullName
        {
            get
            {
                // Degree and MiddleName are followed by a space only when non-empty, but FirstName
                // always is. Example: Degree "Dr", FirstName "Ann", empty MiddleName and LastName
                // "Lee" give "Dr Ann Lee"; with no degree or first name the result is " Lee",
                // starting with a space.
                return (Degree != string.Empty ? Degree + " " : string.Empty)
                    + FirstName + " "
                    + (MiddleName != string.Empty ? MiddleName + " " : string.Empty)
                    + LastName;
            }
        }
        #endregion

        private string _description = string.Empty;
        private string _last_name = string.Empty;
        private string _first_name = string.Empty;
        private string _middle_name = string.Empty;
        private string _degree = string.Empty;
        private string _salutory_name = string.Empty;

        // override object.ToString
        public override string ToString()
        {
            // Returning FullName lets string concatenation and list displays show the name without
            // going through the formatter.
            return FullName;
        }

    }
    #endregion // NameData
}
