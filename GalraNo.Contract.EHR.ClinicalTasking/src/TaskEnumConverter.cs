using GalraNo.EMR.Contracts;
using System;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Static helper class to convert source task enum values and char values into new enum values
    /// </summary>
    public static class TaskEnumConverter
    {
        /// <summary>
        /// Legacy numeric priority codes. ToInt writes these back, so changing a value changes what
        /// is stored, and ToPriority maps any code other than 1 or 3 to Normal.
        /// </summary>
        private const int PriorityHigh = 1;
        private const int PriorityNormal = 2;
        private const int PriorityLow = 3;
        /// <summary>
        /// Legacy single-letter item type codes. ToItemType and ToChar must stay mirror images, so
        /// a new type needs a case in both switches.
        /// </summary>
        private const char PatientDocument = 'D';
        private const char PatientImage = 'I';
        private const char PatientICSImage = 'S';
        private const char PatientTemplate = 'T';
        private const char Order = 'L';
        private const char PatientReport = 'C';
        private const char PatientEquipment = 'Q';
        private const char PatientEducation = 'P';
        private const char PatientRefillRequest = 'R';
        private const char PatientUnmatchedRequest = 'U';
        /// <summary>
        /// The assignment codes are public, but the response codes below reuse 'A' and are private.
        /// The same letter means Accepted in both the assignment field and the response field.
        /// </summary>
        public const char AssignAccepted = 'A';
        public const char AssignSingleUser = 'Y';
        public const char AssignGroup = 'G';
        /// <summary>
        /// Group rejections are stored as 'X' and user rejections as 'D'. The letter alone does not
        /// identify a rejection without knowing which kind of response it came from.
        /// </summary>
        private const char ResponseAccepted = 'A';
        private const char ResponseRejected = 'X';
        private const char ResponseUserRejected = 'D';
        /// <summary>
        /// Legacy workgroup type codes. ToWorkgroupType treats any unknown number as Both, the same
        /// as 0.
        /// </summary>
        private const int WorkgroupTypeBoth = 0;
        private const int WorkgroupTypeEHR = 1;
        private const int WorkgroupTypeEPM = 2;

        /// <summary>
        /// To the indicator.
        /// </summary>
        /// <param name="value">if set to <c>true</c> [value].</param>
        /// <returns>
        /// The Y or N indicator
        /// </returns>
        public static char ToIndicator(bool value) { return value ? 'Y' : 'N'; }

        /// <summary>
        /// To the character.
        /// </summary>
        /// <param name="value">if set to <c>true</c> [value].</param>
        /// <returns>The 1 or 0 character</returns>
        public static char ToChar(bool value) { return value ? '1' : '0'; }

        /// <summary>
        /// To the bool.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <returns>The boolean equivalent of a given character value</returns>
        public static bool ToBool(string value)
        {
            // Any case of "y" counts as true, while "0", "N", empty and null all give false. For
            // example, "y" gives true and "2" gives false.
            return value != null && (value == "1" || value.ToUpper() == "Y");
        }

        /// <summary>
        /// To the priority.
        /// </summary>
        /// <param name="priority">The priority.</param>
        /// <returns></returns>
        public static TaskPriority ToPriority(int priority)
        {
            // Unknown codes such as 0 or 4 fall back to Normal rather than throwing, so a bad
            // stored value shows up as Normal priority.
            switch (priority)
            {
                case PriorityHigh:
                    return TaskPriority.High;
                case PriorityLow:
                    return TaskPriority.Low;
                default:
                    return TaskPriority.Normal;
            }
        }

        /// <summary>
        /// To the priority.
        /// </summary>
        /// <param name="priority">The priority.</param>
        /// <returns>The <see cref="TaskPriority"/> value of the given char value priority</returns>
        public static TaskPriority ToPriority(string priority)
        {
            // The match is exact text. " 1", "01" or null all fall through to Normal.
            switch (priority)
            {
                case "1":
                    return TaskPriority.High;
                case "3":
                    return TaskPriority.Low;
                default:
                    return TaskPriority.Normal;
            }
        }

        /// <summary>
        /// To the int.
        /// </summary>
        /// <param name="priority">The priority.</param>
        /// <returns>The integer value of a given <see cref="TaskPriority"/> value</returns>
        public static int ToInt(TaskPriority priority)
        {
            switch (priority)
            {
                case TaskPriority.High:
                    return PriorityHigh;
                case TaskPriority.Low:
                    return PriorityLow;
                default:
                    return PriorityNormal;
            }
        }

        /// <summary>
        /// To the type of the item.
        /// </summary>
        /// <param name="itemType">Type of the item.</param>
        /// <returns>The first character of the given string denoting the item type with the character converted to the <see cref="PatientItemType"/> value</returns>
        public static PatientItemType ToItemType(string itemType) { return string.IsNullOrEmpty(itemType) ? PatientItemType.None : ToItemType(itemType[0]); }

        /// <summary>
        /// To the type of the item.
        /// </summary>
        /// <param name="itemType">Type of the item.</param>
        /// <returns>The given character denoting item type converted to the <see cref="PatientItemType"/> value</returns>
        public static PatientItemType ToItemType(char itemType)
        {
            // Matching is case sensitive, so 'd' gives None, not Document. Encounter has no letter
            // and can never come out of this method.
            switch (itemType)
            {
                case PatientDocument:
                    return PatientItemType.Document;
                case PatientImage:
                    return PatientItemType.Image;
                case PatientICSImage:
                    return PatientItemType.ICSImage;
                case PatientTemplate:
                    return PatientItemType.Template;
                case Order:
                    return PatientItemType.Order;
                case PatientReport:
                    return PatientItemType.CrystalReport;
                case PatientEquipment:
                    return PatientItemType.Equipment;
                case PatientEducation:
                    return PatientItemType.Education;
                // 'U' and 'R' must stay distinct. The unmatched request is its own type, separate
                // from the refill request.
                case PatientUnmatchedRequest:
                    return PatientItemType.UnmatchedRequest;
                case PatientRefillRequest:
                    return PatientItemType.RefillRequest;
                default:
                    return PatientItemType.None;
            }
        }

        /// <summary>
        /// To the character.
        /// </summary>
        /// <param name="itemType">Type of the item.</param>
        /// <returns>The character value of a given <see cref="PatientItemType"/> value</returns>
        public static char ToChar(PatientItemType itemType)
        {
            // None and Encounter both give a space. ToItemType maps a space back to None, so
            // Encounter does not survive a round trip.
            switch (itemType)
            {
                case PatientItemType.Document:
                    return PatientDocument;
                case PatientItemType.Image:
                    return PatientImage;
                case PatientItemType.ICSImage:
                    return PatientICSImage;
                case PatientItemType.Template:
                    return PatientTemplate;
                case PatientItemType.Order:
                    return Order;
                case PatientItemType.CrystalReport:
                    return PatientReport;
                case PatientItemType.Equipment:
                    return PatientEquipment;
                case PatientItemType.Education:
                    return PatientEducation;
                case PatientItemType.RefillRequest:
                    return PatientRefillRequest;
                case PatientItemType.UnmatchedRequest:
                    return PatientUnmatchedRequest;
                default:
                    return ' ';
            }
        }

        /// <summary>
        /// To the string.
        /// </summary>
        /// <param name="itemType">Type of the item.</param>
        /// <returns>The description of a given <see cref="PatientItemType"/> value</returns>
        public static string ToString(PatientItemType itemType)
        {
            // RefillRequest and UnmatchedRequest have no label here and return an empty string,
            // unlike None, which returns "None".
            switch (itemType)
            {
                case PatientItemType.Document:
                    return "EHR Document";
                case PatientItemType.Image:
                    return "EHR Image";
                case PatientItemType.Template:
                    return "Template";
                case PatientItemType.Order:
                    return "Order";
                case PatientItemType.ICSImage:
                    return "Document Management Image";
                case PatientItemType.CrystalReport:
                    return "Crystal Report";
                case PatientItemType.Equipment:
                    return "Equipment Report";
                case PatientItemType.Education:
                    return "Patient Education";
                case PatientItemType.Encounter:
                    return "Patient Encounter";
                case PatientItemType.None:
                    return "None";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Is the given assigned character value indicate an assignment
        /// </summary>
        /// <param name="taskAssign">The task assign.</param>
        /// <returns>True if an indication of assignent is found, false otherwise</returns>
        public static bool IsAssigned(char taskAssign) { return taskAssign == AssignAccepted || taskAssign == AssignSingleUser || taskAssign == AssignGroup; }

        /// <summary>
        /// To a <see cref="TaskStatus"/> value
        /// </summary>
        /// <param name="status">The status.</param>
        /// <param name="isRejected">if set to <c>true</c> [is rejected].</param>
        /// <param name="isCompleted">if set to <c>true</c> [is completed].</param>
        /// <returns>
        /// The <see cref="TaskStatus"/> value of a given set of variables
        /// </returns>
        public static TaskStatus ToStatus(char status, bool isRejected, bool isCompleted)
        {
            // The order of checks sets precedence. A rejected task reports Rejected even when it
            // is also completed, and completion outranks any assignment code.
            if (isRejected)
                return TaskStatus.Rejected;
            if (isCompleted)
                return TaskStatus.Completed;
            if (status == AssignAccepted)
                return TaskStatus.Accepted;
            // Any code other than 'A', 'Y' or 'G', including a space, yields Pending.
            return (status == AssignSingleUser || status == AssignGroup) ? TaskStatus.Assigned : TaskStatus.Pending;
        }

        /// <summary>
        /// To a <see cref="TaskResponse"/> value
        /// </summary>
        /// <param name="response">The response.</param>
        /// <param name="isUserResponse">if set to <c>true</c> [is user response].</param>
        /// <returns>
        /// The <see cref="TaskResponse"/> value of a given set of variables
        /// </returns>
        public static TaskResponse ToResponse(char response, bool isUserResponse)
        {
            // 'A' means Accepted for both user and group responses. The rejection letter depends
            // on isUserResponse.
            if (response == ResponseAccepted)
                return TaskResponse.Accepted;
            // Group rejections use 'X'. For a user response, 'X' falls through to None.
            if (!isUserResponse && response == ResponseRejected)
                return TaskResponse.Rejected;
            // User rejections use 'D'. For a group response, 'D' gives None, and so does any
            // unknown letter.
            return isUserResponse && response == ResponseUserRejected ? TaskResponse.Rejected : TaskResponse.None;
        }

        /// <summary>
        /// To the character.
        /// </summary>
        /// <param name="response">The response.</param>
        /// <param name="isUserResponse">if set to <c>true</c> [is user response].</param>
        /// <returns>The character value of a given <see cref="TaskResponse"/> value</returns>
        public static char ToChar(TaskResponse response, bool isUserResponse)
        {
            // None maps to a space. ToResponse reads a space back as None, so the round trip holds
            // for each response kind.
            switch (response)
            {
                case TaskResponse.Accepted:
                    return ResponseAccepted;
                case TaskResponse.Rejected:
                    // This must stay in step with ToResponse. Writing a rejection with the wrong
                    // flag stores a letter that reads back as None.
                    return isUserResponse ? ResponseUserRejected : ResponseRejected;
                default:
                    return ' ';
            }
        }

        /// <summary>
        /// To the string.
        /// </summary>
        /// <param name="response">The response.</param>
        /// <returns>The description of a given <see cref="TaskResponse"/> value</returns>
        public static string ToString(TaskResponse response)
        {
            switch (response)
            {
                case TaskResponse.Accepted:
                    return "Accepted";
                case TaskResponse.Rejected:
                    // Rejected is shown to users as "Declined".
                    return "Declined";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// To the workgroup type.
        /// </summary>
        /// <param name="workgroupType">Type of the workgroup.</param>
        /// <returns></returns>
        public static TaskWorkgroupType ToWorkgroupType(int workgroupType)
        {
            // Unknown numbers default to Both, the same as 0. For example, 7 gives Both.
            switch (workgroupType)
            {
                case WorkgroupTypeBoth:
                    return TaskWorkgroupType.Both;
                case WorkgroupTypeEHR:
                    return TaskWorkgroupType.EHR;
                case WorkgroupTypeEPM:
                    return TaskWorkgroupType.EPM;
                default:
                    return TaskWorkgroupType.Both;
            }
        }

        /// <summary>
        /// To the string.
        /// </summary>
        /// <param name="groupType">Type of the group.</param>
        /// <returns></returns>
        public static string ToString(TaskWorkgroupType groupType)
        {
            // Both returns an empty string, not "0", so ToWorkgroupType does not take this text
            // back through a parse directly. EHR gives "1" and EPM gives "2".
            if (groupType == TaskWorkgroupType.EHR)
                return WorkgroupTypeEHR.ToString();
            return groupType == TaskWorkgroupType.EPM ? WorkgroupTypeEPM.ToString() : string.Empty;
        }

        /// <summary>
        /// To the string.
        /// </summary>
        /// <param name="source">The source.</param>
        /// <returns></returns>
        public static string ToString(SourceType source)
        {
            // These two-letter strings are the stored source codes. Any value not listed yields an
            // empty string.
            switch (source)
            {
                case SourceType.Chart:
                    return "BB";
                case SourceType.Encounter:
                    return "DD";
                case SourceType.User:
                    return "HH";
                default:
                    return string.Empty;
            }
        }
    }
}
