using System;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Statements
{
    /// <summary>
    /// A statement as the portal receives it (message STATEMENT2): the statement file the practice
    /// wrote (an XML document) with its patient, practice and paper flag.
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

        /// <summary>Not stored: the files give no table for the statements the portal receives. Save answers false with this reason.</summary>
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            throw new NotSupportedException("A portal statement is not stored: no source gives the portal's statement table.");
        }
    }
}
