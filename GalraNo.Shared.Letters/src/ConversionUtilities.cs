/*
 * Converts letters stored in an older RTF text format, which its own comments call 5.6, into the
 * current Letter shape. ParseRTFData finds the separator markers in the stored text and splits it
 * into a field table and a body. It maps each old field index to a new alias token through a
 * conversion list for the letter's type, and it resolves export headers through
 * LettersUpdateUtility. CreateAliasTokenTable rewrites the numbered &H…& tokens in LetterBody to
 * the new column aliases and rebuilds AliasTokenTable, discarding any table built before. Both
 * methods share static conversion lists that are built when first needed and cached per letter
 * type.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text;
using GalraNo.Shared.Letters.ConversionList;

namespace GalraNo.Shared.Letters
{
    public static class ConversionUtilities
    {
        #region 5.6 Letter Upgrade
        /// <summary>
        /// Conversion lists are cached across calls and across letters. Each is built on first use,
        /// or rebuilt if it came back empty, and then reused.
        /// </summary>
        private static List<ConversionAliasToken> _ApptReminder = null;
        private static List<ConversionAliasToken> _Budget = null;
        /// <summary>
        /// Holds the budget type that the cached _Budget list was built for. Budget.CreateList
        /// takes that type, so a different budget type forces a rebuild.
        /// </summary>
        private static string _BudgetType = null;
        private static List<ConversionAliasToken> _DemandAccount = null;
        private static List<ConversionAliasToken> _DemandEncounter = null;
        private static List<ConversionAliasToken> _Recall = null;
        /// <summary>
        /// Holds whichever list builder ran last. It is only needed for the CreateList call that
        /// follows it.
        /// </summary>
        private static ConversionListBase _conversionList;

        /// <summary>
        /// Does nothing unless the text contains "ngcletter" in any letter case. A null rtfdata
        /// throws at ToLower, which is outside both try blocks. The field table runs from ~mmcnsep~
        /// to the first ~mmfrsep~, and the body runs from there to the next ~mmfrsep~. Exceptions
        /// in either section are swallowed, so a malformed section leaves the letter partly updated
        /// instead of throwing.
        /// </summary>
        public static void ParseRTFData(string rtfdata, ref Letter letter)
        {
            string _rtfdata = rtfdata;
            int _headerstop;
            int _headerstart;

            if (_rtfdata.ToLower().Contains("ngcletter"))               //this is a 5.6 letter
            {
                // Strip out the field table section
                _headerstart = _rtfdata.IndexOf("~mmcnsep~", StringComparison.CurrentCultureIgnoreCase) + 9;
                // The +9 above skips the nine characters of "~mmcnsep~". If that marker is
                // missing, IndexOf returns -1 and the table is read from offset 8.
                _headerstop = _rtfdata.IndexOf("~mmfrsep~", StringComparison.CurrentCultureIgnoreCase);

                try
                {
                    // If ~mmfrsep~ is missing, the length is negative and Substring throws. The
                    // empty catch then skips all alias and export header work.
                    string _headers = _rtfdata.Substring(_headerstart, _headerstop - _headerstart);

                    // Get the Header List
                    Dictionary<int, string> _headerList = ParseHeader.CreateHeaderList(_headers);

                    // Create the Alias Token List
                    letter.AliasTokenTable = new List<Utilities.AliasToken>();

                    ConversionAliasToken _found = null;
                    // Collects the new header field tags of matched entries, in header order, for
                    // one repository lookup after the loop.
                    List<string> _postBodyHeaders = new List<string>();

                    // Look up the Alias List and put it together.
                    if (_headerList.Count >= 1)
                    {
                        // Each header key is an old field index, looked up by OldIndex in the list
                        // for this letter's type. A type with no case leaves _found null, so the
                        // header is dropped.
                        foreach (var _headerTag in _headerList)
                        {
                            _found = null;
                            switch (letter.Letter_Type)
                            {
                                case "FTAPPTREMIND":
                                    // The list is built on first use and kept in the static field
                                    // for later headers and later letters of the same type.
                                    if (_ApptReminder == null || _ApptReminder.Count() <= 0)
                                    {
                                        _conversionList = new ApptReminder();
                                        _ApptReminder = _conversionList.CreateList("");
                                    }

                                    // Find returns the first entry whose OldIndex matches, or null
                                    // when none does.
                                    _found = _ApptReminder.Find(x => x.OldIndex == _headerTag.Key);
                                    break;
                                case "FTBDGTFIRST":
                                case "FTBDGTNORMAL":
                                case "FTBDGTFINAL":
                                case "FTBDGTDLQNT":
                                case "FTBDGTDFNCT":
                                case "FTBDGTMISSD":
                                case "FTBDGTUNDER":
                                    // This list is built with the letter type of the budget
                                    // letter being converted, and is rebuilt when the budget type
                                    // changes.
                                    if (_Budget == null || _Budget.Count <= 0 || _BudgetType != letter.Letter_Type)
                                    {
                                        _conversionList = new Budget();
                                        _Budget = _conversionList.CreateList(letter.Letter_Type);
                                        _BudgetType = letter.Letter_Type;
                                    }

                                    _found = _Budget.Find(x => x.OldIndex == _headerTag.Key);
                                    break;
                                case "FTRECALLLTR":
                                    if (_Recall == null || _Recall.Count <= 0)
                                    {
                                        _conversionList = new RecallConversion();
                                        _Recall = _conversionList.CreateList("");
                                    }

                                    _found = _Recall.Find(x => x.OldIndex == _headerTag.Key);
                                    break;
                                case "FTDEMANDACCT":
                                    if (_DemandAccount == null || _DemandAccount.Count <= 0)
                                    {
                                        _conversionList = new DemandAccountConversion();
                                        _DemandAccount = _conversionList.CreateList("");
                                    }

                                    _found = _DemandAccount.Find(x => x.OldIndex == _headerTag.Key);
                                    break;
                                case "FTDEMANDVIST":
                                    if (_DemandEncounter == null || _DemandEncounter.Count <= 0)
                                    {
                                        _conversionList = new DemandEncounterConversion();
                                        _DemandEncounter = _conversionList.CreateList("");
                                    }

                                    _found = _DemandEncounter.Find(x => x.OldIndex == _headerTag.Key);
                                    break;
                                    
                            }

                            // Save the changes.
                            if (_found != null)
                            {
                                // Each match adds one token: a null first argument, the new
                                // display name, the new column alias and the literal "editor".
                                // Duplicate tokens are not filtered.
                                letter.AliasTokenTable.Add(new Utilities.AliasToken(null,
                                                                                    _found.NewDisplayName,
                                                                                    _found.NewColumnAlias,
                                                                                    "editor"));

                                // Gather what is in the Header so it can be turned into export headers
                                if (!string.IsNullOrEmpty(_found.NewHeaderFieldTag))
                                {
                                    _postBodyHeaders.Add(_found.NewHeaderFieldTag);

                                }
                            }
                        }
                    }

                    // Export headers are reset even when no tags were collected, so a letter with
                    // no matches ends up with an empty list.
                    letter.ExportHeader = new List<DataRepositoryModel>();

                    // Convert the Headers to Repository Headers - get the Export Header
                    // the convert post body headers means any header that is not captured
                    // will need to be captured and then deleted from the letter by the
                    // on load of the letter.
                    if (_postBodyHeaders.Count > 0)
                    {
                        // ListToSqlSelectString turns the tags into a quoted, comma-separated list
                        // in parentheses. The Count check above means it is only called with at
                        // least one tag.
                        List<DataRepositoryModel> _reposModelList = LettersUpdateUtility.GatherReposModelInfo(ListToSqlSelectString(_postBodyHeaders));

                        foreach (var header in _postBodyHeaders)
                        {
                            // The comparison ignores case because both sides are lowercased. A tag
                            // with no repository row is skipped, and the export headers follow the
                            // order of the tags.
                            DataRepositoryModel _repos = _reposModelList.Find(x => x.HeaderFieldTag.ToLower() == header.ToString().ToLower());

                            if (_repos != null)
                            {
                                letter.ExportHeader.Add(_repos);
                            }
                        }
                    }
                }
                catch (Exception)
                {
                }


                // Strip out the data
                _headerstart = _headerstop + 9;
                // Here _headerstop becomes a length, not an index, and the body starts nine
                // characters after the first ~mmfrsep~. For example, with
                // "xx~mmcnsep~A~mmfrsep~B~mmfrsep~" the table starts at 11 and stops at 12, giving
                // "A". The body then starts at 21 with length 22 - 21 = 1, giving "B".
                _headerstop = _rtfdata.IndexOf("~mmfrsep~", _headerstart, StringComparison.CurrentCultureIgnoreCase) - _headerstart;

                try
                {
                    // A body that is blank or only whitespace is stored as "". Otherwise the exact
                    // slice is kept, whitespace included. If the second ~mmfrsep~ is missing, the
                    // negative length throws and LetterBody keeps its earlier value.
                    letter.LetterBody = (string.IsNullOrWhiteSpace(_rtfdata.Substring(_headerstart, _headerstop)))
                                            ? ""
                                            : _rtfdata.Substring(_headerstart, _headerstop);
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// Scans a working copy of the body one ampersand pair at a time, while Replace edits the
        /// real LetterBody. &amp;Today&amp; is first renamed to &amp;H100&amp;, so it converts as
        /// old index 100. For example, if the list maps OldIndex 5 to alias "x", "Dear
        /// &amp;H5&amp;," becomes "Dear &amp;x&amp;,". A null LetterBody throws.
        /// </summary>
        public static void CreateAliasTokenTable(ref Letter letter)
        {
            letter.AliasTokenTable = new List<Utilities.AliasToken>();

            int _index1 = 0;
            int _index2 = 0;
            string _tokentextx = "";
            int _tokenindex = 0;
            ConversionAliasToken _found = null;

            letter.LetterBody = letter.LetterBody.Replace("&Today&", "&H100&");
            var _text = letter.LetterBody;
            // Each pass consumes the text up to and including the closing ampersand. The loop ends
            // when no ampersand is left or the last one has no partner.
            while (_text.Contains('&'))
            {

                _index1 = _text.IndexOf("&");
                _index2 = _text.IndexOf("&", _index1 + 1);
                if (_index2 < 0)
                {
                    break;
                }
                // Adjacent ampersands ("&&") hold no index, so scanning resumes after the second
                // one.
                if (_index2 < _index1 + 2)
                {
                    _text = _text.Substring(_index2 + 1);
                    continue;
                }
                // Skips the ampersand and the character after it, such as the H of &H5&, and keeps
                // the rest up to the closing ampersand, here "5". That character is not checked,
                // so "&X5&" also gives 5, but the Replace below then matches nothing.
                _tokentextx = _text.Substring(_index1 + 2, _index2 - (_index1 + 2));
                // Consuming the closing ampersand stops it from being reused as the opening of the
                // next pair.
                _text = _text.Substring(_index2 + 1);

                try
                {
                    // Text that is not a number, such as "ame" from "&Name&", fails to convert and
                    // the pair is skipped. Values outside the int range are skipped the same way.
                    _tokenindex = (Convert.ToInt32(_tokentextx));
                }
                catch (Exception)
                {
                    _tokenindex = 0;
                    continue;
                }

                // Find the new alias, and add it to the ALiasTokenTable, and adjust the letter body for the new changes.

                switch (letter.Letter_Type)
                {
                    // Uses the same per-type caches and lookups as ParseRTFData, keyed by the
                    // parsed index. For a type with no case, _found stays null and nothing is
                    // added.
                    case "FTAPPTREMIND":
                        if (_ApptReminder == null || _ApptReminder.Count() <= 0)
                        {
                            _conversionList = new ApptReminder();
                            _ApptReminder = _conversionList.CreateList("");
                        }

                        _found = _ApptReminder.Find(x => x.OldIndex == _tokenindex);
                        break;
                    case "FTBDGTFIRST":
                    case "FTBDGTNORMAL":
                    case "FTBDGTFINAL":
                    case "FTBDGTDLQNT":
                    case "FTBDGTDFNCT":
                    case "FTBDGTMISSD":
                    case "FTBDGTUNDER":
                        if (_Budget == null || _Budget.Count <= 0 || _BudgetType != letter.Letter_Type)
                        {
                            _conversionList = new Budget();
                            _Budget = _conversionList.CreateList(letter.Letter_Type);
                            _BudgetType = letter.Letter_Type;
                        }

                        _found = _Budget.Find(x => x.OldIndex == _tokenindex);
                        break;
                    case "FTRECALLLTR":
                        if (_Recall == null || _Recall.Count <= 0)
                        {
                            _conversionList = new RecallConversion();
                            _Recall = _conversionList.CreateList("");
                        }

                        _found = _Recall.Find(x => x.OldIndex == _tokenindex);
                        break;
                    case "FTDEMANDACCT":
                        if (_DemandAccount == null || _DemandAccount.Count <= 0)
                        {
                            _conversionList = new DemandAccountConversion();
                            _DemandAccount = _conversionList.CreateList("");
                        }

                        _found = _DemandAccount.Find(x => x.OldIndex == _tokenindex);
                        break;
                    case "FTDEMANDVIST":
                        if (_DemandEncounter == null || _DemandEncounter.Count <= 0)
                        {
                            _conversionList = new DemandEncounterConversion();
                            _DemandEncounter = _conversionList.CreateList("");
                        }

                        _found = _DemandEncounter.Find(x => x.OldIndex == _tokenindex);
                        break;

                }

                // Save the changes.
                if (_found != null)
                {
                    // Each converted pair adds its own token, so a field that appears three times
                    // in the body gives three entries.
                    letter.AliasTokenTable.Add(new Utilities.AliasToken(null,
                                                                        _found.NewDisplayName,
                                                                        _found.NewColumnAlias,
                                                                        "editor"));

                    // Replace changes every occurrence of this token in LetterBody at once. Later
                    // pairs with the same index are still read from the unmodified copy but have
                    // nothing left to replace.
                    if (!string.IsNullOrEmpty(_found.NewColumnAlias))
                    {
                        letter.LetterBody = letter.LetterBody.Replace("&H" + _tokentextx + "&",
                                                              "&" + _found.NewColumnAlias + "&");
                    }
                }
            }
        }

        /// <summary>
        /// Serialize an input source. 
        /// </summary>
        /// <param name="_letter">Object that needs to be serialized</param>
        /// <returns>Base64 string of serialized information</returns>
        public static string SerializeObject(Letter _letter)
        {
            // BinaryFormatter requires Letter and everything it references to be serializable.
            MemoryStream _ms = new MemoryStream();
            BinaryFormatter _binfor = new BinaryFormatter();
            try
            {
                _binfor.Serialize(_ms, _letter);
                _ms.Flush();
                _ms.Position = 0;
                // Return this result.
                return Convert.ToBase64String(_ms.ToArray());

            }
            catch (SerializationException)
            {
                // A bare throw passes SerializationException on with its original stack trace.
                throw;
            }
        }

        #region Helpers
        /// <summary>
        /// Copies eight named columns of a row into a model. A missing column makes the indexer
        /// throw ArgumentException, and a DBNull value becomes "" through ToString.
        /// </summary>
        public static DataRepositoryModel AssembleReposModel(DataRow row)
        {
            return new DataRepositoryModel()
                {
                    FieldNumber = row["field_number"].ToString(),
                    GroupName = row["group_name"].ToString(),
                    DisplayName = row["display_name"].ToString(),
                    AppClassValue = row["app_class_value"].ToString(),
                    GroupParent = row["group_parent"].ToString(),
                    ColumnToken = row["ColumnToken"].ToString(),
                    HeaderDefaultValue = row["header_default_value"].ToString(),
                    HeaderFieldTag = row["header_field_tag"].ToString()
                };
        }

        /// <summary>
        /// Builds a SQL value list in parentheses, single-quoting each value, doubling embedded
        /// quotes and turning null into ''. For example, ["a", "O'Brien", null] gives
        /// ('a','O''Brien',''). Shortening Length by one removes the trailing comma. ParseRTFData
        /// calls it only with a non-empty list.
        /// </summary>
        public static string ListToSqlSelectString(List<string> headers)
        {
            var _in = new StringBuilder();
            _in.Append("(");
            foreach (var header in headers)
            {
                _in.Append("'" + (header ?? "").Replace("'", "''") + "',");
            }

            _in.Length = _in.Length - 1;
            _in.Append(")");

            return _in.ToString();
        }
        #endregion
        #endregion


    }

    /// <summary>
    /// Holds a column name, an alias, an index, a menu type and a multi-type flag. All are set by
    /// the constructor and can be changed afterwards.
    /// </summary>
    public class SQLColumn
    {
        public SQLColumn(string column, string alias, int index, string menutype, bool multitype)
        {
            Column = column;
            Alias = alias;
            Index = index;
            MenuType = menutype;
            MultiType = multitype;
        }

        public string Column { get; set; }
        public string Alias { get; set; }
        public int Index { get;set; }
        public string MenuType { get; set; }
        public bool MultiType { get; set; }
        
    }
}
