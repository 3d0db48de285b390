using System;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>
    /// A patient-education handout saved in an encounter (a patient_education row): the handout it was made from,
    /// its description and its file. NewFile: the file's content is held in the row and is written out to be opened;
    /// otherwise FileName names a file that is opened where it stands.
    /// </summary>
    public class PatientEducationData
    {
        public Guid DocumentId { get; set; }
        public string EncounterId { get; set; }
        public string DocumentDesc { get; set; }
        public Guid HandoutId { get; set; }
        public string FileName { get; set; }
        public byte[] Data { get; set; }
        public bool NewFile { get { return Data != null; } }
    }

    /// <summary>Reads and writes the handouts saved in encounters (table patient_education).</summary>
    public class PatientEducationDataDbHelper
    {
        /// <summary>The saved handout of that id, or null.</summary>
        public PatientEducationData GetDocument(Guid documentId)
        {
            string sql = "SELECT document_id, enc_id, document_desc, pat_educ_doc_uniq_id, file_name, doc_data "
                + "FROM patient_education WHERE document_id = @document_id";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataReader reader = new SmartDataReader(sql, client, new SmartParam("@document_id", documentId.ToString())))
            {
                if (!reader.Read())
                    return null;
                PatientEducationData data = new PatientEducationData();
                data.DocumentId = new Guid(reader["document_id"].ToString());
                data.EncounterId = reader["enc_id"].ToString();
                data.DocumentDesc = reader["document_desc"].ToString();
                data.HandoutId = new Guid(reader["pat_educ_doc_uniq_id"].ToString());
                data.FileName = reader["file_name"].ToString();
                data.Data = reader["doc_data"].IsNull ? null : (byte[])reader["doc_data"].Value;
                return data;
            }
        }

        /// <summary>Saves a handout's file in an encounter under a description; returns the new document id.</summary>
        public Guid AddDocument(string encounterId, string documentDesc, string handoutId, string fileName, int userId)
        {
            Guid documentId = Guid.NewGuid();
            string sql = "INSERT INTO patient_education (document_id, enc_id, document_desc, pat_educ_doc_uniq_id, file_name, doc_data, created_by, create_timestamp) "
                + "VALUES (@document_id, @enc_id, @document_desc, @pat_educ_doc_uniq_id, @file_name, @doc_data, @created_by, getdate())";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery(sql,
                    new SmartParam("@document_id", documentId.ToString()),
                    new SmartParam("@enc_id", encounterId),
                    new SmartParam("@document_desc", documentDesc),
                    new SmartParam("@pat_educ_doc_uniq_id", handoutId),
                    new SmartParam("@file_name", Path.GetFileName(fileName)),
                    new SmartParam("@doc_data", File.ReadAllBytes(fileName)),
                    new SmartParam("@created_by", userId));
            }
            return documentId;
        }
    }

    /// <summary>Opens saved handouts as files: those held in the database are written under CachePath.</summary>
    public class PatientEducationDataFileHelper
    {
        /// <summary>The folder the handouts held in the database are written to.</summary>
        public string CachePath
        {
            get { return Path.Combine(Path.GetTempPath(), "PatientEducation") + Path.DirectorySeparatorChar; }
        }

        /// <summary>The file last opened.</summary>
        public FileInfo FileInfo { get; private set; }

        /// <summary>Opens a handout whose file stands on disk.</summary>
        public void OpenExisting(PatientEducationData data)
        {
            FileInfo = new FileInfo(data.FileName);
            if (!FileInfo.Exists)
                throw new FileNotFoundException("The patient education document file was not found.", data.FileName);
        }

        /// <summary>Writes a handout held in the database to workFile, then to its own name under CachePath, and opens that.</summary>
        public void OpenNew(PatientEducationData data, string workFile)
        {
            File.WriteAllBytes(workFile, data.Data);
            Directory.CreateDirectory(CachePath);
            string name = string.IsNullOrEmpty(data.FileName) ? data.DocumentId.ToString() + ".htm" : Path.GetFileName(data.FileName);
            string target = Path.Combine(CachePath, data.DocumentId.ToString("N") + "_" + name);
            File.Copy(workFile, target, true);
            FileInfo = new FileInfo(target);
        }

        /// <summary>Lets the file go; with delete, a file under CachePath is removed too.</summary>
        public void Close(bool delete)
        {
            if (delete && FileInfo != null && FileInfo.FullName.StartsWith(CachePath) && FileInfo.Exists)
                FileInfo.Delete();
            FileInfo = null;
        }
    }
}
