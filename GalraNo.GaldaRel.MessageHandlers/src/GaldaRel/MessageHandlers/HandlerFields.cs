// The fields that these handlers' partial classes use and that their other halves (not in the first
// commit) declared: written from the handlers' own code.
using System.Text;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.MessageHandlers
{
    public sealed partial class ReferralNotification
    {
        /// <summary>Set where the message is a referral sent (not a referral received) notification.</summary>
        private bool IsReferralSentType;
    }

    public sealed partial class PIELinkSync
    {
        /// <summary>The options the message carries, read on the server side and saved on the client side.</summary>
        private ConfigurationOptionCollection cofigOptions;
    }

    public sealed partial class AuditLogTypes
    {
        /// <summary>The audit log types the message carries.</summary>
        private AuditMessageTypesCollection msgLogTypes;
    }

    public partial class PatientICSImage2
    {
        /// <summary>What the converter process wrote, line by line, and how many lines.</summary>
        private StringBuilder standardOutput;
        private StringBuilder errorOutput;
        private int numOutputLines;
        private int numErrorLines;
    }

    public sealed partial class PatientDocument
    {
        // The EHR's document converter (HighEdit documents to RTF), a Windows DLL. No source gives
        // the file's name; it is named by the functions' prefix. Under Mono the first call fails
        // (DllNotFoundException), which the handler reports.
        [System.Runtime.InteropServices.DllImport("NgHe.dll")]
        private static extern int NgHeInit(int flags);

        [System.Runtime.InteropServices.DllImport("NgHe.dll", CharSet = System.Runtime.InteropServices.CharSet.Ansi)]
        private static extern bool NgHeConvertHedToRtf(string sourceFile, string rtfFile);
    }

    public sealed partial class SystemLevelPingMessage
    {
        /// <summary>
        /// The system id whose pings are refused. No source gives it; the empty id, which no system
        /// has, refuses none.
        /// </summary>
        private const string BLACKLISTED_SYS_ID = "00000000-0000-0000-0000-000000000000";
    }

    public sealed partial class OnlineStatements
    {
        /// <summary>
        /// The folder (under the program's) and the XSLT file that turn a statement into HTML. No
        /// source gives their names; the installation puts the file there under these.
        /// </summary>
        private const string DIR_TEXT_FILES = "TextFiles";
        private const string XSL_DOC = "Statement.xslt";

        /// <summary>The statement as HTML.</summary>
        private string m_HTMLDocument;
    }

    public partial class PartialCCDHandler
    {
        /// <summary>How many instances of the client take partial CCD messages (the message's hash spreads them). One here.</summary>
        private int numberOfInstances = 1;
    }

    public partial class BulkCCDHandlerV2
    {
        /// <summary>
        /// The first client version that takes a plan of care in a CCD. No source gives it; the empty
        /// version, below which no client is, holds none back.
        /// </summary>
        private const string MIN_CLIENT_VERSION_STRING = "";
    }

    public partial class LanteToProviderEnrollmentHandler
    {
        /// <summary>The message's XML as it came.</summary>
        private string msOriginalXmlMessage;
    }

    public partial class ExportAuditLoader
    {
        /// <summary>
        /// How many exported items go to the audit table at a time. No source gives the number; any
        /// size above zero gives the same result.
        /// </summary>
        private const int MaxNumOfProcessedItems = 100;

        /// <summary>The exported items (the server's list, "&lt;practice,person,medication&gt;" each).</summary>
        private string m_ExportList;

        /// <summary>The spool file the client keeps the exported items in while it records them.</summary>
        private string m_ExportListFile;
    }
}

namespace GalraNo.NextMD.MessageHandlers
{
    public partial class LanteToMedHistory
    {
        /// <summary>The eRx user the history rows are written under (0 where it could not be read).</summary>
        private int miUserID;

        /// <summary>The mail-order payer's name, the site's password and whether it runs in test mode (the eRx preferences).</summary>
        private string msPayerName;
        private string msLanteToPassword;
        private bool mbLanteToTestMode;
    }

    public sealed partial class EligibityCheckV2
    {
        /// <summary>The X12 request as it came (the message or its attachment), then as it is sent.</summary>
        private string msg_body;

        /// <summary>The id of the request message a response answers.</summary>
        private string msRequestMessageID;

        /// <summary>The clearing house of that row id (table RXH_CLEARINGHOUSES of the processor's database); null where there is none.</summary>
        private GalraNo.LanteTo.ClearingHouse GetClearingHouse(string clearingHouseId)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry,
                ((GalraNo.GaldaRel.Data.OdbcDataSourceEntry)Configuration.DSNEntry).IsPortalServerDB, Configuration.LogTargetName))
            {
                GalraNo.LanteTo.ClearingHouseDictionary houses = new GalraNo.LanteTo.ClearingHouseDictionary(cdb);
                GalraNo.LanteTo.ClearingHouse house;
                return houses.TryGetValue(clearingHouseId, out house) ? house : null;
            }
        }
    }

    public sealed partial class PaymentProviderSync
    {
        /// <summary>The payment providers the message carries.</summary>
        private NGWebPayementProviderCollection providers;
    }
}
