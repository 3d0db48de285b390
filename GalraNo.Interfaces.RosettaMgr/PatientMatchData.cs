using System;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// Which of the patient's identifiers an agent option stands for: a kind of identifier (such as Person_Nbr or
    /// OtherIdNumber), or, for the kind OtherDbField, the table and column that hold it.
    /// </summary>
    [Serializable]
    public class PatientMatchData
    {
        public PatientMatchData(string table, string column, string matchType)
        {
            Table = table;
            Column = column;
            MatchType = matchType;
        }

        public string Table { get; private set; }

        public string Column { get; private set; }

        public string MatchType { get; private set; }

        /// <summary>An option's text: the kind of identifier alone, without a table or column.</summary>
        public static PatientMatchData FromString(string text)
        {
            return new PatientMatchData(string.Empty, string.Empty, text);
        }
    }
}
