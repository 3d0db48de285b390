using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.ERx;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Prescription reads and writes (patient_medication) and the drug look-ups they need (FDB tables).</summary>
    public partial class MedicationDbHelper
    {
        internal const string C_MED_COLUMNS = "uniq_id, person_id, enterprise_id, practice_id, provider_id, location_id, enc_id, medid, ndc_id, gcn_seqno, hicl_seqno, "
            + "brand_name, generic_name, medication_name, medication_desc, generic_ind, renew_parent_id, supervising_provider_id, start_date, stop_date, status, "
            + "sig_desc, sig_codes, rx_quanity, rx_refills, rx_units, rx_unit_code, rx_comment, rx_special_instruction, dea_id, prn_ind, prn_reason, "
            + "dispense_as_writtn_ind, prescribed_else_ind, ineffective_ind, dur_audit_id, dur_audit_mask, send_audit_id, source_product_id, "
            + "created_by, modified_by, create_timestamp, modify_timestamp ";

        /// <summary>The patient's whole medication list with the prescription details.</summary>
        public MedicationData[] GetAllPatientMedicationDetails(string personId, string enterpriseId)
        {
            List<MedicationData> list = new List<MedicationData>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_MED_COLUMNS + "FROM patient_medication WHERE person_id = @person_id AND enterprise_id = @enterprise_id",
                client, new SmartParam("@person_id", new Guid(personId)), new SmartParam("@enterprise_id", enterpriseId)))
            {
                foreach (SmartRow row in table)
                    list.Add(ReadMedication(row));
            }
            return list.ToArray();
        }

        /// <summary>The patient's prescription of that id, or null.</summary>
        public MedicationData GetMedicationDetail(string personId, string medicationId)
        {
            Guid person, id;
            if (!Guid.TryParse(personId, out person) || !Guid.TryParse(medicationId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT " + C_MED_COLUMNS + "FROM patient_medication WHERE person_id = @person_id AND uniq_id = @uniq_id",
                client, new SmartParam("@person_id", person), new SmartParam("@uniq_id", id)))
            {
                return table.Count == 0 ? null : ReadMedication(table[0]);
            }
        }

        private static MedicationData ReadMedication(SmartRow r)
        {
            DateTime stop = r["stop_date"].IsNull ? DateTime.MinValue : r["stop_date"].GetDateTime();
            MED_STATUS status;
            if (!Enum.TryParse(r["status"].GetString(), out status))
                status = stop != DateTime.MinValue && stop.Date <= DateTime.Now.Date ? MED_STATUS.eStopped : MED_STATUS.ACTIVE;
            MedicationData m = new MedicationData
            {
                Id = r["uniq_id"].GetSysGuid(), PersonId = r["person_id"].GetString(), EnterpriseId = r["enterprise_id"].GetString(),
                PracticeId = r["practice_id"].GetString(), ProviderId = r["provider_id"].GetString(), LocationId = r["location_id"].GetString(),
                EncId = r["enc_id"].GetString(), MedId = r["medid"].GetString(), NdcId = r["ndc_id"].GetString(),
                GCN_SeqNo = r["gcn_seqno"].GetInt32Safe(), HICL_SeqNo = r["hicl_seqno"].GetInt32Safe(), BrandName = r["brand_name"].GetString(),
                GenericName = r["generic_name"].GetString(), SearchedMedName = r["medication_name"].GetString(),
                SearchedMedDescription = r["medication_desc"].GetString(), RenewParentId = r["renew_parent_id"].GetString(),
                SupervisingProviderID = r["supervising_provider_id"].GetString(), Status = status, DeaId = r["dea_id"].GetString(),
                DurAuditId = r["dur_audit_id"].GetString(), DurAuditMask = r["dur_audit_mask"].GetInt32Safe(), SendAuditId = r["send_audit_id"].GetString(),
                SourceProductID = r["source_product_id"].GetString(), CreatedBy = r["created_by"].GetInt32Safe(), ModifiedBy = r["modified_by"].GetInt32Safe(),
                CreateTimestamp = r["create_timestamp"].GetDateTimeSafe(), ModifyTimestamp = r["modify_timestamp"].GetDateTimeSafe()
            };
            m.PrescribeData = new PrescriptionData
            {
                SelectedGenericInd = r["generic_ind"].GetString() == "Y",
                StartDate = r["start_date"].IsNull ? string.Empty : r["start_date"].GetDateInyyyyMMdd(),
                DateStopped = stop == DateTime.MinValue ? string.Empty : stop.ToString("yyyyMMdd"),
                SigDesc = r["sig_desc"].GetString(), SigCodes = r["sig_codes"].GetString(), Quantity = r["rx_quanity"].GetString(),
                Refills = r["rx_refills"].GetString(), Units = r["rx_units"].GetString(), RxUnitCode = r["rx_unit_code"].GetString(),
                RxComment = r["rx_comment"].GetString(), RxSpecialInstruction = r["rx_special_instruction"].GetString(),
                PrnInd = r["prn_ind"].GetBooleanSafe(), PrnReason = r["prn_reason"].GetString(), DispenseAsWritten = r["dispense_as_writtn_ind"].GetBooleanSafe(),
                PrescribedElseInd = r["prescribed_else_ind"].GetBooleanSafe(), IneffectiveMedInd = r["ineffective_ind"].GetBooleanSafe()
            };
            return m;
        }

        /// <summary>Writes the prescription under its encounter; with no encounter (and leave to make one) a new encounter is opened for it first.</summary>
        public void AddMedicationToEncounter(MedicationData data, string userId, bool canCreateEncounter)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                Guid encId;
                if (!Guid.TryParse(data.EncId, out encId) || encId == Guid.Empty)
                {
                    if (!canCreateEncounter)
                        throw new Exception("The medication has no encounter.");
                    encId = Guid.NewGuid();
                    SmartValue nbr = client.ExecuteSmartValue("SELECT COALESCE(MAX(enc_nbr), 0) + 1 FROM patient_encounter");
                    client.ExecuteNonQuery("INSERT INTO patient_encounter (enc_id, enc_nbr, enterprise_id, practice_id, person_id, enc_timestamp, lock_ind, rendering_provider_id, location_id) "
                        + "VALUES (@enc_id, @enc_nbr, @enterprise_id, @practice_id, @person_id, @enc_timestamp, 'N', @provider_id, @location_id)",
                        new SmartParam("@enc_id", encId), new SmartParam("@enc_nbr", nbr.GetInt32()), new SmartParam("@enterprise_id", data.EnterpriseId),
                        new SmartParam("@practice_id", data.PracticeId), new SmartParam("@person_id", new Guid(data.PersonId)),
                        new SmartParam("@enc_timestamp", BaseDbHelper.GetLocalDateTime()),
                        new SmartParam("@provider_id", data.EncounterCreatingProviderID ?? data.ProviderId ?? string.Empty),
                        new SmartParam("@location_id", string.IsNullOrEmpty(data.EncounterCreatingLocationID ?? data.LocationId) ? (object)DBNull.Value : data.EncounterCreatingLocationID ?? data.LocationId));
                    data.EncId = encId.ToString().ToUpper();
                }
                if (data.Id == Guid.Empty)
                    data.Id = Guid.NewGuid();
                if (data.CreateTimestamp == DateTime.MinValue)
                    data.CreateTimestamp = BaseDbHelper.GetLocalDateTime();
                data.ModifyTimestamp = BaseDbHelper.GetLocalDateTime();
                PrescriptionData p = data.PrescribeData ?? new PrescriptionData();
                DateTime start = BaseDbHelper.ConvertMedDate(p.StartDate), stop = BaseDbHelper.ConvertMedDate(p.DateStopped);
                SmartParam[] pars =
                {
                    new SmartParam("@uniq_id", data.Id), new SmartParam("@person_id", new Guid(data.PersonId)), new SmartParam("@enterprise_id", data.EnterpriseId),
                    new SmartParam("@practice_id", data.PracticeId), new SmartParam("@provider_id", data.ProviderId ?? string.Empty),
                    new SmartParam("@location_id", data.LocationId ?? string.Empty), new SmartParam("@enc_id", encId), new SmartParam("@medid", data.MedId ?? string.Empty),
                    new SmartParam("@ndc_id", data.NdcId ?? string.Empty), new SmartParam("@gcn_seqno", data.GCN_SeqNo), new SmartParam("@hicl_seqno", data.HICL_SeqNo),
                    new SmartParam("@brand_name", data.BrandName ?? string.Empty), new SmartParam("@generic_name", data.GenericName ?? string.Empty),
                    new SmartParam("@medication_name", data.SearchedMedName ?? string.Empty), new SmartParam("@medication_desc", data.SearchedMedDescription ?? string.Empty),
                    new SmartParam("@generic_ind", p.SelectedGenericInd ? "Y" : "N"), new SmartParam("@renew_parent_id", data.RenewParentId ?? string.Empty),
                    new SmartParam("@supervising_provider_id", data.SupervisingProviderID ?? string.Empty),
                    new SmartParam("@start_date", start == DateTime.MinValue ? (object)DBNull.Value : start),
                    new SmartParam("@stop_date", stop == DateTime.MinValue ? (object)DBNull.Value : stop), new SmartParam("@status", data.Status.ToString()),
                    new SmartParam("@sig_desc", p.SigDesc ?? string.Empty), new SmartParam("@sig_codes", p.SigCodes ?? string.Empty),
                    new SmartParam("@rx_quanity", p.Quantity ?? string.Empty), new SmartParam("@rx_refills", p.Refills ?? string.Empty),
                    new SmartParam("@rx_units", p.Units ?? string.Empty), new SmartParam("@rx_unit_code", p.RxUnitCode ?? string.Empty),
                    new SmartParam("@rx_comment", p.RxComment ?? string.Empty), new SmartParam("@rx_special_instruction", p.RxSpecialInstruction ?? string.Empty),
                    new SmartParam("@dea_id", data.DeaId ?? string.Empty), new SmartParam("@prn_ind", p.PrnInd ? "Y" : "N"), new SmartParam("@prn_reason", p.PrnReason ?? string.Empty),
                    new SmartParam("@dispense_as_writtn_ind", p.DispenseAsWritten ? "Y" : "N"), new SmartParam("@prescribed_else_ind", p.PrescribedElseInd ? "Y" : "N"),
                    new SmartParam("@ineffective_ind", p.IneffectiveMedInd ? "Y" : "N"), new SmartParam("@dur_audit_id", data.DurAuditId ?? string.Empty),
                    new SmartParam("@dur_audit_mask", data.DurAuditMask), new SmartParam("@send_audit_id", data.SendAuditId ?? string.Empty),
                    new SmartParam("@source_product_id", data.SourceProductID ?? string.Empty), new SmartParam("@created_by", data.CreatedBy != 0 ? data.CreatedBy : Convert.ToInt32(userId)),
                    new SmartParam("@modified_by", Convert.ToInt32(userId)), new SmartParam("@create_timestamp", data.CreateTimestamp),
                    new SmartParam("@modify_timestamp", data.ModifyTimestamp)
                };
                client.ExecuteNonQuery("DELETE FROM patient_medication WHERE uniq_id = @uniq_id", new SmartParam("@uniq_id", data.Id));
                client.ExecuteNonQuery("INSERT INTO patient_medication (" + C_MED_COLUMNS + ") VALUES (@uniq_id, @person_id, @enterprise_id, @practice_id, @provider_id, "
                    + "@location_id, @enc_id, @medid, @ndc_id, @gcn_seqno, @hicl_seqno, @brand_name, @generic_name, @medication_name, @medication_desc, @generic_ind, "
                    + "@renew_parent_id, @supervising_provider_id, @start_date, @stop_date, @status, @sig_desc, @sig_codes, @rx_quanity, @rx_refills, @rx_units, "
                    + "@rx_unit_code, @rx_comment, @rx_special_instruction, @dea_id, @prn_ind, @prn_reason, @dispense_as_writtn_ind, @prescribed_else_ind, "
                    + "@ineffective_ind, @dur_audit_id, @dur_audit_mask, @send_audit_id, @source_product_id, @created_by, @modified_by, @create_timestamp, @modify_timestamp)", pars);
            }
        }

        /// <summary>Deletes the prescription, its notes, and its drug-interaction review when no other prescription shares it.</summary>
        public void DeleteMedication(MedicationData med, string userId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM patient_medication WHERE uniq_id = @uniq_id", new SmartParam("@uniq_id", med.Id));
                client.ExecuteNonQuery("DELETE FROM rx_note WHERE medication_id = @uniq_id", new SmartParam("@uniq_id", med.Id));
                Guid audit;
                if (Guid.TryParse(med.DurAuditId, out audit) && audit != Guid.Empty
                    && client.ExecuteSmartValue("SELECT COUNT(*) FROM patient_medication WHERE dur_audit_id = @dur_audit_id", new SmartParam("@dur_audit_id", med.DurAuditId)).GetInt32() == 0)
                    client.ExecuteNonQuery("DELETE FROM dur_audit WHERE audit_id = @audit_id", new SmartParam("@audit_id", audit));
            }
        }

        /// <summary>Whether a prescription renews the one of that id.</summary>
        public bool IsRenewalParent(string renewParentId)
        {
            Guid id;
            if (!Guid.TryParse(renewParentId, out id))
                return false;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return client.ExecuteSmartValue("SELECT COUNT(*) FROM patient_medication WHERE upper(renew_parent_id) = @parent AND uniq_id <> @uniq_id",
                    new SmartParam("@parent", renewParentId.ToUpper()), new SmartParam("@uniq_id", id)).GetInt32() > 0;
            }
        }

        private static string DrugValue(string sql, params SmartParam[] pars)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, pars))
            {
                return table.Count == 0 || table[0][0].IsNull ? string.Empty : table[0][0].GetString();
            }
        }

        public string GetGenericMedIDFromMedID(string medId)
        {
            return DrugValue("SELECT generic_medid FROM fdb_med_name_search_mstr WHERE medid = @medid", new SmartParam("@medid", medId));
        }

        public bool IsDispensableNDCForMedExists(string medId)
        {
            return DrugValue("SELECT COUNT(*) FROM fdb_ndc_medid_xref WHERE medid = @medid", new SmartParam("@medid", medId ?? string.Empty)) != "0";
        }

        public string GetMedNameFromMedId(string medId)
        {
            return DrugValue("SELECT medid_desc FROM fdb_med_name_search_mstr WHERE medid = @medid", new SmartParam("@medid", medId));
        }

        /// <summary>The NDC of the drug id with that clinical formulation (the first by NDC).</summary>
        public string GetNDCIDFromMedID(string medId, string gcnSeqNo)
        {
            int gcn;
            int.TryParse(gcnSeqNo, out gcn);
            return DrugValue("SELECT MIN(ndc) FROM fdb_ndc_medid_xref WHERE medid = @medid AND gcn_seqno = @gcn_seqno",
                new SmartParam("@medid", medId), new SmartParam("@gcn_seqno", gcn));
        }

        public string GetMedGcnSeqNo(string ndcId)
        {
            string s = DrugValue("SELECT gcn_seqno FROM fdb_ndc_medid_xref WHERE ndc = @ndc", new SmartParam("@ndc", ndcId));
            return s.Length == 0 ? "0" : s;
        }

        public string GetMedId(string ndcId)
        {
            return DrugValue("SELECT medid FROM fdb_ndc_medid_xref WHERE ndc = @ndc", new SmartParam("@ndc", ndcId));
        }

        public void GetRxNormCode(string ndcId, ref string rxNormCode, ref string rxNormQualifier)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT rxnorm_code, rxnorm_qualifier FROM fdb_ndc_medid_xref WHERE ndc = @ndc", client, new SmartParam("@ndc", ndcId)))
            {
                if (table.Count == 0)
                    return;
                rxNormCode = table[0]["rxnorm_code"].GetString();
                rxNormQualifier = table[0]["rxnorm_qualifier"].GetString();
            }
        }

        /// <summary>The patient, prescriber and clinic data an e-prescription of that id sends, or null.</summary>
        public PrescriptionInfo GetRxInfo(string rxId)
        {
            Guid id;
            if (!Guid.TryParse(rxId, out id))
                return null;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                PrescriptionInfo info = new PrescriptionInfo();
                string practiceId, providerId;
                using (SmartDataTable med = new SmartDataTable("SELECT person_id, practice_id, provider_id, supervising_provider_id, supply_ind FROM patient_medication WHERE uniq_id = @uniq_id",
                    client, new SmartParam("@uniq_id", id)))
                {
                    if (med.Count == 0)
                        return null;
                    info.PersonId = med[0]["person_id"].GetString().ToUpper();
                    practiceId = med[0]["practice_id"].GetString();
                    providerId = med[0]["provider_id"].GetString();
                    info.Provider_id = providerId;
                    info.SupervisorId = med[0]["supervising_provider_id"].GetString();
                    info.IsSupplyInd = med[0]["supply_ind"].GetBooleanSafe();
                }
                using (SmartDataTable p = new SmartDataTable("SELECT person_nbr, first_name, last_name, middle_name, prefix, suffix, email_address, address_line_1, address_line_2, "
                    + "city, state, zip, home_phone, day_phone, date_of_birth, sex, ssn FROM person WHERE upper(person_id) = @person_id", client, new SmartParam("@person_id", info.PersonId)))
                {
                    if (p.Count == 0)
                        return null;
                    SmartRow r = p[0];
                    info.MedicalRecordNbr = r["person_nbr"].GetString().Trim(); info.Pat_first_name = r["first_name"].GetString(); info.Pat_last_name = r["last_name"].GetString();
                    info.Pat_middle_name = r["middle_name"].GetString(); info.Pat_prefix = r["prefix"].GetString(); info.Pat_suffix = r["suffix"].GetString();
                    info.Pat_Email = r["email_address"].GetString(); info.Address_line_1 = r["address_line_1"].GetString(); info.Address_line_2 = r["address_line_2"].GetString();
                    info.City = r["city"].GetString(); info.State = r["state"].GetString(); info.Zip = r["zip"].GetString(); info.Date_of_birth = r["date_of_birth"].GetString();
                    info.Sex = r["sex"].GetString(); info.SSNNbr = r["ssn"].GetString();
                    if (!string.IsNullOrEmpty(r["home_phone"].GetString()))
                        info.PatientContactNumbers.Add(new GalraNo.Erx.Data.ContactNumber { Number = r["home_phone"].GetString(), Type = GalraNo.Erx.Data.enumSureScriptsCNType.HomePhone });
                    if (!string.IsNullOrEmpty(r["day_phone"].GetString()))
                        info.PatientContactNumbers.Add(new GalraNo.Erx.Data.ContactNumber { Number = r["day_phone"].GetString(), Type = GalraNo.Erx.Data.enumSureScriptsCNType.Work });
                }
                Guid prov;
                if (Guid.TryParse(providerId, out prov))
                {
                    using (SmartDataTable p = new SmartDataTable("SELECT first_name, last_name, middle_name, degree, dea_nbr, email_address, phone, fax, spi_nbr, national_provider_id, "
                        + "state_license_nbr, other_lic_desc, other_lic_nbr, erx_supervisor_req_ind FROM provider_mstr WHERE provider_id = @provider_id", client, new SmartParam("@provider_id", prov)))
                    {
                        if (p.Count > 0)
                        {
                            SmartRow r = p[0];
                            info.Provider_first_name = r["first_name"].GetString(); info.Provider_last_name = r["last_name"].GetString();
                            info.Provider_middle_name = r["middle_name"].GetString(); info.Provider_degree = r["degree"].GetString();
                            info.Provider_dea_nbr = r["dea_nbr"].GetString(); info.Provider_email = r["email_address"].GetString();
                            info.Prov_phone = r["phone"].GetString(); info.Prov_fax = r["fax"].GetString(); info.SPI_nbr = r["spi_nbr"].GetString();
                            info.NPI = r["national_provider_id"].GetString(); info.StateLicenseNumber = r["state_license_nbr"].GetString();
                            info.other_lic_desc = r["other_lic_desc"].GetString(); info.other_lic_nbr = r["other_lic_nbr"].GetString();
                            info.RequireSupervisor = r["erx_supervisor_req_ind"].GetBooleanSafe();
                        }
                    }
                }
                using (SmartDataTable p = new SmartDataTable("SELECT practice_name, address_line_1, address_line_2, city, state, zip FROM practice WHERE practice_id = @practice_id",
                    client, new SmartParam("@practice_id", practiceId)))
                {
                    if (p.Count > 0)
                    {
                        SmartRow r = p[0];
                        info.Practice_name = r["practice_name"].GetString(); info.Clinic_addr_line_1 = r["address_line_1"].GetString();
                        info.Clinic_addr_line_2 = r["address_line_2"].GetString(); info.Clinic_city = r["city"].GetString();
                        info.Clinic_state = r["state"].GetString(); info.Clinic_zip = r["zip"].GetString();
                    }
                }
                return info;
            }
        }
    }
}
