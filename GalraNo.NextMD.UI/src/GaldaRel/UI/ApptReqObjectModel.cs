/*
 * Loads everything needed to show one appointment request: the request with its notes, a new
 * response built from it, the practice and its locations indexed for lookup, the response history,
 * an optional IMH form, the subcategory name from the routing tree, the patient and an optional
 * proxy person. Fetch and FetchDeleted run the same steps and differ only in the extra true
 * argument passed when the request is loaded. The other members read the fields these methods
 * fill, so one of them must run before any lookup, history or property use. Setting Locations
 * rebuilds the index so lookups match the new collection.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.UI
{
    internal sealed class ApptReqObjectModel
    {
        private GaldaRelAppointmentRequest m_ApptRequest;
        private GaldaRelAppointmentResponse m_ApptResponse;
        private NGWebIMHPracticeComplaint m_ApptResponseImhForm;

        private GaldaRelAppointmentResponseCollection m_History;
        private GaldaRelLocationCollection m_Locations;
        private Dictionary<string, GaldaRelLocation> m_LocationIndex;
        private GaldaRelPractice m_NxPractice;
        private string m_OnlineIdId;
        private string m_SubCategoryName;
        private GaldaRelPatient m_Patient;

        private NGWebPerson m_ProxyPerson;

        public void Fetch(ClientDatabaseConnection cdb, string requestId, string nxEnterpriseId, string nxPracticeId)
        {
            m_ApptRequest = new GaldaRelAppointmentRequest(cdb, requestId); // Fetch the ApptRequest

            m_ApptRequest.LoadNotes(cdb);

            // If the EnterpriseId is empty, get it from the call; requests created elsewhere
            // may not have an enterpriseId, and the Notes section won't return the patient info
            if (string.IsNullOrEmpty(m_ApptRequest.NxEnterpriseId))
            {
                m_ApptRequest.NxEnterpriseId = nxEnterpriseId;
            }
            // The response is built only after the enterprise id fallback, so it starts from the
            // completed request. Its own enterprise and practice ids are then always taken from
            // the arguments.
            m_ApptResponse = new GaldaRelAppointmentResponse(m_ApptRequest);
            m_ApptResponse.NxEnterpriseId = nxEnterpriseId;
            m_ApptResponse.NxPracticeId = nxPracticeId;

            m_NxPractice = new GaldaRelPractice(cdb, m_ApptRequest.EmrPracticeId);
            m_Locations = new GaldaRelLocationCollection(cdb, m_NxPractice);
            // GetLocationById and TranslateLocationId pass ids into this dictionary.
            m_LocationIndex = m_Locations.ToDictionary();

            m_History = new GaldaRelAppointmentResponseCollection(cdb, m_ApptRequest.Id);

            m_OnlineIdId = m_ApptRequest.RequestedOnlineIdId;

            // The IMH form is loaded only when the newly built response carries a form id.
            if (m_ApptResponse.ImhFormId != null)
            {
                m_ApptResponseImhForm = new NGWebIMHPracticeComplaint(cdb, m_ApptResponse.ImhFormId.Value,
                    m_NxPractice.Id);
            }

            // The routing tree is scoped to the practice, the requested online id and the
            // Appointments category. The first node whose id matches the request's SubCategoryId
            // supplies the name. If no node matches or the tree is empty, m_SubCategoryName keeps
            // its prior value, which is null on a fresh instance.
            GaldaRelRoutingTree segmentTree = new GaldaRelRoutingTree(cdb, m_NxPractice.Id, m_ApptRequest.RequestedOnlineIdId,
                MessageCategories.Appointments);
            if (segmentTree.Count > 0)
            {
                foreach (GaldaRelRoutingTreeNode node in segmentTree)
                {
                    if (UtilityFunctions.GuidCompare(m_ApptRequest.SubCategoryId, node.Id))
                    {
                        m_SubCategoryName = node.Name;
                        break;
                    }
                }
            }

            // The patient is loaded before FetchProxy, which compares the request's ProxyId
            // against PatientId.
            m_Patient = new GaldaRelPatient(cdb, m_ApptRequest.PatientId);

            FetchProxy(cdb, m_ApptRequest);
        }

        public void FetchDeleted(ClientDatabaseConnection cdb, string requestId, string nxEnterpriseId, string nxPracticeId)
        {
            // These are the same steps as Fetch; only the request constructor receives the extra
            // true argument.
            m_ApptRequest = new GaldaRelAppointmentRequest(cdb, requestId, true); // Fetch the ApptRequest

            m_ApptRequest.LoadNotes(cdb);

            // If the EnterpriseId is empty, get it from the call; requests created elsewhere
            // may not have an enterpriseId, and the Notes section won't return the patient info
            if (string.IsNullOrEmpty(m_ApptRequest.NxEnterpriseId))
            {
                m_ApptRequest.NxEnterpriseId = nxEnterpriseId;
            }
            m_ApptResponse = new GaldaRelAppointmentResponse(m_ApptRequest);
            m_ApptResponse.NxEnterpriseId = nxEnterpriseId;
            m_ApptResponse.NxPracticeId = nxPracticeId;

            m_NxPractice = new GaldaRelPractice(cdb, m_ApptRequest.EmrPracticeId);
            m_Locations = new GaldaRelLocationCollection(cdb, m_NxPractice);
            m_LocationIndex = m_Locations.ToDictionary();

            m_History = new GaldaRelAppointmentResponseCollection(cdb, m_ApptRequest.Id);

            m_OnlineIdId = m_ApptRequest.RequestedOnlineIdId;

            if (m_ApptResponse.ImhFormId != null)
            {
                m_ApptResponseImhForm = new NGWebIMHPracticeComplaint(cdb, m_ApptResponse.ImhFormId.Value,
                    m_NxPractice.Id);
            }

            GaldaRelRoutingTree segmentTree = new GaldaRelRoutingTree(cdb, m_NxPractice.Id, m_ApptRequest.RequestedOnlineIdId,
                MessageCategories.Appointments);
            if (segmentTree.Count > 0)
            {
                foreach (GaldaRelRoutingTreeNode node in segmentTree)
                {
                    if (UtilityFunctions.GuidCompare(m_ApptRequest.SubCategoryId, node.Id))
                    {
                        m_SubCategoryName = node.Name;
                        break;
                    }
                }
            }

            m_Patient = new GaldaRelPatient(cdb, m_ApptRequest.PatientId);
            FetchProxy(cdb, m_ApptRequest);
        }

        public GaldaRelAppointmentResponse GetLatestPatientResponse()
        {
            GaldaRelAppointmentResponse response = null;

            // The sort reorders m_History in place, so History readers see the new order
            // afterwards. The first entry with originator "PATIENT" is then the newest patient
            // response. For example, entries at 10:00 PATIENT and 11:00 PRACTICE sort to 11:00,
            // 10:00, and the 10:00 entry is returned. The result is null when the history is empty
            // or holds no patient entry.
            m_History.SortByResponseTimeStamp(System.ComponentModel.ListSortDirection.Descending);

            for (int i = 0; i < m_History.Count; i++)
            {
                if (m_History[i].Originator == "PATIENT")
                {
                    response = m_History[i];

                    break;
                }
            }
            return response;
        }

        public GaldaRelLocation GetLocationById(string id)
        {
            // An unknown id returns null rather than throwing. A null id makes the dictionary
            // throw ArgumentNullException.
            if (m_LocationIndex.ContainsKey(id))
            {
                return m_LocationIndex[id];
            }
            return null;
        }

        public GaldaRelAppointmentResponseCollection History
        {
            get
            {
                return m_History;
            }
            set
            {
                m_History = value;
            }
        }
        public GaldaRelLocationCollection Locations
        {
            get
            {
                return m_Locations;
            }
            set
            {
                // Replacing the collection rebuilds m_LocationIndex, so both location lookups stay
                // consistent with it.
                m_Locations = value;
                m_LocationIndex = m_Locations.ToDictionary();
            }
        }
        public string OnlineIdId
        {
            get 
            {
                return m_OnlineIdId;
            }
        }
        public GaldaRelAppointmentRequest Request
        {
            get 
            {
                return m_ApptRequest;
            }
            // Only the request is replaced here; the response, patient, proxy and the other fields
            // loaded from the earlier request are left as they were.
            set 
            {
                m_ApptRequest = value;
            }
        }
        public GaldaRelAppointmentResponse Response
        {
            get 
            {
                return m_ApptResponse;
            }
            set 
            {
                m_ApptResponse = value;
            }
        }
        public NGWebIMHPracticeComplaint ResponseImhForm
        {
            get 
            {
                return m_ApptResponseImhForm;
            }
        }
        /// <summary>
        /// This uses the same lookup as GetLocationById but returns only the location's Name. It
        /// returns null for an unknown id.
        /// </summary>
        public string TranslateLocationId(string id)
        {
            if (m_LocationIndex.ContainsKey(id))
            {
                GaldaRelLocation location = m_LocationIndex[id];
                return location.Name;
            }
            return null;
        }
        public string MsgSubCategoryName
        {
            get 
            {
                return m_SubCategoryName;
            }
        }
        public GaldaRelPatient Patient
        {
            get
            {
                return m_Patient;
            }
        }

        public NGWebPerson ProxyPerson
        {
            get
            {
                return m_ProxyPerson;
            }
        }

        private void FetchProxy(ClientDatabaseConnection cdb, GaldaRelAppointmentRequest obj)
        {
            // A proxy loaded for an earlier request is cleared, so a second Fetch or FetchDeleted
            // on the same instance shows only the current request's proxy.
            if (m_ProxyPerson != null)
            {
                m_ProxyPerson = null;
            }
            // A request without a proxy id leaves m_ProxyPerson null.
            if (string.IsNullOrEmpty(obj.ProxyId))
            {
                return;
            }
            // Both ids pass through ReplaceGuidChars so they are compared in the same normalized
            // form. A proxy id that equals the patient's own id is not treated as a separate
            // proxy.
            if ((UtilityFunctions.ReplaceGuidChars(obj.ProxyId)
                == UtilityFunctions.ReplaceGuidChars(obj.PatientId)))
            {
                return;
            }

            // Only the first person in the collection is kept. An empty collection leaves
            // m_ProxyPerson null.
            var personsList = new NGWebPersonCollection(cdb, obj.ProxyId, false);
            if (personsList.Count > 0)
            {
                m_ProxyPerson = personsList[0];
            }
        }
    }
}
