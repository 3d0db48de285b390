using System;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A location of a practice on the portal (table nx_location): its name, the practice and the portal practice.</summary>
    [Serializable]
    public class GaldaRelLocation : NGWebObject
    {
        public GaldaRelLocation()
        {
            PracticeID = NxPracticeID = string.Empty;
        }

        public GaldaRelLocation(IDataReader reader)
            : base(reader)
        { }

        public string PracticeID { get; set; }

        public string NxPracticeID { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "PRACTICE_ID":
                    PracticeID = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "NX_PRACTICE_ID":
                    NxPracticeID = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>The portal locations of the client database, not deleted.</summary>
    [Serializable]
    public class GaldaRelLocationCollection : NGWebArrayList<GaldaRelLocation>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_location WHERE delete_ind = 'N'";

        public GaldaRelLocationCollection()
        { }

        public GaldaRelLocationCollection(ClientDatabaseConnection cdb)
            : base(cdb, SQL_SELECT)
        { }
    }
}
