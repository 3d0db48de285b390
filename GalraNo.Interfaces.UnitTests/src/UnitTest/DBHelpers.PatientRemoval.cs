/*
 * Deletes rows tied to one test person id across clinical, document, cardiac device, HIE,
 * encounter, appointment, interface cross-reference and person tables, so unit tests can start
 * from a clean database. The single method works in passes. For each parent table it first reads
 * the child keys stored for the person (documents, images, diagnoses, cases, devices, encounters,
 * appointments and so on) and deletes the rows that hang off each key. Only then does it delete
 * the parent rows by person id. Because keys are read before their parent rows are removed, moving
 * a parent delete above its matching select would leave the dependent rows behind. Other helpers
 * of this partial class handle relationships, lab orders, workflow tasks, documents and notes.
 */
namespace GalraNo.Interfaces.UnitTest
{
    #region using directives

    using System;

    using Configuration;

    using Data;

    using GalraNo.Core;

    #endregion

    /// <summary>
    /// DBHelpers same as TestHelpers, but only memebres used by the Data Layer and Business Logic Layer tests
    /// </summary>
    public partial class DBHelpers
    {
        /// <summary>
        /// The remove patient.
        /// </summary>
        /// <param name="db">
        /// The db.
        /// </param>
        /// <param name="id">
        /// The id.
        /// </param>
        public static void RemovePatient(DatabaseClient db, Guid id)
        {
            // Document ids are collected here, before patient_documents itself is deleted further
            // down. If that order were reversed, this query would return nothing and the archive,
            // binary and cross-reference rows would stay behind.
            string sql = "SELECT document_id FROM patient_documents WHERE person_id = @personID";

            // The table is disposed at the end of the using block. When the person has no
            // documents, Count is zero and the loop body never runs.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    // Each row's document_id is read as a Guid through NGValue. It is reused as
                    // the key for three child tables: the interface cross-reference, the stored
                    // binary content and the archive copy.
                    Guid documentID = ((NGValue)data[i]["document_id"]).GetSysGuid();

                    db.ExecuteNonQuery("DELETE FROM intrf_doc_xref WHERE internal_rec_id = @DocID", new SmartParam("@DocID", documentID));
                    // Binary content for documents lives in binarydatadoc, keyed by binaryid,
                    // which holds the same Guid as the document id.
                    db.ExecuteNonQuery("DELETE FROM binarydatadoc WHERE binaryid = @DocID", new SmartParam("@DocID", documentID));
                    db.ExecuteNonQuery("DELETE FROM patient_documents_archive WHERE document_id = @DocID", new SmartParam("@DocID", documentID));
                }
            }

            // Images follow the same pattern: ids are read before patient_images is deleted below,
            // and each id clears its cross-reference row and its binarydataimg row.
            sql = "SELECT image_id FROM patient_images WHERE person_id = @personID";

            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    Guid documentID = ((NGValue)data[i]["image_id"]).GetSysGuid();

                    db.ExecuteNonQuery("DELETE FROM intrf_doc_xref WHERE internal_rec_id = @DocID", new SmartParam("@DocID", documentID));
                    // Image binaries use a separate table from document binaries, but the key is
                    // again the image id itself.
                    db.ExecuteNonQuery("DELETE FROM binarydataimg WHERE binaryid = @DocID", new SmartParam("@DocID", documentID));
                }
            }

            // These are person-level deletes that need no child key. When the person has no rows
            // in a table, the statement simply affects zero rows.
            db.ExecuteNonQuery("DELETE FROM ORDER_ WHERE PERSON_ID = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM order_management_data_ WHERE PERSON_ID = PID", new SmartParam("PID", id));

            db.ExecuteNonQuery("DELETE FROM vital_signs_ WHERE PERSON_ID = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient_documents WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient_images WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM view_history WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM Social_HX_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM histories_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM advance_directives_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM person_payer WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient_status WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM person_ud  WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient_education WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM clinical_guidelines_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM person_external_xref WHERE person_id = PID", new SmartParam("PID", id));

            //// Diagnosis
            sql = "SELECT uniq_id FROM patient_diagnosis WHERE person_id = @personID";
            // Diagnosis ids are read here, before the encounter pass below deletes
            // patient_diagnosis rows by enc_id. They are passed as strings through GetString
            // rather than as Guids.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery(
                        "DELETE FROM intrf_pat_diagnosis_xref WHERE internal_rec_id = @UniqID", new SmartParam("@UniqID", ((NGValue)data[i]["uniq_id"]).GetString()));
                }
            }

            ////Medication
            sql = "SELECT uniq_id FROM patient_medication WHERE person_id = @personID";
            // As with diagnoses, medication uniq_id values must be gathered before the encounter
            // pass removes patient_medication rows.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery(
                        "DELETE FROM intrf_patmed_xref WHERE internal_rec_id = @UniqID", new SmartParam("@UniqID", ((NGValue)data[i]["uniq_id"]).GetString()));
                }
            }

            //// Allergy
            sql = "SELECT uniq_id FROM patient_allergy WHERE person_id = @personID";
            // Allergy cross-references are cleared now. The allergy ids are read again later for
            // reactions, and both reads must come before the encounter pass that deletes
            // patient_allergy rows.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery(
                        "DELETE FROM intrf_pat_allergy_xref WHERE internal_rec_id = @UniqID", new SmartParam("@UniqID", ((NGValue)data[i]["uniq_id"]).GetString()));
                }
            }

            //// Case
            sql = "SELECT casemgt_case_id FROM patient_case WHERE person_id = @personID";
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    // The case id is read once as a string and reused for the case cross-reference
                    // and for the case template rows of that case.
                    string caseId = ((NGValue)data[i]["casemgt_case_id"]).GetString();
                    db.ExecuteNonQuery("DELETE FROM intrf_case_xref WHERE internal_rec_id = @UniqID", new SmartParam("@UniqID", caseId));
                    db.ExecuteNonQuery("Delete From Unittest_Case_Mgt_Template_  where casemgt_case_id=@UniqID", new SmartParam("@UniqID", caseId));
                }

                // This runs once after the loop, even when the person has no cases. It removes
                // case cross-references by a fixed external id rather than by any value derived
                // from the person.
                db.ExecuteNonQuery("DELETE FROM intrf_case_xref WHERE external_rec_id = @extID", new SmartParam("@extID", "2343"));
            }

            ////Cardiac device
            sql = "SELECT device_id FROM card_deviceinformation_ WHERE person_id = @personID";
            // Device ids are read before card_deviceinformation_ is deleted below, so their
            // interface cross-references can still be found. Each id is passed as a Guid.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery(
                        "DELETE FROM intrf_cardiacdevice_xref WHERE internal_rec_id = @device_id",
                        new SmartParam("@device_id", ((NGValue)data[i]["device_id"]).GetSysGuid()));
                }
            }

            sql = "SELECT interrogation_id FROM card_deviceinterrogation_  WHERE person_id = @personID";
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    // Interrogation ids, read as Guids, clear the interrogation cross-reference
                    // before card_deviceinterrogation_ is deleted below.
                    db.ExecuteNonQuery(
                        "DELETE FROM intrf_interrogation_xref  WHERE internal_rec_id = @interrogation_id",
                        new SmartParam("@interrogation_id", ((NGValue)data[i]["interrogation_id"]).GetSysGuid()));
                }
            }

            // With the device and interrogation cross-references gone, the cardiac device tables
            // are emptied for the person by person id.
            db.ExecuteNonQuery("DELETE FROM card_devicehome_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_deviceinformation_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_deviceinterrogation_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_deviceleadobs_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicethresholds_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_deviceicdepisodes_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicebradyleadobs_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicetachyzones_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicetachyshock_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicetachyzatp_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM card_devicenote_ WHERE person_id = PID", new SmartParam("PID", id));

            // Cardiac vital signs, vital signs and tobacco-use history rows for the person are
            // removed directly by person id.
            db.ExecuteNonQuery("DELETE FROM CARD_VitalSigns_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM vital_signs_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM soc_hx_tob_use_ WHERE person_id = PID", new SmartParam("PID", id));

            //// HIE
            sql = "SELECT document_id FROM hie_document WHERE person_id = @personID";
            // HIE document ids come from hie_document before it is deleted after the loop. Each id
            // clears its cross-reference row, passed as a Guid.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery("DELETE FROM intrf_hie_document_xref WHERE internal_rec_id = @documentID", new SmartParam("@documentID", ((NGValue)data[i]["document_id"]).GetSysGuid()));
                }
            }

            // This follows the loop above so that hie_document ids were still available while
            // their cross-references were cleared.
            db.ExecuteNonQuery("DELETE FROM hie_document WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM hie_history WHERE person_id = PID", new SmartParam("PID", id));

            // Submission set ids are read the same way and must be read before the hie_sub_set
            // delete that follows the loop.
            sql = "SELECT uniq_id FROM hie_sub_set WHERE person_id = @personID";
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery("DELETE FROM intrf_hie_sub_set_xref WHERE internal_rec_id = @submissionSetID", new SmartParam("@submissionSetID", ((NGValue)data[i]["uniq_id"]).GetSysGuid()));
                }
            }

            // Submission sets are deleted only after their cross-reference rows.
            db.ExecuteNonQuery("DELETE FROM hie_sub_set WHERE person_id = PID", new SmartParam("PID", id));

            //// Allergy
            sql = "SELECT uniq_id FROM patient_allergy WHERE person_id = @personID";
            // Allergy ids are read again to remove their reaction rows, keyed by
            // patient_allergy_id. This must happen before the encounter loop below deletes
            // patient_allergy rows.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery("DELETE FROM patient_allergy_reactions WHERE patient_allergy_id = @patientAllergyId", new SmartParam("@patientAllergyId", ((NGValue)data[i]["uniq_id"]).GetSysGuid()));
                }
            }

            ////Encounter, which deletes everything depending on encounter
            sql = "SELECT enc_id FROM patient_encounter WHERE person_id = @personID";
            // For each encounter, rows keyed by its id are deleted: payers, medications, allergies
            // and diagnoses recorded on it, notes, procedures, audit, to-do entries, ICD mapping
            // and the encounter cross-reference. patient_encounter itself is deleted later by
            // person id.
            using (SmartDataTable encounters = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < encounters.Count; i++)
                {
                    // Each enc_id is read as a Guid once and reused for every delete in the
                    // iteration.
                    Guid encounterID = ((NGValue)encounters[i]["enc_id"]).GetSysGuid();

                    db.ExecuteNonQuery("DELETE FROM encounter_payer WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM patient_medication WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM patient_allergy WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM patient_diagnosis WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM encounter_notes WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM encounter_diags WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM patient_procedure WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM intrf_enc_xref WHERE internal_rec_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM template_audit WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM encounters_ud_specific WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    // user_todo_list links to the encounter through pat_enc_id rather than enc_id.
                    db.ExecuteNonQuery("DELETE FROM user_todo_list WHERE pat_enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                    db.ExecuteNonQuery("DELETE FROM enc_icd_mapping WHERE enc_id = @EncounterID", new SmartParam("@EncounterID", encounterID));
                }
            }

            sql = "SELECT appt_id FROM appointments WHERE person_id = @personID";
            // For each appointment, its members and diagnoses go first, then the appointment row,
            // then its cross-reference and batch export entry. All are keyed by the same
            // appointment Guid.
            using (SmartDataTable appointments = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < appointments.Count; i++)
                {
                    Guid apptID = ((NGValue)appointments[i]["appt_id"]).GetSysGuid();

                    db.ExecuteNonQuery("DELETE FROM appointment_members WHERE appt_id = @ApptID", new SmartParam("@ApptID", apptID));
                    db.ExecuteNonQuery("DELETE FROM appointment_diags WHERE appt_id = @ApptID", new SmartParam("@ApptID", apptID));
                    // The appointment row is deleted after its member and diagnosis rows, using
                    // the id already read from the loaded table.
                    db.ExecuteNonQuery("DELETE FROM appointments WHERE appt_id = @ApptID", new SmartParam("@ApptID", apptID));
                    db.ExecuteNonQuery("DELETE FROM intrf_appt_xref WHERE internal_rec_id = @ApptID", new SmartParam("@ApptID", apptID));
                    db.ExecuteNonQuery("DELETE FROM intrf_batch_export WHERE exp_id = @ApptID", new SmartParam("@ApptID", apptID));
                }
            }

            // This is called with the same connection and id before the statement below, which
            // handles rows where this person is the related_person_id.
            DeleteAllRelationshipsForPerson(db, id);
            
            // Removes relationship rows where this person is the related side, complementing the
            // preceding call.
            db.ExecuteNonQuery("DELETE FROM person_relationship WHERE related_person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM person_payers_pat_pol_nbrs WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM authorizations WHERE person_id = PID", new SmartParam("PID", id));
            // Encounters are deleted only now, after the loop above has removed the rows keyed by
            // their enc_id.
            db.ExecuteNonQuery("DELETE FROM patient_encounter WHERE person_id = PID", new SmartParam("PID", id));

            db.ExecuteNonQuery("DELETE FROM person_payer WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM ext_charge_holding_tank WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM family_hx_dtl_ WHERE person_id = PID", new SmartParam("PID", id));

            db.ExecuteNonQuery("DELETE FROM patient_case WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM intrf_queue WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM patient_ WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM intrf_message_log WHERE person_id = PID", new SmartParam("PID", id));

            ////Person
            db.ExecuteNonQuery("DELETE FROM person WHERE person_id = PID", new SmartParam("PID", id));

            ////Person related
            db.ExecuteNonQuery("DELETE FROM person_association_xref WHERE person_id = PID", new SmartParam("PID", id));
            // The remaining person-linked rows are removed by person id.
            db.ExecuteNonQuery("DELETE FROM person_employers WHERE person_id = PID", new SmartParam("PID", id));
            db.ExecuteNonQuery("DELETE FROM person_race_xref WHERE person_id = PID", new SmartParam("PID", id));

            //// Related to 'Hippa' problem in the Business layer unit tests 
            ////Returns Hippa_Problem when problems remain in this table
            db.ExecuteNonQuery("DELETE FROM patient_problems WHERE person_id = PID", new SmartParam("PID", id));
            // Imported immunizations are cleared by person id like the other person-level tables.
            db.ExecuteNonQuery("DELETE FROM imported_immunizations  WHERE person_id = PID", new SmartParam("PID", id));
            // Lab orders are removed by Helpers.LabUfoNum rather than by the person id, so this
            // clears that lab order whether or not it belongs to this person.
            RemoveLabOrderWithItsResults(db, Helpers.LabUfoNum);

            ////Imagenet
            db.ExecuteNonQuery("DELETE FROM master_im_ WHERE person_id = PID", new SmartParam("PID", id));

            ////Hopi
            db.ExecuteNonQuery("DELETE FROM hopi_ WHERE person_id = PID", new SmartParam("PID", id));

            ////PACs
            db.ExecuteNonQuery("DELETE FROM pacs_ WHERE person_id = @person_id", new SmartParam("@person_id", id));

            ////PACsEx
            db.ExecuteNonQuery("DELETE FROM pacsEx_ WHERE person_id = @person_id", new SmartParam("@person_id", id));

            ////medical Summary export
            db.ExecuteNonQuery("DELETE FROM medical_summary_export WHERE person_id = @person_id", new SmartParam("@person_id", id));

            //// Patearn
            ////Consent
            db.ExecuteNonQuery("DELETE FROM hie_consent WHERE person_id = @person_id", new SmartParam("@person_id", id));

            //// Histnap
            ////booked appointment
            db.ExecuteNonQuery("DELETE FROM pat_apt_hist WHERE person_id = @person_id", new SmartParam("@person_id", id));

            //// Charjunc
            db.ExecuteNonQuery("DELETE FROM intrf_charge_xref WHERE external_rec_id = @last_name", new SmartParam("@last_name", Helpers.LastName));

            //// HIE Document
            sql = "SELECT document_id FROM hie_document WHERE person_id = @personID";
            // hie_document is read a second time, this time with ids passed as strings. Any rows
            // still present are cleared from the cross-reference and then from hie_document by the
            // delete that follows.
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    db.ExecuteNonQuery("DELETE FROM intrf_hie_document_xref WHERE internal_rec_id = @UniqID", new SmartParam("@UniqID", ((NGValue)data[i]["document_id"]).GetString()));
                }
            }

            // Runs even when the loop found nothing; it then affects zero rows.
            db.ExecuteNonQuery("DELETE FROM hie_document WHERE person_id = @person_id", new SmartParam("@person_id", id));

            //// HIE Registration
            db.ExecuteNonQuery("DELETE FROM hie_doc_registration WHERE person_id = @person_id", new SmartParam("@person_id", id));

            // Support role ids are read so their cross-reference rows can be deleted before the
            // person_support_role rows. Those are removed inside the same using block, after the
            // loop.
            sql = "SELECT support_role_id FROM person_support_role WHERE person_id = @personID";
            using (SmartDataTable data = new SmartDataTable(sql, db, new SmartParam("@personID", id)))
            {
                for (int i = 0; i < data.Count; i++)
                {
                    // Read as a Guid, unlike the string keys used for the diagnosis, medication
                    // and allergy cross-references.
                    Guid supportRoleID = ((NGValue)data[i]["support_role_id"]).GetSysGuid();

                    ////PERSON SUPPORT ROLE XREF
                    db.ExecuteNonQuery("DELETE FROM person_supp_role_xref WHERE support_role_id = @supportRoleId", new SmartParam("@supportRoleId", supportRoleID));
                }

                ////PERSON SUPPORT ROLE
                db.ExecuteNonQuery("DELETE FROM person_support_role WHERE person_id = @personID", new SmartParam("@personID", id));
            }

            //// Related to 'Attachment' problem in the Business layer unit tests 
            ////Deletes Attachment problem when problems remain in this table
            db.ExecuteNonQuery("DELETE FROM order_attachment WHERE person_id = @personID", new SmartParam("@personID", id));

            ////Removes work flow tasks for the patient id passed
            RemoveWorkflowTasks(db, "Unit Test");

            ////Related to 'EPMDocument' problem in the Business layer unit tests 
            ////Deletes EPMDocument problem when problems remain in this table
            RemoveEPMDocument(db, id);

            ////Clean notes related to patient
            CleanPatientNote(db, id);
        }
    }
}
