/*
 * Stores one subscriber's settings. For each event kind (Pix, create, update, merge) it keeps an
 * on/off flag and a target URI. It also holds sending and receiving application and facility
 * names, a type string and the identity-source domains it subscribes to.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Subscriber
    {
        public Subscriber()
        {
            // SubscriptionDomains starts as an empty set, so callers can add to it without a null
            // check; the HashSet drops duplicates by the element's equality.
            SubscriptionDomains = new HashSet<IdentitySource>();
        }

        public int Id { get; set; }
        public string Oid { get; set; }
        public string PixNotificationUri { get; set; }
        public string PatientCreateUri { get; set; }
        public string PatientUpdateUri { get; set; }
        public bool SubscribeToPix { get; set; }
        public bool SubscribeToCreate { get; set; }
        public bool SubscribeToUpdate { get; set; }
        public string SendingApplication { get; set; }
        public string SendingFacility { get; set; }
        public string ReceivingApplication { get; set; }
        public string ReceivingFacility { get; set; }
        public string Type { get; set; }
        public bool SubscribeToMerge { get; set; }
        public string PatientMergeUri { get; set; }

        public virtual ICollection<IdentitySource> SubscriptionDomains { get; set; }
    }
}
