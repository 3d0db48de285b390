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

        public override bool Save(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return true;
        }
    }
}
