/*
 * Static test helpers that seed the database with prescriptions, e-prescribing export messages,
 * audit rows, drug cross-references, vital signs, social history with tobacco templates, insurance
 * with authorization and encounter coverage, person relationships and appointments. Most helpers
 * open a DatabaseClient for the call, create an entity with the collection's New, fill it with
 * fixed values, add it to the collection and commit it through that client. The rest insert rows
 * directly with parameterized SQL. Returned ids feed later helpers: a medication id can go to
 * AddNewRx or CancelMedication, and the message id they return can go to AddPrescriptionAudit.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Creates and commits one medication for the given person and encounter, with fixed codes,
        /// quantity, refills and instructions, and returns the UniqId it assigned.
        /// </summary>
        public static Guid AddMedication4(AgentInfo agentInfo, string lastName, Guid personId, Guid encounterId)
        {
            // The client only lives for this call; the collection commits through it, so Commit
            // must run inside this using block.
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // New only creates the record; it is not saved until AddToCollection and Commit
                // below.
                MedicationCollection medications = new MedicationCollection(agentInfo);
                Medication med = medications.New();
                med.UniqId = Guid.NewGuid();
                med.CreatedBy = 0;
                med.ModifiedBy = 0;
                med.EnterpriseId = "00001";
                med.PracticeId = "0001";
                med.PersonId = personId;
                med.EncID = encounterId;
                med.NDCId = "65197000101";
                med.ProviderId = ProviderId;
                med.StartDate = "20070620";
                // The stop date is computed from today so it stays seven days ahead whenever the
                // test runs, formatted as an eight-digit yyyyMMdd string like StartDate.
                med.DateStopped = DateTime.Today.AddDays(7).ToString("yyyyMMdd");
                med.RXQuantity = "25";
                med.RXRefills = "3";
                med.GenericOKInd = "N";
                med.SelectedGenericInd = "N";
                med.DispenseAsWrittenInd = "Y";
                med.PrescribedElseInd = "N";
                med.PrintSpanishInd = "N";
                med.PrnInd = "N";
                med.PrivacyInd = "N";
                med.AutoCalcInd = "N";
                med.POEOSTRID = "8586";
                med.SigDesc = "take 1 capsule (10MG)  by ORAL route  every 8 hours";
                med.RXComment = "Please take capsule after having food";
                med.Instructions = "provider instructions";

                // The record must be added to the collection before Commit, or Commit has nothing
                // of it to write.
                medications.AddToCollection(med);
                medications.Commit(client);
                // The id was set above with Guid.NewGuid, so the caller gets the same key the row
                // was saved under.
                return med.UniqId;
            }
        }

        /// <summary>
        /// Same pattern as AddMedication4, but for a second fixed drug code with a fixed start and
        /// stop date and a split-dose sig. The created and modified timestamps are set explicitly
        /// to the current time.
        /// </summary>
        public static Guid AddMedicationInjection(AgentInfo agentInfo, string lastName, Guid personID, Guid encounterID)
        {
            // The client is built directly from DBInfo's DSN, login and password with its own
            // InstanceMgr, not through CreateDBHelpersDatabaseClient.
            using (DatabaseClient client = new DatabaseClient(new InstanceMgr("DBHelpers"),
                                                              DBInfo.Instance.DSN, 
                                                              DBInfo.Instance.Login,
                                                              DBInfo.Instance.Password))
            {
                MedicationCollection medications = new MedicationCollection(agentInfo);
                Medication med = medications.New();
                med.UniqId = Guid.NewGuid();
                med.CreatedBy = 0;
                med.CreateTimeStamp = DateTime.Now;
                med.ModifiedBy = 0;
                med.ModifyTimeStamp = DateTime.Now;
                med.EnterpriseId = "00001";
                med.PracticeId = "0001";
                med.PersonId = personID;
                med.EncID = encounterID;
                med.NDCId = "00002821501";
                med.ProviderId = ProviderId;
                med.StartDate = "20080620";
                med.DateStopped = "20080621";
                med.RXQuantity = "1";
                med.RXRefills = "1";
                med.GenericOKInd = "N";
                med.SelectedGenericInd = "N";
                med.DispenseAsWrittenInd = "Y";
                med.PrescribedElseInd = "N";
                med.PrintSpanishInd = "N";
                med.PrnInd = "N";
                med.PrivacyInd = "N";
                med.AutoCalcInd = "N";
                med.SigDesc = "30 U q AM, 28 U q PM";

                medications.AddToCollection(med);
                medications.Commit(client);
                return med.UniqId;
            }
        }

        /// <summary>
        /// Queues a NewRx message for the given medication in the outgoing e-prescribing table and
        /// returns the new message id, which can be passed to AddPrescriptionAudit as the export
        /// id.
        /// </summary>
        public static Guid AddNewRx(AgentInfo agentInfo, string lastName, Guid medicationID)
        {
            // The id is generated before the client opens so the same value is both inserted and
            // returned.
            Guid messageID = Guid.NewGuid();
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The placeholders in the library template are replaced with the medication id
                // written as 32 hex digits with its hyphens stripped, and with the caller's last
                // name.
                string message = HL7MessageLibrary.NewRx.Replace("{{RxReference}}", medicationID.ToString().Replace("-", String.Empty)).Replace("{{lastName}}", lastName);
                // Timestamps come from the server's getdate(), and the row starts with a sent
                // count of zero and the status literal 'P'.
                client.ExecuteNonQuery(@"
                    INSERT INTO erx_msg_export ( 
                        message_id,
                        message_type,
                        status,
                        sent_count, 
                        message,
                        created_by,
                        modified_by,
                        create_timestamp,
                        modify_timestamp,
                        destination_type_id)
                    VALUES (
                        @msg_id,
                        'NewRx',
                        'P',
                        0,
                        @message,
                        0,
                        0,
                        getdate(),
                        getdate(),
                        2)",
                            new SmartParam("@msg_id", messageID),
                            new SmartParam("@message", message));
            }
            return messageID;
        }

        /// <summary>
        /// Same as AddNewRx, but the message is a CancelRx built from its own template and the row
        /// is typed 'CancelRx'.
        /// </summary>
        public static Guid CancelMedication(AgentInfo agentInfo, string lastName, Guid medicationID)
        {
            Guid messageID = Guid.NewGuid();
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // Unlike AddNewRx, the medication id is placed in the template in its default
                // 36-character hyphenated form.
                string message = HL7MessageLibrary.CancelRx.Replace("{{RxReference}}", medicationID.ToString()).Replace("{{lastName}}", lastName);
                client.ExecuteNonQuery(@"
                    INSERT INTO erx_msg_export ( 
                        message_id,
                        message_type,
                        status,
                        sent_count, 
                        message,
                        created_by,
                        modified_by,
                        create_timestamp,
                        modify_timestamp,
                        destination_type_id)
                    VALUES (
                        @msg_id,
                        'CancelRx',
                        'P',
                        0,
                        @message,
                        0,
                        0,
                        getdate(),
                        getdate(),
                        2)",
                            new SmartParam("@msg_id", messageID),
                            new SmartParam("@message", message));
            }
            return messageID;
        }

        /// <summary>
        /// Registers a drug cross-reference job for the given drug value and trace number, then
        /// commits the queued jobs.
        /// </summary>
        public static void AddMedicationXref(AgentInfo agentInfo, string drugGuid, string traceNum)
        {
            // AddJob only queues the job on the agent's CrossReferenceManager; nothing is written
            // until CommitJobs runs.
            agentInfo.CrossReferenceManager.AddJob(new NGValue(drugGuid), traceNum, CrossReferenceManager.CrossReferenceType.Drug);
            // This helper uses a client from agentInfo.CreateDBClient rather than
            // CreateDBHelpersDatabaseClient.
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.CommitJobs(client);
            }
        }

        /// <summary>
        /// Inserts one 'NEWRX' message into the second export table and returns its new id.
        /// </summary>
        public static Guid AddSurescriptsMsgExport(AgentInfo agentInfo)
        {
            Guid messageID = Guid.NewGuid();
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                string sql = @"
                    insert into surescripts_msg_export (
						message_id,
						message_type,
						status,
						sent_count,
						message,
						created_by,
						modified_by,
                        create_timestamp,						
						modify_timestamp)
					values ( 
						@messageID,
						'NEWRX',
						'I',
						0,
						@messageText,
                        0,
                        0,
                        getdate(),
                        getdate())";
                // The NewRx template is stored as is, without the placeholder replacement that
                // AddNewRx performs, so it is not tied to any medication or last name.
                client.ExecuteNonQuery(sql,
                    new SmartParam("@messageID", messageID),
                    new SmartParam("@messageText", HL7MessageLibrary.NewRx));
            }

            return messageID;
        }

        /// <summary>
        /// Adds one prescription audit row linking the encounter and medication to an export
        /// message id, such as one returned by the insert helpers above.
        /// </summary>
        public static void AddPrescriptionAudit(AgentInfo agentInfo, Guid messageID, Guid encID, Guid medicationID)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // newid() makes both uniq_id and operation_id fresh on every call, so repeated
                // calls add separate rows rather than colliding.
                client.ExecuteNonQuery(
                    @"
                    insert into prescription_audit (
                        uniq_id,
                        operation_id,
                        enc_id,
                        medication_uniq_id,
                        operation_type,
                        created_by,
                        create_timestamp,
                        export_id) 
                    values (
                        newid(),
                        newid(),
                        @encID,
                        @medicationID,
                        'E',
                        0,
                        getdate(),
                        @messageID
                    )",
                    new SmartParam("@encID", encID),
                    new SmartParam("@medicationID", medicationID),
                    new SmartParam("@messageID", messageID));
            }
        }

        /// <summary>
        /// Creates a full vital-signs record for the person in the given encounter and returns its
        /// SeqNo.
        /// </summary>
        public static Guid AddVitalSign(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The encounter row is read first; the code takes row 0, so the encounter must
                // already exist in patient_encounter.
                SmartDataTable sdt = new SmartDataTable("SELECT * FROM patient_encounter WHERE enc_id = @encounterID", client,
                                                        new SmartParam("@encounterID", encounterID));

                Encounter encounter = new Encounter(agentInfo, sdt[0]);

                VitalSignsCollection vitalSignses = new VitalSignsCollection(agentInfo);
                VitalSigns vs = vitalSignses.New();
                vs.EnterpriseId = "00001";
                vs.PracticeId = "0001";
                vs.PersonId = personID;
                // EncId comes from the loaded encounter, not from the encounterID argument
                // directly.
                vs.EncId = encounter.EncId;
                vs.BPDiastolic = "120";
                vs.BPSystolic = "80";
                vs.VitalSignsDate = "20070608";
                vs.VitalSignsTime = "12:06 AM";
                vs.Comments = "The patient did not want to give all vital information";
                vs.BpCuffSize = "Adult";
                vs.BpTargetSiteCd = "Left Arm";
                vs.BpBodyPosition2 = "sitting";
                vs.TempC = "43";
                vs.TempF = "98.6";
                vs.TempTarget = "axillary";
                // Chained assignment: HeightIn gets the value and that same value is then copied
                // to the graph field, so both hold "72". The two lines after it work the same way.
                vs.HtInGraph = vs.HeightIn = "72";
                vs.HtCmGraph = vs.HeightCm = "900";
                vs.WtLbsGraph = vs.WeightLb = "150";
                vs.BMICalc = "32";
                vs.PulseRate = "70";
                vs.SpO2Dtl = "44";
                vs.SpO2TargetSite = "test";
                vs.RespiratoryRate = "26";
                vs.HeadCircumeferenceCm = "52";
                vs.BodySurfaceArea = "2.1234";
                vs.BmiPercent = 80;

                vitalSignses.AddToCollection(vs);
                vitalSignses.Commit(client);
                // SeqNo is never set in this helper, so the returned value is whatever the
                // collection's New or Commit gave the record.
                return vs.SeqNo;
            }
        }

        /// <summary>
        /// Same flow as AddVitalSign, but with a different date and time, a smaller set of
        /// measurements and a height body position.
        /// </summary>
        public static Guid AddVitalSign2(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable sdt = new SmartDataTable("SELECT * FROM patient_encounter WHERE enc_id = @encounterID", client,
                                                        new SmartParam("@encounterID", encounterID));

                Encounter encounter = new Encounter(agentInfo, sdt[0]);

                VitalSignsCollection vitalSignses = new VitalSignsCollection(agentInfo);
                VitalSigns vs = vitalSignses.New();
                vs.EnterpriseId = "00001";
                vs.PracticeId = "0001";
                vs.PersonId = personID;
                vs.EncId = encounter.EncId;
                vs.VitalSignsDate = "20070609";
                vs.VitalSignsTime = "02:46 PM";
                vs.BPDiastolic = "127";
                vs.BPSystolic = "88";
                vs.PulseRate = "79";
                vs.WtLbsGraph = "152";
                vs.HtCmGraph = "182";
                vs.HtBodyPosition = "lying";

                vitalSignses.AddToCollection(vs);
                vitalSignses.Commit(client);
                return vs.SeqNo;
            }
        }

        /// <summary>
        /// Same flow as AddVitalSign2, but the date and time strings come from the caller
        /// unchecked, so a test can store malformed values and see how they are handled.
        /// </summary>
        public static Guid AddVitalSignBadInformation(AgentInfo agentInfo, Guid personID, Guid encounterID, string date, string time)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                SmartDataTable sdt = new SmartDataTable("SELECT * FROM patient_encounter WHERE enc_id = @encounterID", client,
                                                        new SmartParam("@encounterID", encounterID));

                Encounter encounter = new Encounter(agentInfo, sdt[0]);
                
                VitalSignsCollection vitalSignses = new VitalSignsCollection(agentInfo);
                VitalSigns vs = vitalSignses.New();
                vs.EnterpriseId = "00001";
                vs.PracticeId = "0001";
                vs.PersonId = personID;
                vs.EncId = encounter.EncId;
                // No parsing or validation happens here; both strings reach the record exactly as
                // given.
                vs.VitalSignsDate = date;
                vs.VitalSignsTime = time;
                vs.BPDiastolic = "127";
                vs.BPSystolic = "88";
                vs.PulseRate = "79";
                vs.WtLbsGraph = "152";
                vs.HtCmGraph = "182";

                vitalSignses.AddToCollection(vs);
                vitalSignses.Commit(client);
                return vs.SeqNo;
            }
        }

        /// <summary>
        /// Adds a social-history record for the encounter, taking the pack count and smoking status
        /// from the arguments, then adds four tobacco_usage template rows for the same encounter.
        /// </summary>
        public static void AddSocialHistory(AgentInfo agentInfo, Guid encId, string amountPerDay, string packPerDay, CodingSystemCode code)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The encounter is loaded so that person, practice, enterprise and encounter ids
                // are copied from row 0. The encounter must exist, or indexing row 0 fails.
                EncounterCollection encounters = new EncounterCollection(agentInfo, encId, false);
                SocialHistoryCollection socialHistories = new SocialHistoryCollection(agentInfo, encId);
                SocialHistory socialHistory = socialHistories.New();
                socialHistory.PersonId = encounters[0].PersonId;
                socialHistory.PracticeId = encounters[0].PracticeId;
                socialHistory.EnterpriseId = encounters[0].EnterpriseId;
                socialHistory.EncId = encounters[0].EncId;
                socialHistory.AlcoholYes = "N";
                socialHistory.AlcoholType = "";
                socialHistory.AmountPerDay = "";
                socialHistory.AlcoholFrequency = "";
                socialHistory.CaffeineYes = "Y";
                socialHistory.CaffeineType = "Coffee";
                socialHistory.CaffeinePerDay = "5 cup";

                socialHistory.TobaccoYes = "Y";
                socialHistory.TobaccoType = "Cigarettes";


                // Only the pack count comes from the caller; the alcohol amount is left as an
                // empty string.
                socialHistory.PackPerDay = packPerDay;
                socialHistory.AdvanceDirectivesDNR = 1;
                socialHistory.AdvanceDirectivesLifeSupport = 0;
                // The display name and code come from the same CodingSystemCode, so the two values
                // stay consistent.
                socialHistory.SmokeStatus = code.DisplayName;
                socialHistory.SmokeStatusCode = code.Code;
                socialHistories.AddToCollection(socialHistory);
                // Social history is committed on its own, before any template rows are built; the
                // template commit below is a separate step.
                socialHistories.Commit(client);


                // The template collection is bound to the loaded encounter, and each
                // New("tobacco_usage") below creates a row of that template type.
                TemplateCollection templateCollection = new TemplateCollection(agentInfo, encounters[0]);
                Template template = templateCollection.New("tobacco_usage");
                template.EnterpriseID = "00001";
                template.PracticeID = "0001";
                template.PersonID = encounters[0].PersonId;
                template.EncounterID = encounters[0].EncId;
                template.SeqNo = Guid.NewGuid();
                // Template fields are set by name through the indexer; the unit count is stored as
                // an int while the other fields are strings.
                template["txt_units_per_day"] = 1;
                template["txt_tobacco_type"] = "Cigarette";
                template["txt_age_started"] = "20";
                template["txt_age_stopped"] = "25";
                template["txt_pack_years"] = "100";
                template["txt_yrs_used"] = "5";
                templateCollection.AddToCollection(template);

                // The second row sets only the tobacco type, so it is a sparse entry beside the
                // fully filled first one.
                template = templateCollection.New("tobacco_usage");
                template.EnterpriseID = "00001";
                template.PracticeID = "0001";
                template.PersonID = encounters[0].PersonId;
                template.EncounterID = encounters[0].EncId;
                template.SeqNo = Guid.NewGuid();
                template["txt_tobacco_type"] = "Cigar";
                templateCollection.AddToCollection(template);

                template = templateCollection.New("tobacco_usage");
                template.EnterpriseID = "00001";
                template.PracticeID = "0001";
                template.PersonID = encounters[0].PersonId;
                template.EncounterID = encounters[0].EncId;
                template.SeqNo = Guid.NewGuid();
                template["txt_units_per_day"] = 3;
                template["txt_tobacco_type"] = "Snuff";
                template["txt_age_started"] = "20";
                template["txt_age_stopped"] = "25";
                template["txt_pack_years"] = "100";
                template["txt_yrs_used"] = "5";
                templateCollection.AddToCollection(template);

                template = templateCollection.New("tobacco_usage");
                template.EnterpriseID = "00001";
                template.PracticeID = "0001";
                template.PersonID = encounters[0].PersonId;
                template.EncounterID = encounters[0].EncId;
                template.SeqNo = Guid.NewGuid();
                template["txt_tobacco_type"] = "Snuff";
                templateCollection.AddToCollection(template);

                // One Commit writes all four template rows added above.
                templateCollection.Commit(client);
            }
        }

        /// <summary>
        /// Shortest overload: uses COB "1" and a fixed payer id and name, then falls through the
        /// chain to the full overload with the default group number and the person as their own
        /// insured.
        /// </summary>
        public static Guid AddInsurance(AgentInfo agentInfo, Guid personID, Guid encounterID)
        {
            return AddInsurance(agentInfo, personID, encounterID, "1", "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna");   
        }

        /// <summary>
        /// Keeps the fixed payer id and name but takes the COB and a group value from the caller;
        /// that value becomes the group number in the seven-argument overload.
        /// </summary>
        public static Guid AddInsurance(AgentInfo agentInfo, Guid personID, Guid encounterID, string cob, string groupName)
        {
            return AddInsurance(agentInfo, personID, encounterID, cob, "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", "Cigna", groupName);
        }

        /// <summary>
        /// Takes COB, payer id and payer name, and supplies the fixed group number "12345FOO".
        /// </summary>
        public static Guid AddInsurance(AgentInfo agentInfo, Guid personID, Guid encounterID, string cob,  string payerId, string payerName)
        {
            return AddInsurance(agentInfo, personID, encounterID, cob, payerId, payerName, "12345FOO");
        }

        /// <summary>
        /// Makes the patient the insured person by passing personID twice.
        /// </summary>
        public static Guid AddInsurance(AgentInfo agentInfo, Guid personID, Guid encounterID, string cob, string payerId, string payerName, string groupNumber)
        {
            return AddInsurance(agentInfo, personID, personID, encounterID, cob, payerId, payerName, groupNumber);
        }

        /// <summary>
        /// Full overload: creates the person-payer policy, an authorization for it and, when an
        /// encounter is given, an encounter coverage row, committing each in that order. It returns
        /// the PersonPayerID.
        /// </summary>
        public static Guid AddInsurance(AgentInfo agentInfo, Guid personID, Guid insuredPersonId, Guid encounterID, string cob, string payerId, string payerName, string groupNumber)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // The collection is keyed by personID, but the policy's PersonID below is set to
                // the insured person; they differ only when a caller passes a separate insured id.
                PersonPayerCollection personPayers = new PersonPayerCollection(personID, agentInfo);
                PersonPayer personPayer = personPayers.New();
                personPayer.PracticeID = "0001";
                personPayer.PersonID = insuredPersonId;
                personPayer.GroupNbr = groupNumber;
                // The policy number is "3521" followed by the COB text, so COB "1" gives "35211".
                personPayer.PolicyNbr = "3521" + cob;
                // new Guid throws FormatException if payerId is not a valid GUID string.
                personPayer.PayerID = new Guid(payerId);
                personPayer.PolicyEffDate = "20070101";
                personPayer.PolicyExpDate = "20071231";
                personPayer.PayerName = payerName;
                personPayer.NotifyInd = "Y";
                personPayer.VerifyInd = "Y";
                personPayer.PrecertInd = "Y";
                personPayer.MedicalCovInd = "Y";
                personPayer.DentalCovInd = "Y";
                personPayer.DeductibleAmt = 0;
                personPayer.CopayAmt = 20;
                personPayer.ActiveInd = "Y";
                personPayer.EmployerID = new Guid("FD6052D1-F849-4F6D-903C-B9293B93FD0C");
                personPayer.DefCob = cob;

                personPayers.AddToCollection(personPayer);

                // agentInfo.ActivePerson must be a Person, because the as cast yields null
                // otherwise and the next line then throws NullReferenceException.
                Person person = agentInfo.ActivePerson as Person;
                person.PersonPayerCollection = personPayers;

                // The payer collection is attached to the active person before it is committed.
                personPayers.Commit(client);

                // The authorization is linked to the new policy through its PersonPayerID, and it
                // carries both the patient and the insured person.
                AuthorizationCollection authCodes = new AuthorizationCollection(agentInfo);
                Authorization authCode = authCodes.New();
                authCode.PersonPayerId = personPayer.PersonPayerID;
                authCode.PersonId = personID;
                authCode.InsuredPersonId = insuredPersonId;
                authCode.EnterpriseId = "00001";
                authCode.PracticeId = "0001";
                authCode.AuthCode = "AuthCode222";
                authCode.StartDate = "20070101";
                authCode.EndDate = "20071231";
                authCodes.AddToCollection(authCode);
                authCodes.Commit(client);
                
                // Guid.Empty skips encounter coverage, so callers can create just the policy and
                // its authorization.
                if (encounterID != Guid.Empty)
                {
                    EncounterPayerCollection coverages = new EncounterPayerCollection(encounterID, agentInfo);
                    EncounterPayer coverage = coverages.New();
                    coverage.EnterpriseID = "00001";
                    coverage.PracticeID = "0001";
                    coverage.PersonID = personID;
                    coverage.EncId = encounterID;
                    coverage.PersonPayerID = personPayer.PersonPayerID;
                    coverage.PayerID = personPayer.PayerID;
                    // COB is one past the coverages already on the encounter, so a first coverage
                    // gets 1 and a second call on the same encounter gets 2. This is independent
                    // of the cob string argument.
                    coverage.COB = coverages.Count + 1;
                    coverage.AssignBenefitsCode = "Y";
                    coverage.UseRemEncAuthInd = "Y";
                    coverage.CopayExemptInd = "N";
                    coverage.InsuredPersonID = insuredPersonId;
                    // Coverage points at both the policy and the authorization created above in
                    // this call.
                    coverage.AuthCodeID = authCode.AuthCodeId;
                    coverage.ModifiedBy = 0;
                    coverages.AddToCollection(coverage);
                    coverages.Commit(client);
                }

                return personPayer.PersonPayerID;
            }
        }

        /// <summary>
        /// Simpler void overload: commits only a person-payer policy, without group number,
        /// employer, authorization or encounter coverage. Its collection is not keyed by a person.
        /// </summary>
        public static void AddInsurance(AgentInfo agentInfo, Guid personID, string cob, string payerId, string payerName)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                PersonPayerCollection personPayers = new PersonPayerCollection(agentInfo);
                PersonPayer personPayer = personPayers.New();
                personPayer.PracticeID = "0001";
                personPayer.PersonID = personID;
                personPayer.PolicyNbr = "3521" + cob;
                personPayer.PayerID = new Guid(payerId);
                personPayer.PolicyEffDate = "20070101";
                personPayer.PolicyExpDate = "20071231";
                personPayer.PayerName = payerName;
                personPayer.NotifyInd = "Y";
                personPayer.VerifyInd = "Y";
                personPayer.PrecertInd = "Y";
                personPayer.MedicalCovInd = "Y";
                personPayer.DentalCovInd = "Y";
                personPayer.DeductibleAmt = 0;
                personPayer.CopayAmt = 20;
                personPayer.ActiveInd = "Y";
                personPayer.DefCob = cob;
                personPayers.AddToCollection(personPayer);
                personPayers.Commit(client);
            }
        }

        public static void AddRelationship(AgentInfo agentInfo, Guid personID, Guid relatedpersonID, string relationCode, string deleteInd)
        {
            using (DatabaseClient client = CreateDBHelpersDatabaseClient())
            {
                // created_by and modified_by are both set to the agent's UserID, and delete_ind is
                // passed straight from the caller.
                client.ExecuteNonQuery(@"insert into person_relationship (person_id, related_person_id, relation_code, delete_ind, created_by, modified_by) values (@personID, @related_person_id, @relation_code, @delete_ind, @createdBy, @modifiedBy)",
                    new SmartParam("@personID", personID),
                    new SmartParam("@related_person_id", relatedpersonID),
                    new SmartParam("@relation_code", relationCode),
                    new SmartParam("@delete_ind", deleteInd),
                    new SmartParam("@createdBy", agentInfo.UserID),
                    new SmartParam("@modifiedBy", agentInfo.UserID));
            }
        }

        /// <summary>
        /// Convenience overload that passes "N" as the delete indicator.
        /// </summary>
        public static void AddRelationship(AgentInfo agentInfo, Guid personID, Guid relatedpersonID, string relationCode)
        {
            AddRelationship(agentInfo, personID, relatedpersonID, relationCode, "N");
        }

        /// <summary>
        /// Forwards to the longer overload with a fixed start time and the value 10.
        /// </summary>
        public static Guid AddAppointment(AgentInfo agentInfo, Guid personID, Guid encID, Guid caseID)
        {
            return AddAppointment(agentInfo, personID, encID, caseID, new DateTime(2008, 1, 15, 9, 50, 0), 10);

        }

    }
}
