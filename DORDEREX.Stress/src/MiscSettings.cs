/*
 * Holds four unrelated settings: the Borg 10-point scale flag, the quick edit disable flag, and
 * the lead layout flag and real-time group number in the form LeadData.SetRtLeadData takes. It
 * saves them with custom ISerializable, each under its field name.
 */
using System;
using System.Runtime.Serialization;

namespace DORDEREX.Stress
{
    [Serializable()]
    internal class MiscSettings : ISerializable
    {
        private const int MiscSettingsVERSION = 1;
        private int m_Version;

        public bool Borg10PointScale;
        public bool DisableQuickEdit;
        public bool Standard12Lead;
        public int RtLeadGroup;

        public MiscSettings()
        {
            m_Version = MiscSettingsVERSION;
            Borg10PointScale = true;
            DisableQuickEdit = false;
            Standard12Lead = true;
            // LeadData reads group 8 through STD_RT_LEADS or CAB_RT_LEADS, so which leads it
            // selects depends on those enums' values and the layout flag.
            RtLeadGroup = 8;
        }

        /// <summary>
        /// Reads every key without checking the stored version, so data missing any one key throws
        /// SerializationException on load.
        /// </summary>
        private MiscSettings(SerializationInfo info, StreamingContext context)
        {
            m_Version = info.GetInt32("m_Version");
            Borg10PointScale = info.GetBoolean("Borg10PointScale");
            DisableQuickEdit = info.GetBoolean("DisableQuickEdit");
            Standard12Lead = info.GetBoolean("Standard12Lead");
            RtLeadGroup = info.GetInt32("RtLeadGroup");
        }   //private Misc Settings(SerializationInfo info, StreamingContext context)

        public MiscSettings(bool UseBorg10, bool QuickEditOff, bool Std12, int RtLg)
        {
            m_Version = MiscSettingsVERSION;
            Borg10PointScale = UseBorg10;
            DisableQuickEdit = QuickEditOff;
            Standard12Lead = Std12;
            RtLeadGroup = RtLg;
        }

        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("m_Version", m_Version);
            info.AddValue("Borg10PointScale", Borg10PointScale);
            info.AddValue("DisableQuickEdit", DisableQuickEdit);
            info.AddValue("Standard12Lead", Standard12Lead);
            info.AddValue("RtLeadGroup", RtLeadGroup);
        }   //public void GetObjectData()

    }   //internal class MiscSettings : ISerializable

}
