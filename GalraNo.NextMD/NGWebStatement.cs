using System;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>
    /// A statement as the portal receives it (message STATEMENT2): the statement file the practice
    /// wrote (an XML document) with its patient, practice and paper flag (table nx_statement).
    /// </summary>
    [Serializable]
    public class NGWebStatement : GalraNo.GaldaRel.NGWebObject
    {
        public NGWebStatement()
        {
            PersonId = NXPracticeId = StatementData = string.Empty;
        }

        /// <summary>A statement file's text; its patient is the person_id (or PersonId) element.</summary>
        public NGWebStatement(string statementFile, ClientDatabaseConnection cdb)
            : this()
        {
            StatementData = statementFile ?? string.Empty;
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.LoadXml(StatementData);
            XmlNode person = doc.SelectSingleNode("//*[local-name()='person_id' or local-name()='PersonId']");
            if (person != null)
                PersonId = person.InnerText.Trim();
        }

        public string PersonId { get; set; }

        public string NXPracticeId { get; set; }

        public bool PaperStatementFlag { get; set; }

        /// <summary>The statement file as written.</summary>
        public string StatementData { get; set; }

        /// <summary>Takes a statement file's text as the statement's data.</summary>
        public void LoadData(string data)
        {
            StatementData = data;
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_statement WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_statement (row_id, person_id, nx_practice_id, paper_statement_flag, statement_data, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @person_id, @nx_practice_id, @paper_statement_flag, @statement_data, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_statement SET person_id = @person_id, nx_practice_id = @nx_practice_id, paper_statement_flag = @paper_statement_flag, statement_data = @statement_data, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, GalraNo.GaldaRel.NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@paper_statement_flag", PaperStatementFlag ? "Y" : "N"));
            parms.Add(new SmartParam("@statement_data", StatementData ?? string.Empty));
            return parms.ToArray();
        }
    }
}
