/*
 * Loads an appointment, its practice and that practice's locations into fields through Fetch, then
 * answers lookups from them: location id to name, a provider name from the appointment's members,
 * and the appointment record itself. Fetch must run before TranslateLocationId or
 * AppointmentDetail, because both read fields only Fetch assigns.
 */
using System.Collections.Generic;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Communications;

namespace GalraNo.NextMD.UI
{
    internal sealed class ApptRespObjectModel
    {
        private EPMAppointmentCollection m_EPMAppointment;
        private NextMDPractice m_NxPractice;
        private NextMDLocationCollection m_Locations;
        private Dictionary<string, NextMDLocation> m_LocationIndex;
        private Dictionary<string, NextMDRoutingTreeNode> m_ProviderIndex;

        public void Fetch(ClientDatabaseConnection cdb, string epmApptId, NextMDAppointmentRequest apptReq)
        {

            GalraNo.NextMD.Data.EPMResourcesData resource = new GalraNo.NextMD.Data.EPMResourcesData();

            // get appointment information
            m_EPMAppointment = new EPMAppointmentCollection(cdb, epmApptId);
            // get practice record
            m_NxPractice = new NextMDPractice(cdb, apptReq.EmrPracticeId);
            // get locations
            m_Locations = new NextMDLocationCollection(cdb, m_NxPractice);
            // The index built here is what TranslateLocationId searches, so locations fetched but
            // absent from it cannot be translated.
            m_LocationIndex = m_Locations.ToDictionary();
        }

        public string TranslateLocationId(string id)
        {
            // An unknown id yields null rather than throwing; a null id makes ContainsKey throw.
            if (m_LocationIndex.ContainsKey(id))
            {
                NextMDLocation loc = m_LocationIndex[id];
                return loc.Name;
            }
            return null;
        }

        public string TranslateProviderId(GalraNo.NextMD.Data.ClientDatabaseConnection cdb,
                                          string apptId, string providerId)
        {
            // look up the member list for providerId if it is empty

            string providerName = string.Empty;
            // A non-empty providerId skips the lookup entirely and the method returns
            // string.Empty, not the id.
            if (string.IsNullOrEmpty(providerId))
            {
                EPMAppointmentMembersCollection apptMembers = new EPMAppointmentMembersCollection(cdb, apptId);
                if (apptMembers != null && apptMembers.Count > 0)
                {
                    // Takes the Description of the first member, in collection order, that has a
                    // PhysicianId; if none has one, the result stays string.Empty.
                    foreach (EPMAppointmentMembers apptMem in apptMembers)
                    {
                        if (!string.IsNullOrEmpty(apptMem.PhysicianId))
                        {
                            providerName = apptMem.Description;
                            break;
                        }
                    }
                }
            }

            return providerName;
        }

        public EPMAppointment AppointmentDetail
        {
            get
            {
                //there should only be one
                if (m_EPMAppointment.Count > 0)
                {
                    // Only the first record is exposed; an empty collection gives null.
                    return m_EPMAppointment[0];
                }
                return null;
            }
        }



    }
}
