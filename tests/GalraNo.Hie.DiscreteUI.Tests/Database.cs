using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Hie.DiscreteUI.Tests
{
    /// <summary>
    /// The local database (db/setup.sh: DSN Interface58UD2) as the process instance; the tests' patient's
    /// HIE documents are removed before each test adds its own.
    /// </summary>
    internal static class Database
    {
        public const string Enterprise = "T0058";
        public const string Practice = "0058";
        public static readonly Guid PersonId = new Guid("58000000-0000-0000-0000-000000000001");

        private static readonly object s_Lock = new object();
        private static bool s_Ready;

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (!s_Ready)
                {
                    InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Hie.DiscreteUI.Tests"));
                    s_Ready = true;
                }
                using (var db = Open())
                {
                    db.ExecuteNonQuery("DELETE FROM hie_document WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
                    db.ExecuteNonQuery("DELETE FROM patient_allergy WHERE person_id = @id", new SmartParam("@id", PersonId));
                }
            }
        }

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
        }

        /// <summary>An allergy already in the patient's chart.</summary>
        public static void AddChartAllergy(string allergyId, string description)
        {
            using (var db = Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient_allergy (uniq_id, person_id, enterprise_id, practice_id, allergy_id, description, date_onset, intolerance_ind, delete_ind) "
                                   + "VALUES (@id, @person, @enterprise, @practice, @allergy_id, @description, '20190101', 'N', 'N')",
                    new SmartParam("@id", Guid.NewGuid()), new SmartParam("@person", PersonId), new SmartParam("@enterprise", Enterprise),
                    new SmartParam("@practice", Practice), new SmartParam("@allergy_id", allergyId), new SmartParam("@description", description));
            }
        }

        /// <summary>A style sheet that shows a document's section titles.</summary>
        public const string Stylesheet =
            "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\" xmlns:n1=\"urn:hl7-org:v3\">" +
            "<xsl:template match=\"/\"><html><body><xsl:for-each select=\"//n1:section\"><h3><xsl:value-of select=\"n1:title\"/></h3></xsl:for-each></body></html></xsl:template>" +
            "</xsl:stylesheet>";

        /// <summary>A document of the patient's chart in the practice, with its style sheet.</summary>
        public static Guid AddDocument(string description, string xml)
        {
            var id = Guid.NewGuid();
            using (var db = Open())
            {
                db.ExecuteNonQuery("INSERT INTO hie_document (hie_document_id, doc_type, doc_content, doc_stylesheet, person_id, practice_id, external_rec_id, description, deprecated_ind, on_demand_ind, snapshot_ind, create_timestamp) "
                                   + "VALUES (@id, 'CDA', @content, @stylesheet, @person, @practice, @ext, @description, 'N', 'N', 'N', CURRENT_TIMESTAMP)",
                    new SmartParam("@id", id), new SmartParam("@content", xml), new SmartParam("@stylesheet", Stylesheet),
                    new SmartParam("@person", PersonId.ToString()),
                    new SmartParam("@practice", Practice), new SmartParam("@ext", "EXT-" + id), new SmartParam("@description", description));
            }
            return id;
        }
    }
}
