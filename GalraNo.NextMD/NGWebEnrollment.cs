using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A person's enrollment on the portal through a practice (table portal_enrollments).</summary>
    [Serializable]
    public partial class NGWebEnrollment : NGWebRowObject
    {
        public NGWebEnrollment()
        { }

        public NGWebEnrollment(IDataReader reader)
            : base(reader)
        { }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public string SiteId { get; set; }

        /// <summary>The enrolment of a person at a portal practice.</summary>
        public NGWebEnrollment(GalraNo.GaldaRel.Guardian.NGWebPerson person, string nxPracticeId)
        {
            Person = person;
            PersonId = person == null ? string.Empty : person.Id;
            NxPracticeId = nxPracticeId;
        }

        /// <summary>The portal practice (NxPracticeId) and person (PersonId) under the names the enrolment handlers give them.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string NxPracticeID { get { return NxPracticeId; } set { NxPracticeId = value; } }

        [System.Xml.Serialization.XmlIgnore]
        public string PersonID { get { return PersonId; } set { PersonId = value; } }

        public GalraNo.GaldaRel.Guardian.NGWebPerson Person { get; set; }

        public GalraNo.GaldaRel.Guardian.NGWebAccount Account { get; set; }

        public DateTime? EnrollmentTokenExpirationDate { get; set; }

        public bool DontSentEmailNotification { get; set; }

        public bool SendPracticeAmendEmail { get; set; }

        public bool IsApproved { get; set; }

        /// <summary>Approves the enrolment for the account.</summary>
        public void Approve(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, GalraNo.GaldaRel.Guardian.NGWebAccount account)
        {
            Account = account;
            IsApproved = true;
        }

        /// <summary>Gives the account the grant to the person at the practice, where it has none.</summary>
        public void CreateRequiredGrants(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, GalraNo.GaldaRel.Guardian.NGWebAccount account)
        {
            GalraNo.GaldaRel.Guardian.NGWebGrantsCollection grants = new GalraNo.GaldaRel.Guardian.NGWebGrantsCollection(cdb, account.Id, true);
            foreach (GalraNo.GaldaRel.Guardian.NGWebGrant grant in grants)
                if (grant.NxPracticeID == NxPracticeId)
                    return;
            GalraNo.GaldaRel.Guardian.NGWebGrant newGrant = new GalraNo.GaldaRel.Guardian.NGWebGrant();
            newGrant.NxPracticeID = NxPracticeId;
            newGrant.EntityID = account.Id;
            newGrant.PersonID = PersonId;
            newGrant.Save(cdb, account);
        }

        protected override string SQLExistsStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @person_id AND site_id = @site_id";
        }

        protected override GalraNo.Data.SmartParam[] SQLExistsValues(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return new GalraNo.Data.SmartParam[] { new GalraNo.Data.SmartParam("@person_id", PersonId ?? string.Empty), new GalraNo.Data.SmartParam("@site_id", SiteId ?? string.Empty) };
        }

        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_enrollments (person_id, site_id, nx_practice_id, create_timestamp) VALUES (@person_id, @site_id, @nx_practice_id, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_enrollments SET nx_practice_id = @nx_practice_id WHERE person_id = @person_id AND site_id = @site_id";
        }

        protected override GalraNo.Data.SmartParam[] SQLCommonInsertUpdateValues(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<GalraNo.Data.SmartParam> parms = new System.Collections.Generic.List<GalraNo.Data.SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new GalraNo.Data.SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@site_id", SiteId ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            return parms.ToArray();
        }
    }
}
