using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // What the template screens read and set on a practice's template set besides: its templates
    // (table nx_template_set_member), its routing, its recurrence, and its publishing to the portal.
    public partial class GaldaRelTemplateSet
    {
        public string NXPracticeID
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }
        public string EMRPracticeId { get; set; }
        public string Comments { get; set; }
        public bool Default { get; set; }
        public string SubCategoryId { get; set; }
        public string OnlineIdentityId { get; set; }
        /// <summary>The set's demographic prefill (PrepopulateDemographicData) under the name the template editor gives it.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool PrepopulateDemographicTemplates
        {
            get { return PrepopulateDemographicData; }
            set { PrepopulateDemographicData = value; }
        }
        public bool Recurring { get; set; }
        public int RecurrenceInterval { get; set; }
        public GaldaRelTemplateSetRecurranceIntervals RecurrenceFrequency { get; set; }
        public int MaxRecurrence { get; set; }
        public DateTime? UpdateTimeStamp { get; set; }
        /// <summary>What publishing found to warn of (empty where nothing).</summary>
        public string Warnings { get; set; }

        private GaldaRelTemplateMemberCollection m_Templates;

        public GaldaRelTemplateMemberCollection Templates
        {
            get
            {
                if (m_Templates == null)
                    m_Templates = new GaldaRelTemplateMemberCollection();
                return m_Templates;
            }
            set { m_Templates = value; }
        }

        /// <summary>Saves the set, then each of its templates (one the editor removed is stored as deleted).</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!base.Save(cdb, currentUser))
                return false;
            foreach (GaldaRelTemplateSetMember member in Templates)
            {
                member.TemplateSetId = Id;
                if (!member.Save(cdb, currentUser))
                {
                    LastErrorMessage = member.LastErrorMessage;
                    return false;
                }
            }
            return true;
        }

        /// <summary>Reads the set's templates.</summary>
        public void FetchChildRecords(ClientDatabaseConnection cdb)
        {
            Templates = new GaldaRelTemplateMemberCollection(cdb, Id);
        }

        /// <summary>Reads the set's templates and the notes kept on it.</summary>
        public void FetchChildRecords2(ClientDatabaseConnection cdb)
        {
            FetchChildRecords(cdb);
            LoadNotes(cdb);
        }


        /// <summary>A copy of the set with its own template list.</summary>
        public object Clone()
        {
            GaldaRelTemplateSet copy = (GaldaRelTemplateSet)MemberwiseClone();
            copy.m_Templates = new GaldaRelTemplateMemberCollection(Templates);
            return copy;
        }

        /// <summary>Sends the set and its templates to the portal (export message POLICYUPLD, which 138's policy upload takes); warnings are kept in Warnings.</summary>
        public void Publish(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            Warnings = string.Empty;
            if (Templates.Count == 0)
                Warnings = "The template set holds no template.";
            if (!GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, this, "POLICYUPLD", NxPracticeId, currentUser))
                throw new Exception(LastErrorMessage);
        }
    }
}
