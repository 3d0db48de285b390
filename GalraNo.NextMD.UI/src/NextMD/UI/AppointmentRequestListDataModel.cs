/*
 * Holds the state behind the appointment request list: the practice id, the overview records
 * loaded for it, and the group of overviews currently chosen with its display name.
 * FetchOverviewRecords loads overviews for NxPracticeId, GetGroupedOverviews splits them by online
 * identity name, and GetPendingRequests runs one pending-request query per overview in
 * CurrentItems. NxPracticeId must be set before fetching, and CurrentItems before asking for
 * pending requests.
 */
using System.Collections.Generic;
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Data;


namespace GalraNo.NextMD.UI
{
    internal class AppointmentRequestListDataModel
    {
        #region CurrentItems property

        /// <summary>
        /// Set by the form to one group from GetGroupedOverviews; GetPendingRequests loops over it.
        /// </summary>
        private NextMDApptReqOverviewCollection m_CurrentItems;

        /// <summary>
        /// A collection of onlineidentities associated with a givone Online ID
        /// </summary>
        public NextMDApptReqOverviewCollection CurrentItems
        {
            get { return m_CurrentItems; }
            set { m_CurrentItems = value; }
        }

        #endregion

        #region CurrentOnlineIdentityName

        private string m_CurrentOnlineIdName;

        public string CurrentOnlineIdentityName
        {
            get { return m_CurrentOnlineIdName; }
            set { m_CurrentOnlineIdName = value; }
        }


        #endregion
 
        #region NxPracticeId property

        private string m_NxPracticeId;

        public string NxPracticeId
        {
            get { return m_NxPracticeId; }
            set { m_NxPracticeId = value; }
        }

        #endregion

        #region OverviewRecords

        private NextMDApptReqOverviewCollection m_OverviewRecords;

        public NextMDApptReqOverviewCollection OverviewRecords
        {
            get { return m_OverviewRecords;}
        }

        #endregion


 

        #region Public Methods

        public void FetchOverviewRecords(ClientDatabaseConnection cdb)
        {
            // Replaces the collection rather than merging, so groups built earlier still hold the
            // old records.
            m_OverviewRecords = new NextMDApptReqOverviewCollection(cdb, m_NxPracticeId);
        }

        public NextMDAppointmentRequestCollection GetPendingRequests(ClientDatabaseConnection cdb)
        {
            var retval = new NextMDAppointmentRequestCollection();
            // Results are concatenated in CurrentItems order, one query per overview, with no
            // de-duplication.
            foreach (var item in m_CurrentItems)
            {

                retval.AddRange(NextMDAppointmentRequestCollection.GetByOnlineIdentity(cdb, m_NxPracticeId,
                    item.OnlineIdId, AppointmentStatuses.Pending));

            }

            return retval;
        }


        public Dictionary<string, NextMDApptReqOverviewCollection> GetGroupedOverviews()
        {
            var retval = new Dictionary<string, NextMDApptReqOverviewCollection>();

            // Records named A, B, A give two entries: A holding the first and third records, B the
            // second. Keys use the default case-sensitive comparer, and every collection in the
            // result has at least one record.
            foreach (var item in m_OverviewRecords)
            {
                if (!retval.ContainsKey(item.OnlineIdName))
                {
                    retval.Add(item.OnlineIdName, new NextMDApptReqOverviewCollection());
                }
                retval[item.OnlineIdName].Add(item);
            }

            return retval;

        }

        #endregion
    }
}
