// Stand-in for the CCOW contextor COM server (coclass Contextor of VERGENCECONTEXTORLib, ProgId
// VergenceContextor.Contextor) and for the context manager behind it. The common context is held
// in memory for the process: every contextor joined in the process shares it. A change is made as
// a transaction (StartContextChange, EndContextChange); on commit the other participants whose
// notification filter names a changed subject are surveyed (Pending), the items replace those of
// their subjects, and the others are told (Committed). No survey answer is put to a user here.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using VERGENCECONTEXTORLib;

namespace CcowContextor
{
    [ComVisible(true)]
    [ProgId("VergenceContextor.Contextor")]
    [ClassInterface(ClassInterfaceType.None)]
    public class Contextor : VERGENCECONTEXTORLib.Contextor
    {
        // The contextor's error codes (the application reads them as ITF_E_* values).
        internal const int ITF_E_INVALID_ACTION = unchecked((int)0x80040208);
        internal const int ITF_E_NOT_BEING_SURVEYED = unchecked((int)0x8004020C);
        internal const int ITF_E_TRANSACTION_IN_PROGRESS = unchecked((int)0x8004020E);
        internal const int ITF_E_TRANSACTION_NOT_IN_PROGRESS = unchecked((int)0x8004020F);
        internal const int ITF_E_UNKNOWN_ITEM = unchecked((int)0x80040210);

        private static readonly object s_Lock = new object();
        private static readonly Dictionary<string, string> s_Context = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private static readonly List<WeakReference> s_Participants = new List<WeakReference>();
        private static readonly Dictionary<string, int> s_Instances = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

        private string m_Name = "";
        private string m_NotificationFilter = "";
        private bool m_Survey;
        private ContextorState m_State = ContextorState.CsNotRunning;
        private bool m_InTransaction;
        private bool m_BeingSurveyed;
        private string m_SurveyResponse;

        public event _IContextChangesSink_PendingEventHandler Pending;
        public event _IContextChangesSink_CommittedEventHandler Committed;
        public event _IContextChangesSink_CanceledEventHandler Canceled;

        public string Name { get { return m_Name; } }

        public string NotificationFilter { get { return m_NotificationFilter; } set { m_NotificationFilter = value ?? ""; } }

        public ContextorState State { get { return m_State; } }

        /// <summary>
        /// Joins the context. A label ending in '#' asks for an instance number, which is put after it.
        /// </summary>
        public void Run(string applicationLabel, string passcode = "", bool survey = true, string initialNotificationFilter = "*")
        {
            if (m_State != ContextorState.CsNotRunning)
                throw new COMException("Already joined to the context.", ITF_E_INVALID_ACTION);

            lock (s_Lock)
            {
                m_Name = applicationLabel;
                if (applicationLabel.EndsWith("#"))
                {
                    int n;
                    s_Instances.TryGetValue(applicationLabel, out n);
                    s_Instances[applicationLabel] = ++n;
                    m_Name = applicationLabel + n;
                }
                s_Participants.Add(new WeakReference(this));
            }
            m_Survey = survey;
            NotificationFilter = initialNotificationFilter;
            m_State = ContextorState.CsParticipating;
        }

        public void Suspend()
        {
            RequireJoined();
            m_State = ContextorState.CsSuspended;
        }

        public void Resume()
        {
            RequireJoined();
            m_State = ContextorState.CsParticipating;
        }

        /// <summary>A participating application may read and set every subject.</summary>
        public AccessPrivilege GetPrivilege(string subj)
        {
            return m_State == ContextorState.CsParticipating ? AccessPrivilege.ApSet : AccessPrivilege.ApNone;
        }

        public void StartContextChange()
        {
            if (m_State != ContextorState.CsParticipating)
                throw new COMException("Not participating in the context.", ITF_E_INVALID_ACTION);
            if (m_InTransaction)
                throw new COMException("A context change is in progress.", ITF_E_TRANSACTION_IN_PROGRESS);
            m_InTransaction = true;
        }

        public UserResponse EndContextChange(bool commit, VERGENCECONTEXTORLib.ContextItemCollection aContextItemCollection)
        {
            if (!m_InTransaction)
                throw new COMException("No context change is in progress.", ITF_E_TRANSACTION_NOT_IN_PROGRESS);
            m_InTransaction = false;
            if (!commit)
                return UserResponse.UrCancel;

            var subjects = new List<string>();
            foreach (VERGENCECONTEXTORLib.ContextItem item in aContextItemCollection)
            {
                string subject = ContextItem.SubjectOf(item.Name);
                if (!subjects.Contains(subject, StringComparer.OrdinalIgnoreCase))
                    subjects.Add(subject);
            }

            List<Contextor> others = OtherParticipants(subjects);
            foreach (Contextor other in others)
            {
                if (other.m_Survey && other.Pending != null)
                {
                    other.m_BeingSurveyed = true;
                    other.m_SurveyResponse = null;
                    try { other.Pending(aContextItemCollection); }
                    finally { other.m_BeingSurveyed = false; }
                }
            }

            lock (s_Lock)
            {
                // The items of a subject change together: those of each changed subject go first.
                foreach (string name in new List<string>(s_Context.Keys))
                {
                    if (subjects.Contains(ContextItem.SubjectOf(name), StringComparer.OrdinalIgnoreCase))
                        s_Context.Remove(name);
                }
                foreach (VERGENCECONTEXTORLib.ContextItem item in aContextItemCollection)
                {
                    if (!string.IsNullOrEmpty(item.Value))
                        s_Context[item.Name] = item.Value;
                }
            }

            foreach (Contextor other in others)
            {
                if (other.Committed != null)
                    other.Committed();
            }
            return UserResponse.UrCommit;
        }

        public void SetSurveyResponse(string reason)
        {
            if (!m_BeingSurveyed)
                throw new COMException("Not being surveyed.", ITF_E_NOT_BEING_SURVEYED);
            m_SurveyResponse = reason;
        }

        /// <summary>The context as it stands: a copy of each item.</summary>
        public VERGENCECONTEXTORLib.ContextItemCollection CurrentContext
        {
            get
            {
                var items = new ContextItemCollection();
                lock (s_Lock)
                {
                    foreach (KeyValuePair<string, string> pair in s_Context)
                    {
                        var item = new ContextItem();
                        item.Name = pair.Key;
                        item.Value = pair.Value;
                        items.Add(item);
                    }
                }
                return items;
            }
        }

        private void RequireJoined()
        {
            if (m_State == ContextorState.CsNotRunning)
                throw new COMException("Not joined to the context.", ITF_E_INVALID_ACTION);
        }

        /// <summary>The other participants whose notification filter ("*" or subjects split by ';') names one of the subjects.</summary>
        private List<Contextor> OtherParticipants(List<string> subjects)
        {
            var others = new List<Contextor>();
            lock (s_Lock)
            {
                s_Participants.RemoveAll(w => !w.IsAlive);
                foreach (WeakReference w in s_Participants)
                {
                    var other = w.Target as Contextor;
                    if (other == null || other == this || other.m_State != ContextorState.CsParticipating)
                        continue;
                    string[] filter = other.m_NotificationFilter.Split(';');
                    foreach (string subject in subjects)
                    {
                        if (Array.Exists(filter, f => f == "*" || string.Equals(f, subject, StringComparison.OrdinalIgnoreCase)))
                        {
                            others.Add(other);
                            break;
                        }
                    }
                }
            }
            return others;
        }
    }
}
