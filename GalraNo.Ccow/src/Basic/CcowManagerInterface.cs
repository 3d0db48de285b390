/*
 * Manages one application's part in a shared context through a contextor object. A subclass builds
 * the patient and user subjects; Join then checks the passcode and label and starts a
 * ContextorWrapper with the enabled subjects' filter. The wrapper's pending, committed and
 * canceled notifications come back into the On... handlers. A private ContextChanging flag is set
 * by those handlers and by the subjects' instigate-change events. ConnectionState combines that
 * flag with UseCCOW and the contextor's own state, and each transition raises
 * ConnectionStatusChange through EventFiring. Status icons are loaded once per type from embedded
 * bitmaps and looked up by state and size.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.Remoting;
using System.Drawing;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Runtime.InteropServices;
using VERGENCECONTEXTORLib;
using Microsoft.VisualBasic;

namespace GalraNo.Ccow.Basic
{
    /// <summary>
    /// Subclasses must implement CreateSubjects to set both PatientInternal and UserInternal; the
    /// base constructors call it and then register both subjects, so a null subject, or two
    /// subjects with the same Subject key, makes construction throw.
    /// </summary>
    public abstract class CcowManagerInterface
    {
        private string m_ApplicationLabel = "";
        /// <summary>
        /// Maps each subject kind to its subject; filled by SetUpSubject during construction and
        /// read for the notification filter and the pending-change check.
        /// </summary>
        private Dictionary<enumCcowSubject, CcowContextSubject> m_ConextSubjects = new Dictionary<enumCcowSubject, CcowContextSubject>();
        private bool m_UseApplicationInstanceNumber = true;

        // error checking value
        private static bool? m_IsCcowInstalled;

        // CCOW interface versions (CcowConfiguration.CcowInterfaceValue): 1.1 names the patient
        // by the Alternate prefix, 1.5 by MRN.
        public const int Version11 = 1;
        public const int Version15 = 2;

        // app and user and patient subjects
        private CcowContextSubject_Patient m_PatientInternal;

        private CcowContextSubject_User m_UserInternal;

        protected abstract void CreateSubjects();

        /// <summary>
        /// Probes once per AppDomain and caches the answer: it starts as true and becomes false if
        /// the interop assembly cannot be loaded, or if creating and running a contextor fails with
        /// the class-not-registered COM error; other COM errors leave it unchanged. Because the
        /// cache is assigned before probing, later reads never probe again.
        /// </summary>
        public static bool IsCcowInstalled
        {
            get
            {
                if (!m_IsCcowInstalled.HasValue)
                {
                    m_IsCcowInstalled = true; // We know CCOW will be installed, but will double check to make sure

                    try
                    {
                        Assembly.Load("Interop.VERGENCECONTEXTORLib");
                    }
                    catch (Exception)
                    {
                        m_IsCcowInstalled = false;
                    }
                    try
                    {
                        var c = (Contextor)Interaction.CreateObject(ContextorWrapper.ContextorProgId);
                        // The probe runs with a fixed label, an empty passcode and no survey; only
                        // whether the call gets through matters, and the probe object is released
                        // straight after.
                        c.Run("123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890", "", false, "");
                        if (Marshal.IsComObject(c))
                            Marshal.ReleaseComObject(c);
                    }
                    catch (COMException e)
                    {
                        // Matched on the message text, so a COM error whose message lacks this
                        // code leaves the value as it was.
                        if (e.Message.Contains("80040154")) // [80040154] Class not registered
                            m_IsCcowInstalled = false;
                    }
                }
                return m_IsCcowInstalled.Value;
            }
        }

        #region Constructors

        /// <summary>
        /// The label is assigned before CreateSubjects runs, so subjects built there can read it;
        /// the protected constructor leaves it empty, which Join rejects unless a subclass sets or
        /// overrides it.
        /// </summary>
        public CcowManagerInterface(string applicationName)
        {
            ApplicationLabel = applicationName;
            CcowManagerInterfaceCommonInitialization();
        }

        protected CcowManagerInterface()
        {
            CcowManagerInterfaceCommonInitialization();
        }

        private void CcowManagerInterfaceCommonInitialization()
        {
            // CreateSubjects is a virtual call made from the base constructor, so an override runs
            // before the derived constructor's body and cannot rely on state set there.
            CreateSubjects();
            SetUpSubject(PatientInternal);
            SetUpSubject(UserInternal);
        }

        private void SetUpSubject(CcowContextSubject subject)
        {
            // Wiring both instigate events lets a change started by this application show as
            // Changing in ConnectionState until the subject signals its end.
            subject._InstigateChange_Begin += OnInstigateChange_Begin;
            subject._InstigateChange_End += OnInstigateChange_End;
            // Dictionary.Add throws on a second subject with the same Subject value.
            ContextSubjects.Add(subject.Subject, subject);
        }

        /// <summary>
        /// Begin and End only toggle ContextChanging and report the resulting state;
        /// ConnectionStatusChange is raised with null EventArgs here and wherever else this class
        /// raises it.
        /// </summary>
        protected virtual void OnInstigateChange_Begin(object sender, EventArgs e)
        {
            ContextChanging = true; // don't really need any events, but send anyway
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        protected virtual void OnInstigateChange_End(object sender, EventArgs e)
        {
            ContextChanging = false; // don't really need any events, but send anyway
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        #endregion Constructors

        #region Subjects

        private Dictionary<enumCcowSubject, CcowContextSubject> ContextSubjects
        { get { return m_ConextSubjects; } }

        protected CcowContextSubject_Patient PatientInternal
        {
            get { return m_PatientInternal; }
            set { m_PatientInternal = value; }
        }

        protected CcowContextSubject_User UserInternal
        {
            get { return m_UserInternal; }
            set { m_UserInternal = value; }
        }

        #endregion Subjects

        #region Events

        public event PendingContextChangeHandler PendingContextChange;

        public event EventHandler CanceledContextChange;

        public event EventHandler CommittedContextChange;

        public event EventHandler ConnectionStatusChange;

        #endregion Events

        #region Connection management

        /// <summary>
        /// Shared by all instances and keyed by state fragment plus pixel size, e.g. "link32";
        /// filled once by the static constructor.
        /// </summary>
        private static Dictionary<string, Image> m_StatusImages = new Dictionary<string, Image>();

        private static Dictionary<string, Image> StatusImages
        {
            get { return m_StatusImages; }
        }

        internal ContextorWrapper Contextor
        {
            get { return m_Contextor; }
            set { m_Contextor = value; }
        }

        private ContextorWrapper m_Contextor;

        /// <summary>
        /// Loads twelve icons, four states by three sizes; each name must exist as an embedded
        /// resource, otherwise the type initializer throws and every later use of the type fails
        /// with TypeInitializationException.
        /// </summary>
        static CcowManagerInterface()
        {
            LoadStatusImage("broken16");
            LoadStatusImage("broken32");
            LoadStatusImage("broken48");
            LoadStatusImage("changing16");
            LoadStatusImage("changing32");
            LoadStatusImage("changing48");
            LoadStatusImage("link16");
            LoadStatusImage("link32");
            LoadStatusImage("link48");
            LoadStatusImage("none16");
            LoadStatusImage("none32");
            LoadStatusImage("none48");
        }

        /// <summary>
        /// Defaults to false: until set, Join does nothing and ConnectionState reports None even
        /// with a joined contextor.
        /// </summary>
        public bool UseCCOW
        {
            get
            {
                return m_UseCCOW;
            }
            set
            {
                m_UseCCOW = value;
            }
        }

        private bool m_UseCCOW = false;

        /// <summary>
        /// True while this instance tracks a change, either one it instigated or a survey touching
        /// one of its subjects; it makes ConnectionState report Changing and gates the commit and
        /// cancel handlers.
        /// </summary>
        private bool ContextChanging
        {
            get
            {
                return m_ContextChanging;
            }
            set
            {
                m_ContextChanging = value;
            }
        }

        private bool m_ContextChanging = false;

        public System.Drawing.Image GetConnectionStateIcon(enumCcowIconSize size)
        {
            return GetConnectionStateIcon(size, ConnectionState);
        }

        /// <summary>
        /// The key is the state's fragment plus (int)size, so a lookup succeeds only when the
        /// size's value is 16, 32 or 48: Suspended with size 16 gives "broken16". A state outside
        /// the switch leaves the fragment empty, and a key such as "16" is never present.
        /// </summary>
        public static Image GetConnectionStateIcon(enumCcowIconSize size, enumCcowConnectionState state)
        {
            // get connection state name
            string imageFragment = string.Empty;
            enumCcowConnectionState cs = state;

            switch (cs)
            {
                case enumCcowConnectionState.None:
                    imageFragment = "none";
                    break;

                case enumCcowConnectionState.Idle:
                    imageFragment = "link";
                    break;

                case enumCcowConnectionState.Changing:
                    imageFragment = "changing";
                    break;

                case enumCcowConnectionState.Broken:
                case enumCcowConnectionState.Suspended:
                    imageFragment = "broken";
                    break;
            }

            // add the size identifier
            imageFragment += ((int)size).ToString();

            // validate and return
            if (!StatusImages.ContainsKey(imageFragment))
                CcowException.Throw("Invalid connection status icon requested");
            return StatusImages[imageFragment];
        }

        /// <summary>
        /// Checks run in a fixed order and the first match wins: UseCCOW off gives None, no
        /// contextor gives Broken, a tracked change gives Changing, and only then is the contextor
        /// asked, whose State read can itself throw through the wrapper.
        /// </summary>
        public enumCcowConnectionState ConnectionState
        {
            get
            {
                // defining and enforcing a certain behavior for Context manager's GetConnectionState method
                // Context Manager documentation does not specify this

                // if CCOW is turned off then we are not connected
                if (!UseCCOW)
                {
                    return enumCcowConnectionState.None;
                }

                // if contextor doesn't exist, it is not connected
                if (Contextor == null)
                {
                    return enumCcowConnectionState.Broken;
                }

                // CM doesn't know the context is changing but we do because we initiated the change
                if (ContextChanging)
                {
                    return enumCcowConnectionState.Changing;
                }

                // if not changing, return the actual state
                switch (Contextor.State)
                {
                    // 2: idle/not changing
                    case ContextorState.eactive:
                        return enumCcowConnectionState.Idle;

                    // 3: changing but suspended
                    case ContextorState.esuspended:
                        return enumCcowConnectionState.Suspended;

                    // 1: broken
                    case ContextorState.ebroken:
                        return enumCcowConnectionState.Broken;

                    default:
                        // Any other contextor state is converted by its numeric value, which is
                        // meaningful only where the two enums share numbering.
                        return (enumCcowConnectionState)Contextor.State;
                }
            }
        }

        private static void LoadStatusImage(string name)
        {
            Assembly parentAssembly = typeof(CcowManagerInterface).Assembly;
            // E.g. "broken16" loads the resource GalraNo.Ccow.Basic.Resources.broken16.bmp.
            using (Stream stream = parentAssembly.GetManifestResourceStream("GalraNo.Ccow.Basic.Resources." + name + ".bmp"))
            {
                using (Bitmap b = new Bitmap(stream))
                {
                    // A Bitmap built from a stream needs that stream for its lifetime, so an
                    // independent copy is stored and the using blocks dispose the original and the
                    // stream.
                    Bitmap c = new Bitmap(b);
                    StatusImages.Add(name, c);
                }
            }
        }

        #endregion Connection Stuff

        #region Context Info

        /// <summary>
        /// Joins the IdSubject of each enabled subject with semicolons: enabled ids A and B build
        /// ";A;B" and return "A;B", and with none enabled the result is empty. Join reads it once
        /// to pass as the initial filter to Run.
        /// </summary>
        public string NotificationFilter
        {
            get
            {
                // enumerate the ids of active subjects
                // for notification filter
                string idList = "";
                foreach (CcowContextSubject s in ContextSubjects.Values)
                {
                    if (s.Enabled)
                    {
                        idList = idList + ";" + s.IdSubject;
                    }
                }

                // remove first semi-colon from list then return
                if (idList.Length > 1)
                    idList = idList.Substring(1);
                return idList;
            }
        }

        public virtual string ApplicationLabel
        {
            get { return m_ApplicationLabel; }
            protected set { m_ApplicationLabel = value; }
        }

        public bool UseApplicationInstanceNumber
        {
            get
            {
                return m_UseApplicationInstanceNumber;
            }
            set
            {
                m_UseApplicationInstanceNumber = value;
            }
        }

        /// <summary>
        /// Collection of pending items
        /// </summary>
        public ContextItemCollection PendingItems
        {
            get { return m_PendingItems; }
            protected set { m_PendingItems = value; }
        }

        /// <summary>
        /// In this class it is set only inside OnPendingContextChange and reset to null in its
        /// finally block, so it is non-null only while that handler, the subjects' IsChanging
        /// checks and the PendingContextChange handlers run.
        /// </summary>
        private ContextItemCollection m_PendingItems;

        #endregion Context Info

        #region Event Handlers

        /// <summary>
        /// Handles the contextor's survey of a proposed change: if no subject reports IsChanging,
        /// the flag is cleared and no event or response follows; otherwise listeners see Changing
        /// and then PendingContextChange, and a non-empty ConditionalAcceptanceMessage is sent back
        /// as the survey response.
        /// </summary>
        protected virtual void OnPendingContextChange(object pendingCollection)
        {
            LoggerHelper.Trace("received pending change from CCOW");

            // we are already in a changing state so this is redundant
            ContextChanging = true;

            // get pending change items
            PendingItems = (ContextItemCollection)pendingCollection;

            // A pendingCollection that is not a ContextItemCollection throws at the cast before
            // this try; after it, the finally block clears PendingItems on every path, including
            // the early return.
            try
            {
                // determine if any of the subjects are changing
                bool changing = false;
                foreach (CcowContextSubject s in ContextSubjects.Values)
                {
                    if (s.IsChanging)
                    {
                        changing = true;
                        break;
                    }
                }
                // Replaces the true set above with whether any subject is affected, so a change
                // touching none of them ends here with the flag false.
                ContextChanging = changing;
                if (!ContextChanging)
                    return;
                EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);

                // fire our pending event
                CcowPendingContextChangeEventArgs e = new CcowPendingContextChangeEventArgs();
                // Handlers may set ConditionalAcceptanceMessage on e; its setter maps null to
                // empty, so the check below sees either text or an empty string.
                EventFiring.FireEvent("pending context change", this, PendingContextChange, e);

                // set response message
                if (e.ConditionalAcceptanceMessage != string.Empty)
                    Contextor.SetSurveyResponse(e.ConditionalAcceptanceMessage);
            }
            finally
            {
                // clean up
                PendingItems = null;
            }
        }

        /// <summary>
        /// Commit and cancel are ignored unless a change is tracked; the event fires while
        /// ConnectionState still reads Changing, and the status event afterwards reports the state
        /// with the flag cleared.
        /// </summary>
        protected virtual void OnCanceledContextChange()
        {
            LoggerHelper.Trace("received cancel from CCOW");
            if (!ContextChanging)
                return;
            EventFiring.FireEvent("canceled context change", this, CanceledContextChange);
            ContextChanging = false;
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        /// <summary>
        /// Same order as the cancel handler: CommittedContextChange is raised before the flag is
        /// cleared.
        /// </summary>
        protected virtual void OnCommittedContextChange()
        {
            LoggerHelper.Trace("received commit from CCOW");
            if (!ContextChanging)
                return;
            EventFiring.FireEvent("committed context change", this, CommittedContextChange);
            ContextChanging = false;
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        #endregion Event Handlers

        #region Static Helpers

        /// <summary>
        /// Every PendingContextChange handler gets the same args instance, whose
        /// ConditionalAcceptanceMessage is read back after all of them have run.
        /// </summary>
        public delegate void PendingContextChangeHandler(object sender, CcowPendingContextChangeEventArgs e);

        #endregion Static Helpers

        #region Methods

        /// <summary>
        /// Joins the context under the application label (with an instance number asked for where
        /// UseApplicationInstanceNumber is set) and takes part in its changes for the enabled
        /// subjects. Nothing is joined while CCOW is turned off.
        /// </summary>
        public virtual void Join(string passcode)
        {
            // Returns without error when CCOW is off, so callers cannot tell from Join alone
            // whether anything was joined.
            if (!UseCCOW)
                return;
            if (!IsValidPasscode(passcode))
                CcowException.Throw("Invalid application passcode.");
            if (!IsValidApplicationLabel(ApplicationLabel))
                CcowException.Throw("Invalid application label [" + ApplicationLabel + "]");

            // Handlers are attached before Run so the contextor has them from the moment the
            // application joins; Contextor is assigned only after Run returns, so a failed Run
            // leaves ConnectionState as it was, Broken on a first join.
            ContextorWrapper contextor = new ContextorWrapper();
            contextor.Pending += OnPendingContextChange;
            contextor.Committed += OnCommittedContextChange;
            contextor.Canceled += OnCanceledContextChange;
            // The "#" is appended after validation, e.g. label "Lab Viewer" is passed as "Lab
            // Viewer#", while the label itself may not contain '#'.
            contextor.Run(UseApplicationInstanceNumber ? ApplicationLabel + "#" : ApplicationLabel, passcode, true, NotificationFilter);
            Contextor = contextor;
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        /// <summary>
        /// Suspend and Resume need a joined contextor and raise ConnectionStatusChange afterwards,
        /// so listeners see the new state, such as Suspended after Suspend when no change is
        /// tracked.
        /// </summary>
        public virtual void Suspend()
        {
            if (Contextor == null)
                CcowException.Throw("Not connected to contextor.");
            Contextor.Suspend();
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        public virtual void Resume()
        {
            if (Contextor == null)
                CcowException.Throw("Not connected to contextor.");
            Contextor.Resume();
            EventFiring.FireEvent("connection status change (state=" + ConnectionState.ToString() + ")", this, ConnectionStatusChange);
        }

        #endregion

        #region Validators

        /// <summary>
        /// A null or empty passcode is accepted; any other needs 128 to 256 characters inclusive,
        /// each a letter, digit, '-' or '_'. A 127-character passcode fails, as does a
        /// 200-character one that holds a '.'.
        /// </summary>
        public static bool IsValidPasscode(string passcode)
        {
            if (passcode != null)
            {
                if (passcode == string.Empty)
                    return true;

                // must be between 128 and 256 ascii chars
                if (passcode.Length < 128 || passcode.Length > 256)
                    return false;

                // must be alpha-numeric and dash or underscore
                char c = ' ';
                for (int i = 0; i < passcode.Length; i++)
                {
                    c = passcode[i];
                    if (!char.IsLetterOrDigit(c) && c != '-' && c != '_')
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Rejects null and empty labels and any character other than letters, digits, '_', '.' and
        /// space, so "Lab.Viewer 2" passes while "Lab-Viewer" and "Lab#1" fail.
        /// </summary>
        public static bool IsValidApplicationLabel(string label)
        {
            // label must be non-null and not empty
            if (label == null)
                return false;
            if (label == string.Empty)
                return false;

            // must be alpha-numeric and contain space, period or underscore.
            // all other characters will cause CCOW error to runtime
            char c = ' ';
            for (int i = 0; i < label.Length; i++)
            {
                c = label[i];
                if (!char.IsLetterOrDigit(c) && c != '_' && c != '.' && c != ' ')
                    return false;
            }

            return true;
        }

        #endregion
    }
}
