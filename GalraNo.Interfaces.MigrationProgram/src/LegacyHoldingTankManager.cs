/*
 * Counts and lists pending holding-tank records in one legacy database, grouped as documents,
 * images, medications and lab results. Each category is filled lazily the first time its property
 * is read. Each fill opens its own DatabaseClient from the stored client's data source name and
 * credentials, runs one query and disposes the connection. After that the cached list is returned
 * until a setter replaces it.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Data.GenericProvider;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Interfaces.MigrationProgram
{
    public class LegacyHoldingTankManager
    {
        private List<String> medicationIds;
        private List<String> documentIds;
        private List<String> imageIds;
        private List<LegacyLabHTId> labIds;
        /// <summary>
        /// Used only as a source of connection details; the queries run on separate short-lived
        /// clients.
        /// </summary>
        private DatabaseClient dbClient;

        public LegacyHoldingTankManager(DatabaseClient databaseClient)
        {
            dbClient = databaseClient;
        }

        public DatabaseClient DBClient
        {
            get { return dbClient; }
            set { dbClient = value; }
        }

        /// <summary>
        /// The first read runs the query and later reads return the cached list. Setting null
        /// forces a fresh query on the next read.
        /// </summary>
        public List<String> MedicationIds
        {
            get
            {
                if (medicationIds == null)
                    FillMedicationIds();

                return medicationIds;
            }
            set
            {
                medicationIds = value;
            }
        }

        public List<String> DocumentIds
        {
            get
            {
                if (documentIds == null)
                    FillDocumentIds();

                return documentIds;
            }
            set
            {
                documentIds = value;
            }
        }

        public List<String> ImageIds
        {
            get
            {
                if (imageIds == null)
                    FillImageIds();

                return imageIds;
            }
            set
            {
                imageIds = value;
            }
        }

        public List<LegacyLabHTId> LabIds
        {
            get
            {
                if (labIds == null)
                    FillLabIds();

                return labIds;
            }
            set
            {
                labIds = value;
            }
        }

        private void FillMedicationIds()
        {
            medicationIds = new List<string>();
            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance, dbClient.DataSourceName, dbClient.NGUserName, dbClient.NGPassword))
            {
                // Rows in format MED or DSP count as medications.
                String query = "SELECT id FROM doc_holding_tank WHERE (file_format = 'MED' OR file_format = 'DSP') ";

                SmartDataTable sdt = new SmartDataTable(query, dc);
                for (int i = 0; i < sdt.Count; i++)
                {
                    SmartRow sr = sdt[i];
                    medicationIds.Add(sr["id"].GetString());
                }
            }
        }

        private void FillDocumentIds()
        {
            documentIds = new List<string>();
            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance, dbClient.DataSourceName, dbClient.NGUserName, dbClient.NGPassword))
            {
                String query = "SELECT id FROM doc_holding_tank WHERE ";
                // Text-like formats (ASC, DOC, WRD, RTF, URL, TXML) count as documents.
                query += "(file_format ='ASC' OR file_format = 'DOC' OR file_format = 'WRD' OR file_format = 'RTF' OR file_format = 'URL' OR file_format = 'TXML') ";

                SmartDataTable sdt = new SmartDataTable(query, dc);
                for (int i = 0; i < sdt.Count; i++)
                {
                    SmartRow sr = sdt[i];
                    documentIds.Add(sr["id"].GetString());
                }
            }
        }

        private void FillImageIds()
        {
            imageIds = new List<string>();
            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance, dbClient.DataSourceName, dbClient.NGUserName, dbClient.NGPassword))
            {
                String query = "SELECT id FROM doc_holding_tank WHERE ";
                // Rows in GIF, BMP, JPEG, TIFF or PDF format count as images.
                query += "(file_format ='GIF' OR file_format = 'BMP' OR file_format = 'JPEG' OR file_format = 'TIFF' OR file_format = 'PDF') ";

                SmartDataTable sdt = new SmartDataTable(query, dc);
                for (int i = 0; i < sdt.Count; i++)
                {
                    SmartRow sr = sdt[i];
                    imageIds.Add(sr["id"].GetString());
                }
            }

        }

        private void FillLabIds()
        {
            labIds = new List<LegacyLabHTId>();
            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance, dbClient.DataSourceName, dbClient.NGUserName, dbClient.NGPassword))
            {
                // Distinct gives one entry per accession and patient pair rather than one per
                // result row.
                String query = "SELECT distinct prod_accession, unique_pat_num FROM lab_results_obr_i ";
                
                SmartDataTable sdt = new SmartDataTable(query, dc);
                for (int i = 0; i < sdt.Count; i++)
                {
                    SmartRow sr = sdt[i];
                    // The accession is kept as the raw NGValue while the patient number is
                    // converted to a string.
                    labIds.Add(new LegacyLabHTId(sr["prod_accession"], sr["unique_pat_num"].GetString()));
                }
            }
        }

        /// <summary>
        /// The first read can run all four queries. For example, 3 documents, 2 images, 0
        /// medications and 5 lab pairs give 10.
        /// </summary>
        public int NumberOfEntries
        {
            get
            {
                return DocumentIds.Count + ImageIds.Count + MedicationIds.Count + LabIds.Count;
            }
        }
    }

    /// <summary>
    /// Identifies one legacy lab entry by its accession value and patient number.
    /// </summary>
    public class LegacyLabHTId
    {
        /// <summary>
        /// These defaults apply only until the constructor overwrites both fields.
        /// </summary>
        NGValue prodAccession = new NGValue();
        String uniquePatNum = "";

        public LegacyLabHTId(NGValue theProdAccession, String theUniquePatNum)
        {
            prodAccession = theProdAccession;
            uniquePatNum = theUniquePatNum;
        }

        public NGValue ProdAccession
        {
            get
            {
                return prodAccession;
            }
            set
            {
                prodAccession = value;
            }
        }

        public String UniquePatNum
        {
            get
            {
                return uniquePatNum;
            }
            set
            {
                uniquePatNum = value;
            }
        }
    }
}
