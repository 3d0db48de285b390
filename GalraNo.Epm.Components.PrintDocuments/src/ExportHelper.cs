/*
 * Formats rows for the delimited text exports: callers build each row as ##-separated text, clean
 * free-text values, and then turn the row into qualified columns joined by one delimiter
 * character.
 */
using System;
using System.Linq;
using System.Text;

namespace GalraNo.Epm.Components.PrintDocuments
{
    class ExportHelper
    {
        public string ExportTextQualifier { get; set; }
        public string ExportDelimeter { get; set; }

        public ExportHelper(string textQualifier, string delimeter)
        {
            ExportTextQualifier = textQualifier;
            ExportDelimeter = delimeter;
        }

        /// <summary>
        /// Each ##-separated piece is trimmed and wrapped in the qualifier, and the trailing
        /// delimiter is dropped. With qualifier " and delimiter , the text a## b becomes "a","b".
        /// The delimiter must be exactly one character for Convert.ToChar.
        /// </summary>
        public string AddDelimeterAndQualifier(string filter)
        {
            string[] _filterTokens = { "##" };
            StringBuilder _stringBuilder = new StringBuilder();
            string[] _split = filter.Split(_filterTokens, StringSplitOptions.None);

            foreach (var _str in _split)
            {
                _stringBuilder.Append(ExportTextQualifier);
                _stringBuilder.Append(_str.Trim());
                _stringBuilder.Append(ExportTextQualifier);
                _stringBuilder.Append(ExportDelimeter);
            }
            char _delimiter = Convert.ToChar(ExportDelimeter);
            string _result = _stringBuilder.ToString();
            return _result.Length > 0 && _result[_result.Length - 1] == _delimiter ? _result.Substring(0, _result.Length - 1) : _result;
        }

        /// <summary>
        /// Turns ## into # and a qualifier-delimiter-qualifier run into two adjacent qualifiers; a
        /// null input is returned as null.
        /// </summary>
        public string RemoveBadDelimiters(string pString)
        {
            StringBuilder _sFind = new StringBuilder();
            StringBuilder _sReplace = new StringBuilder();

            _sFind.Append(ExportTextQualifier);
            _sFind.Append(ExportDelimeter);
            _sFind.Append(ExportTextQualifier);
            _sReplace.Append(ExportTextQualifier);
            _sReplace.Append("");
            _sReplace.Append(ExportTextQualifier);

            try
            {
                pString = pString.Replace("##", "#");
                pString = pString.Replace(_sFind.ToString(), _sReplace.ToString());
            }
            catch
            {
                return pString;
            }
            return pString;
        }

        public string FormatPhoneNumber(string _sPhone)
        {
            try
            {
                // Ten digits such as 5551234567 give (555) 123-4567. Anything double.Parse
                // rejects, including null, is returned unchanged.
                return double.Parse(_sPhone).ToString("(###) ###-####");
            }
            catch (Exception)
            {
                return _sPhone;                
            }
        }
    }
}
