namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// One row of a conversion list. It maps a field of an older letter, found by its old name and
    /// export index, to the new display label, data column and header tag.
    /// </summary>
    internal class ConversionAliasToken
    {
        /// <summary>
        /// String of table.column   e.g.(np.last_name)  NOW old qual name
        /// </summary>
        public string oldAlias { get; set; }


        /// <summary>
        /// Index of how it is in Letter_Token export. End product is [aliasname] & the index number.  Sorted by number.
        /// </summary>
        public int OldIndex { get; set; }


        /// <summary>
        /// New Alias name will show on letter preview and in Letter setup for the user.
        /// </summary>
        public string NewDisplayName { get; set; }


        /// <summary>
        /// New column alias name of the data field.
        /// </summary>
        public string NewColumnAlias { get; set; }


        /// <summary>
        /// The new token name that will show on Letter_Token_Table if the alias is not found in the Conversion.  This should never happen unless if converter goes wrong
        /// </summary>
        public string NewHeaderFieldTag { get; set; }


        /// <summary>
        /// Each alias will find a match in this list for conversion.  Most important data will be the newAlias
        /// </summary>
        /// <param name="_oldAlias">old alias name</param>
        /// <param name="_oldIndex">old index number</param>
        /// <param name="_newDisplayName">new display name</param>
        /// <param name="_newColumnAlias">new column alias name</param>
        /// <param name="_newHeaderFieldTag">new header field tag name</param>
        public ConversionAliasToken(string _oldAlias, int _oldIndex, string _newDisplayName, string _newColumnAlias, string _newHeaderFieldTag)
        {

            // Values are stored as given, with no checks. Empty strings are kept as they are, and
            // callers must allow for an empty column alias or tag.
            oldAlias = _oldAlias;
            OldIndex = _oldIndex;
            NewDisplayName = _newDisplayName;
            NewColumnAlias = _newColumnAlias;
            NewHeaderFieldTag = _newHeaderFieldTag;
        }

    }//end class ConversionAliasToken
}
