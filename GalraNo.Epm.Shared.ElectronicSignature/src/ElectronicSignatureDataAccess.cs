/*
 * Handles the database side of saving a signature: it reads the guarantor's name for an encounter
 * and inserts a row into signatures. It takes no arguments for the insert; instead it reads the
 * engine's public fields for the byte array, encounter id and user id. patientName is filled by
 * GetPatientName and read by WriteSignatureBlobToDatabase, so the lookup has to run first or the
 * insert binds whatever the field already holds. Failures in the write are caught and reported in
 * a message box, and nothing is rethrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Epm.Shared.ElectronicSignature
{
    public class ElectronicSignatureDataAccess : IElectronicSignatureDataAccess
    {

        private readonly ElectronicSignatureCaptureEngine _eSignatureCaptureEngine;
        /// <summary>
        /// Kept between calls on this instance. A skipped lookup or a query that returns no rows
        /// leaves the previous value, which is null on a fresh instance.
        /// </summary>
        private string patientName;

        public ElectronicSignatureDataAccess(ElectronicSignatureCaptureEngine eSignatureCaptureEngineEngine)
        {
            _eSignatureCaptureEngine = eSignatureCaptureEngineEngine;
        }

       public void WriteSignatureBlobToDatabase()
        {
            

            try
            {
                var database = new DatabaseClient(InstanceMgr.ProcessInstance);
                // If ExecuteNonQuery throws, CommitSmartTransaction is skipped and the catch only
                // shows a message.
                database.BeginSmartTransaction();
                // The same user id is bound twice so that it fills both created_by and
                // modified_by.
                List<SmartParam> sqlParameterList = new List<SmartParam>
                                                    {
                                                        new SmartParam("@signaturedata",_eSignatureCaptureEngine.signatureByteArray),
                                                        new SmartParam("@encounterID",_eSignatureCaptureEngine._encounterId),
                                                        new SmartParam("@personName",patientName),
                                                        new SmartParam("@userID",_eSignatureCaptureEngine._userId),
                                                        new SmartParam("@user2ID",_eSignatureCaptureEngine._userId)
                                                       
                                                    };

                // The encounter id goes into doc_id, the looked-up name into signer, and the BMP
                // bytes into signature_image. base64_blob and delete_ind get the literals '0' and
                // 'N', and the id and both timestamps are generated by the server.
                database.ExecuteNonQuery(@"insert into signatures
                                    (       [uniq_id]
                                           ,[doc_id]
                                           ,[signer]
                                           ,[base64_blob]
                                           ,[delete_ind]
                                           ,[created_by]
                                           ,[modified_by]
                                           ,[create_timestamp]
                                           ,[modify_timestamp]
                                           ,[signature_image]
                                    )
                                    Values
                                    (
                                            newid()
                                            ,@encounterID
                                            ,@personName
                                            ,'0'
                                            ,'N'
                                            ,@userID
                                            ,@user2ID
                                            ,GETDATE()
                                            ,GETDATE()
                                            ,@signaturedata
                                    )", sqlParameterList.ToArray());

                database.CommitSmartTransaction();

                // The message is built from patientName as it stands, so a null name produces a
                // message that begins with "'s".
                MessageBox.Show(patientName + "'s signature was succesfully captured and saved.","GalraNo");
            }
            catch
            {
                MessageBox.Show("Something went wrong, No Signature was Captured");
            }
       }

        /// <summary>
        /// Reads the guarantor's name for the visit. encounter_ID only decides whether the lookup
        /// runs; the value bound is the engine's _encounterId.
        /// </summary>
        public string GetPatientName(string encounter_ID)
    {
        string temp = _eSignatureCaptureEngine._encounterId;

        var connection = new DatabaseClient(InstanceMgr.ProcessInstance);
        // Only the fixed subquery text is appended; the encounter id itself is passed as the
        // @encounterID parameter.
        string SQL = "select (first_name + ' ' + last_name) as person_name from person where person_id = ";
        var parameters = new List<SmartParam>();

        //if encounter_ID is not empty or null, query person_id from patient_encounter using guar_id
       
            if (!String.IsNullOrEmpty(encounter_ID))
            {
                SQL = SQL + "(select guar_id from patient_encounter where enc_id = @encounterID)";
                parameters.Add(new SmartParam("@encounterID", temp));
            }
            else
            {
                // An empty or null argument skips the query and returns the cached name unchanged.
                return patientName;
            }
       
        
        using (var read = new SmartDataReader(SQL, connection, parameters.ToArray()))
        {
            // If several rows come back, the last one read wins. If none come back, patientName
            // keeps its earlier value.
            while (read.Read())
            {
                patientName = ((NGValue)read["person_name"]).GetString();
            }
        }
       return patientName;  
    }
    }
}
