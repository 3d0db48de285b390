namespace GalraNo.Shared.Letters
{
    /// <summary>
    /// Each alias will find a match in this list for conversion.  Most important data will be the newAlias
    /// </summary>
    /// <param name="alias"></param>
    /// <param name="index"></param>
    /// <param name="newalias"></param>
    /// <param name="newtoken"></param>
    public  class ConversionColumn
    {
        /// <summary>
        /// A simpler mapping row that holds an old alias and index with a new alias and token. It
        /// stores the values as given.
        /// </summary>
        public ConversionColumn(string alias, int index, string newalias, string newtoken)
        {
            Alias = alias;
            Index = index;
            NewAlias = newalias;
            NewToken = newtoken;
        }

        public string Alias{ get; set; }
        public int      Index{ get; set; }
        public string NewAlias{ get; set; }
        public string NewToken { get; set; }
    }
}
