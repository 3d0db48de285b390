using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.UI
{
    // The message form's state and command names, which its other files read and no file declared.
    internal partial class frmCommunications
    {
        // Command names: the controls carry them in Tag and CommandEnabled finds the controls by them.
        // No source gives their texts; each is its own name.
        private const string CMD_SEND = "CMD_SEND";
        private const string CMD_SCHEDULE = "CMD_SCHEDULE";
        private const string CMD_SAVE_DRAFT = "CMD_SAVE_DRAFT";
        private const string CMD_REPLY = "CMD_REPLY";
        private const string CMD_REPLY_TO_PATIENT = "CMD_REPLY_TO_PATIENT";
        private const string CMD_DELETE = "CMD_DELETE";
        private const string CMD_PRINT = "CMD_PRINT";
        private const string CMD_ADD_PATIENT = "CMD_ADD_PATIENT";
        private const string CMD_ADD_ORI_PATIENT = "CMD_ADD_ORI_PATIENT";
        private const string CMD_ADD_USER_OR_GROUP = "CMD_ADD_USER_OR_GROUP";
        private const string CMD_ADD_ATTACHMENT = "CMD_ADD_ATTACHMENT";
        private const string CMD_REMOVE_ATTACHMENT = "CMD_REMOVE_ATTACHMENT";
        private const string CMD_APPEND_TO_CHART = "CMD_APPEND_TO_CHART";
        private const string CMD_TOGGLE_READ_RECEIPT = "CMD_TOGGLE_READ_RECEIPT";
        private const string CMD_SET_PRIORITY_HIGH = "CMD_SET_PRIORITY_HIGH";
        private const string CMD_SET_PRIORITY_NORMAL = "CMD_SET_PRIORITY_NORMAL";

        /// <summary>Extensions a file attachment may have where the configuration names none.</summary>
        private const string DEFAULT_ACCEPTABLE_EXTENSIONS = "txt,rtf,doc,docx,pdf,jpg,jpeg,gif,png,bmp,tif,tiff";

        private GaldaRelCommunication m_Message;
        private Modes m_Mode = Modes.Composing;
        private AddToChartType m_AddToChartType;
        private GaldaRelPatient m_OriMsgPatient;
        private NGWebPerson m_ProxyPerson;
        private NGWebPerson m_SelectedActiveGaldaRelPatient;
        private DeliveryList m_AllRecipients;
        private Dictionary<DeliveryAddress, string> m_ReportResults = new Dictionary<DeliveryAddress, string>();
        private WebBrowser m_IE;
        private Timer m_UnreadNotifTimer = new Timer();
        private ToolStripMenuItem m_NewEncLocked;
        private ToolStripMenuItem m_NewEncUnlocked;
        private ToolStripMenuItem m_DonotAdd;
        private ToolStripSeparator m_Seperator1;
        private ToolStripSeparator m_Seperator2;
        private string m_presetPatRecipientId;
        private string m_SourceName;
        private string m_SelectedEnc;
        private bool m_openInScheduledMode;
        private bool m_IsForwarding;
        private bool m_increaseFlag;
        private bool m_includeActiveGaldaRelPatient;
        private bool m_ReadReceiptEventsEnabled = true;
        private bool m_PriorityEventsEnabled = true;
        private bool m_NoReplyEventsEnabled = true;

        /// <summary>Off while the form fills the To list itself, so its change events do nothing.</summary>
        private bool ToListEventsEnabled { get; set; } = true;

        /// <summary>A new message: the form opens composing it.</summary>
        public frmCommunications()
        {
            InitializeComponent();
            m_Message = new GaldaRelCommunication();
        }

        /// <summary>The message has changes not saved yet.</summary>
        private bool IsDirty { get; set; }

        /// <summary>Set where the form is to start a reply to the message it reads.</summary>
        public bool DoReply { get; set; }

        /// <summary>The session of the screens (the GaldaRel half names it so).</summary>
        private GaldaRelSessionGlobals m_Session
        {
            get { return Session; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (DoReply)
                ReplyMessage();
        }
    }
}
