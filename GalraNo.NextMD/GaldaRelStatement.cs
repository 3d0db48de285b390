using System;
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

        /// <summary>The statement file (XML) sent to the portal.</summary>
        public string StatementFile { get; set; }

        public bool Delete(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("DELETE FROM portal_statement WHERE row_id = @row_id", new SmartParam("@row_id", Id));
            return true;
        }
    }
}
