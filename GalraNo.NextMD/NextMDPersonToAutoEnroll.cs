using System;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.Practice
{
    /// <summary>
    /// A person the practice has chosen to enroll on the portal without their sign-up (table
    /// ngweb_auto_enroll): the account details to give them and how far their enrollment came
    /// (Status: a LoadStatus, or -1 where it was refused, with the reason in StatusMessage).
    /// </summary>
    [Serializable]
    public class NextMDPersonToAutoEnroll : NGWebRowObject
    {
        /// <summary>How far an enrollment came. No source gives values: only uniqueness (and -1 for a refusal) matters.</summary>
        public enum LoadStatus
        {
            Pending = 0,
            BeginProcessing = 1,
            Complete = 2
        }

        public NextMDPersonToAutoEnroll()
        {
            PersonId = NxPracticeId = UserName = Password = SecurityQuestionAnswer = ForgotPasswordQuestion = ForgotPasswordAnswer =
                StatusMessage = TemplatesToExport = string.Empty;
        }

        public NextMDPersonToAutoEnroll(IDataReader reader)
            : base(reader)
        { }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        /// <summary>A test row: checked, never enrolled.</summary>
        public bool TestInd { get; set; }

        public bool EmailOverride { get; set; }

        public string UserName { get; set; }

        public string Password { get; set; }

        public int SecurityQuestionId { get; set; }

        public string SecurityQuestionAnswer { get; set; }

        public string ForgotPasswordQuestion { get; set; }

        public string ForgotPasswordAnswer { get; set; }

        public bool ForceChangeLoginCredentials { get; set; }

        /// <summary>The ids of the templates to send with the enrollment.</summary>
        public string TemplatesToExport { get; set; }

        public int Status { get; set; }

        public string StatusMessage { get; set; }

        public DateTime ProcessedTimestamp { get; set; }

        /// <summary>Checks the table of the persons to enroll, which the schema files (db/) create; a missing table is told in message.</summary>
        public void InitializeTableInDB(ClientDatabaseConnection cdb, ref string message)
        {
            if (!cdb.DoesTableExist("ngweb_auto_enroll"))
                message = "Table ngweb_auto_enroll is missing.";
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM ngweb_auto_enroll WHERE row_id = @Id";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE ngweb_auto_enroll SET status = @status, status_message = @status_message, processed_timestamp = @processed_timestamp, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@status", Status));
            parms.Add(new SmartParam("@status_message", StatusMessage ?? string.Empty));
            parms.Add(new SmartParam("@processed_timestamp", ProcessedTimestamp));
            return parms.ToArray();
        }
    }
}
