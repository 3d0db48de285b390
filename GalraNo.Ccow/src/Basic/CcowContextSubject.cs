/*
 * Wraps one context subject of a COM contextor reached through a shared manager object. Subclasses
 * fill the subject, role, prefix and suffix in Initialize, and those fields are composed into an
 * item name that is used both to read the current or pending value from the contextor's item
 * collections and to publish a new value. A suffix may hold a static wildcard character followed
 * by one character; each such pair is resolved through the _ResolveWildcard event when the name is
 * built, and is reduced to the following character when a suffix is validated. SetContext runs one
 * change transaction, raising the internal begin and end events around it, and maps the
 * contextor's response to a result enum.
 */
using System;
using VERGENCECONTEXTORLib;
using Microsoft.VisualBasic;

namespace GalraNo.Ccow.Basic
{
    public abstract class CcowContextSubject
    {
        #region private fields

        private CcowManagerInterface m_Manager;

        /// <summary>
        /// Shared by every subject instance; while it is null, IdResolvedSuffix and IsValidSuffix
        /// both treat suffixes as plain text.
        /// </summary>
        private static char? m_WildcardCharacter = null;

        #endregion

        #region internal constructors

        /// <summary>
        /// Manager is stored before Initialize runs, so an override may already use it. Initialize
        /// is a virtual call from the base constructor, so it runs before any derived constructor
        /// body; field initializers such as m_IdPrefix = "" have already run by then, so the values
        /// Initialize assigns are kept.
        /// </summary>
        internal CcowContextSubject(CcowManagerInterface manager)
        {
            this.Manager = manager;
            Initialize();
        }

        #endregion

        #region initialization methods

        /// <summary>
        /// Must set IdSubject and IdRole, which only subclasses can assign, plus a default prefix
        /// and suffix; it is called once, from the base constructor.
        /// </summary>
        protected abstract void Initialize();

        #endregion

        #region public properties

        public abstract enumCcowSubject Subject { get; }

        public abstract enumCcowSubject ParentSubject { get; }

        #endregion

        #region internal properties

        internal CcowManagerInterface Manager
        {
            get { return m_Manager; }
            set { m_Manager = value; }
        }

        #endregion

        #region public properties

        /// <summary>
        /// Setting the flag while a contextor exists reassigns the manager's current
        /// NotificationFilter to the contextor; with no contextor only the flag is stored.
        /// </summary>
        public bool Enabled { get { return m_Enabled; } set { m_Enabled = value; if (this.Manager.Contextor != null) { this.Manager.Contextor.NotificationFilter = this.Manager.NotificationFilter; } } } private bool m_Enabled = true;

        /// <summary>
        /// Raised by SetContext before the transaction starts; _InstigateChange_End is raised from
        /// its finally block, so it follows even a change that throws.
        /// </summary>
        internal event EventHandler _InstigateChange_Begin;

        internal event EventHandler _InstigateChange_End;

        /// <summary>
        /// True when the contextor grants Coordinate or Share on IdSubject and false with no
        /// contextor; SetAccess below accepts Coordinate only.
        /// </summary>
        public bool GetAccess
        {
            get
            {
                if (this.Manager.Contextor == null)
                {
                    return false;
                }
                AccessPrivilege privilege = this.Manager.Contextor.GetPrivilege(this.IdSubject);
                return (privilege == AccessPrivilege.Coordinate || privilege == AccessPrivilege.Share);
            }
        }

        public bool SetAccess
        {
            get
            {
                if (this.Manager.Contextor == null)
                {
                    return false;
                }
                AccessPrivilege privilege = this.Manager.Contextor.GetPrivilege(this.IdSubject);
                return (privilege == AccessPrivilege.Coordinate);
            }
        }

        /// <summary>
        /// Looks the composed item name up with Present; an absent item yields null. Each call
        /// rebuilds IdName, so wildcard handlers run again.
        /// </summary>
        internal string GetValue(ContextItemCollection items)
        {
            object n = this.IdName;

            ContextItem present = items.Present(n);

            return (present == null ? null : present.Value);
        }

        /// <summary>
        /// Throws when no contextor is connected. True only in the Changing state with pending
        /// items and a pending value that differs from the current one; both getters map "" to
        /// null, so an empty item and a missing item compare equal.
        /// </summary>
        public bool IsChanging
        {
            get
            {
                if (this.Manager.Contextor == null)
                {
                    CcowException.Throw("Not connected to contextor.");
                }

                return (this.Manager.ConnectionState == enumCcowConnectionState.Changing
                    && this.Manager.PendingItems != null
                    && this.IdValue != this.IdPendingValue);
            }
        }

        /// <summary>
        /// Unlike IdValue, this throws instead of returning null when no contextor is connected;
        /// outside the Changing state, or with no pending items, it returns null.
        /// </summary>
        public string IdPendingValue
        {
            get
            {
                using (LoggerHelper.CreateScopeTrace())
                {
                    if (this.Manager.Contextor == null)
                    {
                        CcowException.Throw("Not connected to contextor.");
                    }
                    if (this.Manager.ConnectionState == enumCcowConnectionState.Changing && this.Manager.PendingItems != null)
                    {
                        string s = this.GetValue(this.Manager.PendingItems);
                        return (s == string.Empty ? null : s);
                    }
                    return null;
                }
            }
        }

        /// <summary>
        /// Reads from the contextor's CurrentContext; null when not connected, when the item is
        /// absent, or when its value is empty.
        /// </summary>
        public string IdValue
        {
            get
            {
                using (LoggerHelper.CreateScopeTrace())
                {
                    if (this.Manager.Contextor == null)
                    {
                        return null;
                    }
                    string s = this.GetValue(this.Manager.Contextor.CurrentContext);
                    return (s == string.Empty ? null : s);
                }
            }
        }

        /// <summary>
        /// Creates a new ContextItem COM object on every read only to let it compose the full item
        /// name from subject, role, prefix and the wildcard-resolved suffix, so _ResolveWildcard
        /// fires for each wildcard pair each time.
        /// </summary>
        public string IdName
        {
            get
            {
                ContextItem item = (ContextItem)Interaction.CreateObject(ContextorWrapper.ContextItemProgId);
                item.Subject = this.IdSubject;
                item.Role = this.IdRole;
                item.Prefix = this.IdPrefix;
                item.Suffix = this.IdResolvedSuffix;

                return item.Name;
            }
        }

        public string IdSubject { get { return m_IdSubject; } protected set { m_IdSubject = value; } } private string m_IdSubject = "";

        public string IdRole { get { return m_IdRole; } protected set { m_IdRole = value; } } private string m_IdRole = "";

        /// <summary>
        /// Invalid prefixes, including null and empty ones, are replaced by an empty string instead
        /// of being rejected.
        /// </summary>
        public string IdPrefix { get { return m_IdPrefix; } set { m_IdPrefix = (IsValidPrefix(value) ? value : ""); } } private string m_IdPrefix = "";

        /// <summary>
        /// Checked against the wildcard character in force when assigned; changing
        /// WildcardCharacter later does not recheck stored suffixes. Null passes the check and is
        /// stored as null.
        /// </summary>
        public string IdSuffix { get { return m_IdSuffix; } set { m_IdSuffix = (IsValidSuffix(value) ? value : ""); } } private string m_IdSuffix = "";

        /// <summary>
        /// Used only in the extra item SetContext adds when CcowUserIdSource is 2, and used there
        /// without wildcard resolution.
        /// </summary>
        public string AppSuffix { get { return m_AppSuffix; } set { m_AppSuffix = (IsValidSuffix(value) ? value : ""); } } private string m_AppSuffix = "";

        public int CcowUserIdSource { get { return m_CcowUserIdSource; } set { m_CcowUserIdSource = value; } } private int m_CcowUserIdSource;

        public string Application { get { return m_Application; } set { m_Application = value; } } private string m_Application;

        public delegate void ResolveWildcardHandler(object sender, CcowWildcardResolutionEventArgs e);

        public event ResolveWildcardHandler _ResolveWildcard;

        public static char? WildcardCharacter { get { return m_WildcardCharacter; } set { m_WildcardCharacter = value; } }

        /// <summary>
        /// Each wildcard plus the character after it is replaced by the Value a _ResolveWildcard
        /// handler leaves in the event args: with wildcard '%', suffix "a%xb" and a handler setting
        /// "12" for 'x', the result is "a12b". A suffix ending in the wildcard is returned
        /// untouched, since found + 1 would then pass the end.
        /// </summary>
        public string IdResolvedSuffix
        {
            get
            {
                var suffix = IdSuffix;

                if (m_WildcardCharacter != null && suffix != null && suffix.Length > 0 && suffix.IndexOf((char)m_WildcardCharacter) >= 0 && suffix[suffix.Length-1] != m_WildcardCharacter) 
                { 
                    int found = -1; 
                    while ((found = suffix.IndexOf((char)m_WildcardCharacter)) >= 0) 
                    { 
                        var e = new CcowWildcardResolutionEventArgs(suffix[found + 1]); 
                        if (_ResolveWildcard != null) 
                        { 
                            _ResolveWildcard(this, e); 
                        }
                        // Replace swaps every occurrence of the same pair at once, so one handler
                        // call covers repeats such as "%x_%x".
                        suffix = suffix.Replace(suffix.Substring(found, 2), e.Value);
                    }
                }
                return suffix;
            }
        }

        /// <summary>
        /// Accepts an optional qualifier between a leading '[' and the last ']' that must be
        /// non-empty letters, digits, '_' or '.', with no leading, trailing or doubled dot,
        /// followed by letters, digits and '_' only. "[a.b]mrn" and "[a.b]" pass; "[a..b]mrn",
        /// "mrn-1" and "" fail.
        /// </summary>
        public static bool IsValidPrefix(string prefix)
        {
            if (prefix == null || prefix.Length == 0)
            {
                return false;
            }
             
            char c = ' ';
            var i = 0;

            if (prefix[0] == '[')
            {
                var i2 = prefix.LastIndexOf(']');

                if (i2 == -1)
                {
                    return false;
                }

                string name = prefix.Substring(1, i2 - 1);

                if (name.Length == 0)
                {
                    return false;
                }

                if (name[0] == '.' || name[name.Length - 1] == '.' || name.IndexOf("..") != -1)
                {
                    return false;
                }

                for (i = 0; i < name.Length; i++)
                {
                    c = name[i];

                    if (!char.IsLetterOrDigit(c) && c != '_' && c != '.')
                    {
                        return false;
                    }
                }

                // Only the text after the qualifier is checked by the loop below.
                prefix = prefix.Substring(i2 + 1);
            }

            for (i = 0; i < prefix.Length; i++)
            {
                c = prefix[i];

                if (!char.IsLetterOrDigit(c) && c != '_')
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Validates the suffix after each wildcard pair has been reduced to its following
        /// character, so the wildcard itself is allowed but the character after it must be a
        /// letter, digit or '_'. Null and empty suffixes pass.
        /// </summary>
        public static bool IsValidSuffix(string suffix)
        {
            var resolvedSuffix = RemoveWildcardCharacters(suffix);

            if (resolvedSuffix != null)
            {
                char c = ' ';

                for (var i = 0; i < resolvedSuffix.Length; i++)
                {
                    c = resolvedSuffix[i];

                    if (!char.IsLetterOrDigit(c) && c != '_')
                    {
                        return false;
                    }
                }
            }

            return true;
        }

        /// <summary>
        /// With wildcard '%', "id%n" becomes "idn"; a suffix with no wildcard, or one ending in it,
        /// is returned unchanged, matching IdResolvedSuffix.
        /// </summary>
        private static string RemoveWildcardCharacters(string suffix)
        {
            if (m_WildcardCharacter != null && suffix != null && suffix.Length > 0 && suffix.IndexOf((char)m_WildcardCharacter) >= 0 && suffix[suffix.Length - 1] != m_WildcardCharacter)
            {
                int found = -1;

                while ((found = suffix.IndexOf((char)m_WildcardCharacter)) >= 0)
                {
                    suffix = suffix.Replace(suffix.Substring(found, 2), suffix.Substring(found + 1, 1));
                }
            }

            return suffix;
        }
        #endregion

        #region public methods

        /// <summary>
        /// Throws unless the contextor is participating. Sends the subject's own item and, when
        /// CcowUserIdSource is 2, a second item holding Application; any response other than
        /// commit, cancel or break maps to Unknown.
        /// </summary>
        public enumCcowSetContextResult SetContext(string value)
        {
            using (LoggerHelper.CreateScopeTrace(this.GetType().ToString() + "=" + value))
            {
                if (this.Manager.Contextor == null || this.Manager.Contextor.State != ContextorState.csParticipating)
                {
                    CcowException.Throw("Not connected to contextor or not participating.");
                }

                EventFiring.FireEvent("begin context change", this, _InstigateChange_Begin);
                try
                {
                    this.Manager.Contextor.StartContextChange();
                    ContextItemCollection items = (ContextItemCollection)Interaction.CreateObject(ContextorWrapper.ContextItemCollectionProgId);
                    ContextItem itemIdSubject = (ContextItem)Interaction.CreateObject(ContextorWrapper.ContextItemProgId);
                    itemIdSubject.Name = this.IdName;
                    itemIdSubject.Value = value;
                    items.Add(itemIdSubject);

                    if (this.CcowUserIdSource == 2)
                    {
                        ContextItem itemSourceId = (ContextItem)Interaction.CreateObject(ContextorWrapper.ContextItemProgId);
                        // Joined from the raw fields rather than IdName: subject "user", role
                        // "id", prefix "logon" and AppSuffix "app" give "user.id.logon.app".
                        itemSourceId.Name = m_IdSubject + "." + m_IdRole + "." + m_IdPrefix + "." + m_AppSuffix;
                        itemSourceId.Value = this.Application;

                        items.Add(itemSourceId);
                    }

                    var response = this.Manager.Contextor.EndContextChange(true, items);

                    switch (response)
                    {
                        case UserResponse.ContextCommit:
                            return enumCcowSetContextResult.Commit;

                        case UserResponse.ContextCancel:
                            return enumCcowSetContextResult.Cancel;

                        case UserResponse.ContextBreak:
                            return enumCcowSetContextResult.Break;

                        default:
                            return enumCcowSetContextResult.Unknown;
                    }
                }
                finally
                {
                    // Runs whether EndContextChange returns or throws, pairing the begin event
                    // raised before the try.
                    EventFiring.FireEvent("end context change", this, _InstigateChange_End);
                }
            }
        }
        #endregion
    }
}
