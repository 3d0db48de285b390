/*
 * Tracks when each site last made contact and builds the heartbeat message that reports a site and
 * its enterprise. SiteActivityDictionary keys SiteActvity entries by a normalised id. Its Touch
 * method either adds a new entry or refreshes the stored UTC time of an existing one.
 * CommServiceHeartBeat carries copies of a site-info object and an enterprise object. On Export it
 * serialises itself to XML and saves that XML as an export message of type PING.
 */
using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Messages
{
    public class SiteActvity
    {
        private string m_Id;
        private DateTime m_LastPingTime;

        public SiteActvity(string Id)
        {
            m_Id = Id;
            // A new entry counts as pinged at the moment it is created, and times are kept in UTC,
            // so anything compared with them must use UTC too.
            m_LastPingTime = DateTime.UtcNow;
        }

        public string Id
        {
            get { return m_Id; }
        }
        public DateTime LastPingTime
        {
            get { return m_LastPingTime; }
            set { m_LastPingTime = value; }

        }
    }

    public class SiteActivityDictionary : Dictionary<String, SiteActvity>
    {
        public SiteActivityDictionary() : base() 
        {

        }
        public void Touch(String id)
        {
            // The id is upper-cased before ReplaceGuidChars is applied, so ids that differ only in
            // letter case share one entry. A null id throws here.
            string i = UtilityFunctions.ReplaceGuidChars(id.ToUpper());
            if (this.ContainsKey(i))
            {
                this[i].LastPingTime = DateTime.UtcNow;
            }
            else
            {
                // The stored entry's Id is the normalised key, not the raw argument.
                this.Add(i, new SiteActvity(i));
            }
        }
    }

    /// <summary>
    /// Heartbeat message carrying the site and enterprise information.
    /// </summary>
    [Serializable()]
    public class CommServiceHeartBeat : NGWebObject
    {
        #region Private Fields

        private GaldaRelSiteInfo m_SiteInfo;
        private GaldaRelEnterprise m_Enterprise;
        #endregion

        #region Constructors

        public CommServiceHeartBeat()
        {
            m_SiteInfo = new GaldaRelSiteInfo();
            m_Enterprise = new GaldaRelEnterprise();
            // Id and Name mirror the enterprise that this message carries.
            this.Id = m_Enterprise.Id;
            this.Name = m_Enterprise.Name;
        }

        public CommServiceHeartBeat(GaldaRelSiteInfo info, GaldaRelEnterprise enterprise)
        {
            // invokes copy constructor
            m_SiteInfo = new GaldaRelSiteInfo(info);
            // Id and Name are read from the enterprise argument, not from the new copy.
            m_Enterprise = new GaldaRelEnterprise(enterprise);
            this.Id = enterprise.Id;
            this.Name = enterprise.Name;
        }

        #endregion

        public GaldaRelSiteInfo SiteInfo
        {
            get { return m_SiteInfo; }
            set { m_SiteInfo = value; }
        }
        public GaldaRelEnterprise Enterprise
        {
            get { return m_Enterprise; }
            set { m_Enterprise = value; }
        }


        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool retVal = true;

            GaldaRelExportMessage emsg = new GaldaRelExportMessage();
            emsg.Type = "PING";
            // The whole heartbeat becomes the message body, including its site info and
            // enterprise.
            emsg.Message = SerializationUtility.ToXml(this);
            emsg.Save(cdb, currentUser);

            return retVal;
        }


    }
}
