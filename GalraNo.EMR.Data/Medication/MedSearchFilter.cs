using System.Collections.Generic;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>What a medication search asks for: the name (SQL LIKE pattern text), brands and/or generics, hidden ones, given ids.</summary>
    public class MedSearchFilter
    {
        private readonly List<int> _medIds = new List<int>();

        /// <summary>Set by callers that want fresh rows; the search here always reads the database.</summary>
        public bool ForceNewSearch { get; set; }
        public string MedName { get; set; }
        public bool BrandOnly { get; set; }
        public bool GenericOnly { get; set; }
        public bool IncludeHiddenMeds { get; set; }
        public IList<int> MedIds { get { return _medIds; } }

        /// <summary>Limits the search to the given medication (several calls give several).</summary>
        public void AddMedId(int medId)
        {
            _medIds.Add(medId);
        }
    }
}
