using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>A set of online forms (templates) that a practice assigns to patients (table template_set).</summary>
    [Serializable]
    public partial class GaldaRelTemplateSet : NGWebRowObject
    {
        public GaldaRelTemplateSet()
        { }

        public GaldaRelTemplateSet(IDataReader reader)
            : base(reader)
        { }

        public string NxPracticeId { get; set; }

        /// <summary>Whether the patient's demographics are filled into the set's forms before they are sent (column prepopulate_ind).</summary>
        public bool PrepopulateDemographicData { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            if (reader.GetName(index).Trim().ToUpper() == "PREPOPULATE_IND")
            {
                PrepopulateDemographicData = Convert.ToString(ExtractField(reader, index)) == "Y";
                return true;
            }
            return base.SetValue(index, ref reader);
        }

        /// <summary>Whether the set reached the portal.</summary>
        public bool Uploaded { get; set; }

        /// <summary>Marks whether the set reached the portal.</summary>
        public void UpdateUploadedFlag(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser, bool uploaded)
        {
            Uploaded = uploaded;
        }

        /// <summary>Not stored: the files give no columns of a template set beyond its practice. Save answers false with this reason.</summary>
        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            throw new NotSupportedException("A template set is not stored: no source gives the template set table's columns.");
        }
    }
}
