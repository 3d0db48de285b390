/*
 * Creates interface tasks through a MITAREXTaskAction that this wrapper owns. Callers set the six
 * properties, call Initialize to give the task object its connection settings, and then call
 * CreateTask. CreateTask puts the enterprise and practice on the task object and passes the
 * person, encounter, details and interface name to CheckInterfaceTaskByVal. Unlike
 * PatientProcedureCharge, it is not a MarshalByRefObject and checks no error message or result.
 */
using GalraNo.Epm.Components.BusinessModel;
using GalraNo.Epm.Components.Tasks.Action;

namespace GalraNo.Interfaces.NgEpmWrapper
{
    public class TaskAction
    {
        private MITAREXTaskAction taskAction;
        private string enterpriseId;
        private string practiceId;
        private string personId;
        private string encId;
        private string details;
        private string interfaceName;
        /// <summary>
        /// Every string starts as empty rather than null, so CreateTask can run on unset values.
        /// The task object is created once and reused by each call.
        /// </summary>
        public TaskAction()
        {
            enterpriseId = string.Empty;
            practiceId = string.Empty;
            personId = string.Empty;
            encId = string.Empty;
            details = string.Empty;
            interfaceName = string.Empty;
            taskAction = new MITAREXTaskAction();
        }
        public string EnterpriseId
        {
            get
            {
                return enterpriseId;
            }
            set
            {
                enterpriseId = value;
            }
        }
        public string PracticeId
        {
            get
            {
                return practiceId;
            }
            set
            {
                practiceId = value;
            }
        }
        public string PersonId
        {
            get
            {
                return personId;
            }
            set
            {
                personId = value;
            }
        }
        public string EncId
        {
            get
            {
                return encId;
            }
            set
            {
                encId = value;
            }
        }
        public string Details
        {
            get
            {
                return details;
            }
            set
            {
                details = value;
            }
        }
        public string InterfaceName
        {
            get
            {
                return interfaceName;
            }
            set
            {
                interfaceName = value;
            }
        }
        public void Initialize(string dsn, string dbUser, string dbPassword)
        {
            taskAction.DSN = dsn;
            taskAction.DBUser = dbUser;
            taskAction.DBPassword = dbPassword;
        }
        /// <summary>
        /// Reads practiceId through its field and EnterpriseId through its property; both give the
        /// same value. Any result of CheckInterfaceTaskByVal is ignored, and nothing here throws on
        /// failure.
        /// </summary>
        public void CreateTask()
        {
            taskAction.EnterpriseID = EnterpriseId;
            taskAction.PracticeID = practiceId;
            taskAction.CheckInterfaceTaskByVal(personId, encId, details, interfaceName);
        }
    }

}
