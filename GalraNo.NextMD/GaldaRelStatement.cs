using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>
    /// A patient statement the practice has printed and the portal is to show (table portal_statement):
    /// the guarantor, the statement's image (a zipped statement file in nx_emr_image), the practice and
    /// whether a paper statement was sent too. The row is removed once the statement is handled.
    /// </summary>
    [Serializable]
    public class GaldaRelStatement : NGWebRowObject
    {
        public GaldaRelStatement()
        { }

        public GaldaRelStatement(IDataReader reader)
            : base(reader)
        { }

        public string GuarantorId { get; set; }

        public string ImageId { get; set; }

        /// <summary>The portal practice (column nx_practice_guid).</summary>
        public string NXPracticeGUID { get; set; }

        public bool PaperStatementFlag { get; set; }

        /// <summary>The portal person (PIN) of the statement's patient, set while it is handled.</summary>
        public string PinGUID { get; set; }

        public string PatientName { get; set; }

        public string AmountDue { get; set; }

        /// <summary>The statement file (XML) sent to the portal; the portal server keeps it as HTML.</summary>
        public string StatementFile { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_statement WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_statement (row_id, guarantor_id, image_id, nx_practice_guid, paper_statement_flag, pin_guid, patient_name, amount_due, statement_file, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @guarantor_id, @image_id, @nx_practice_guid, @paper_statement_flag, @pin_guid, @patient_name, @amount_due, @statement_file, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_statement SET guarantor_id = @guarantor_id, image_id = @image_id, nx_practice_guid = @nx_practice_guid, paper_statement_flag = @paper_statement_flag, " +
                "pin_guid = @pin_guid, patient_name = @patient_name, amount_due = @amount_due, statement_file = @statement_file, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, GalraNo.GaldaRel.NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@guarantor_id", GuarantorId ?? string.Empty));
            parms.Add(new SmartParam("@image_id", ImageId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_guid", NXPracticeGUID ?? string.Empty));
            parms.Add(new SmartParam("@paper_statement_flag", PaperStatementFlag ? "Y" : "N"));
            parms.Add(new SmartParam("@pin_guid", PinGUID ?? string.Empty));
            parms.Add(new SmartParam("@patient_name", PatientName ?? string.Empty));
            parms.Add(new SmartParam("@amount_due", AmountDue ?? string.Empty));
            parms.Add(new SmartParam("@statement_file", StatementFile ?? string.Empty));
            return parms.ToArray();
        }

        public bool Delete(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("DELETE FROM portal_statement WHERE row_id = @row_id", new SmartParam("@row_id", Id));
            return true;
        }
    }
}
