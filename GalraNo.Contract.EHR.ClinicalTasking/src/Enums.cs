using System.ComponentModel;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulate the sources of tasks
    /// </summary>
    public enum SourceType { Chart, Encounter, User }
    /// <summary>
    /// Encapsulate the types of task priorities
    /// </summary>
    public enum TaskPriority { High, Normal, Low, Urgent = High }
    /// <summary>
    /// Encapsulates the status of a given task, including accepted, completed, assigned, pending, and rejected
    /// </summary>
    public enum TaskStatus { Pending, Assigned, Accepted, Rejected, Completed }
    /// <summary>
    /// Encapsulates the possible responses to a given task
    /// </summary>
    public enum TaskResponse { None, Accepted, Rejected, Assigned = None }
    /// <summary>
    /// Encapsulates the type of recipient of a task. Users and groups can be recipients of a single task
    /// </summary>
    public enum TaskRecipientType { User, Group }
    /// <summary>
    /// Encapsulates a workgroup, which has the additional scope of an EHR or EPM layer. This can be used for filtering task windows, or routing tasks to groups
    /// </summary>
    public enum TaskWorkgroupType { Both, EHR, EPM, NONE = Both }

    /// <summary>
    /// Encapsulates the practice item types which can be attached to a clinical task
    /// </summary>
    public enum PatientItemType
    {
    /// <summary>
    /// Unassigned item type
    /// </summary>
        None,
        /// <summary>
        /// EHR Document
        /// </summary>
        [Description("EHR Document")]
        Document,
        /// <summary>
        /// EHR Image
        /// </summary>
        [Description("EHR Image")]
        Image,
        /// <summary>
        /// Document Management Image
        /// </summary>
        [Description("Document Management Image")]
        ICSImage,
        /// <summary>
        /// Form Template
        /// </summary>
        Template,
        /// <summary>
        /// Order
        /// </summary>
        Order,
        /// <summary>
        /// Crystal Report
        /// </summary>
        [Description("Crystal Report")]
        CrystalReport,
        /// <summary>
        /// Equipment Report
        /// </summary>
        [Description("Equipment Report")]
        Equipment,
        /// <summary>
        /// Patient Education Report
        /// </summary>
        [Description("Patient Education")]
        Education,
        /// <summary>
        /// Rx Refill Request
        /// </summary>
        RefillRequest,
        /// <summary>
        /// Unmatched Rx Refill Request
        /// </summary>
        UnmatchedRequest,
        /// <summary>
        /// Patient Encounter
        /// </summary>
        Encounter
    }

    /// <summary>
    /// Encapsulates the status of a given provider regarding office hours
    /// </summary>
    public enum OutOfOfficeStatus { InOffice, OutOfOffice, Scheduled, None = InOffice, Available = InOffice }
}
