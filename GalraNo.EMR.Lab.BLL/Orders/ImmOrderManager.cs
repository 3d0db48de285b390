using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity.MasterEntity.Rosetta;

namespace GalraNo.EMR.Lab.BLL.Orders
{
    /// <summary>Immunization orders: keeps the vaccines a registry reports as imported immunizations of the patient.</summary>
    public class ImmOrderManager
    {
        private readonly int m_userId;
        private readonly Application m_application;

        public ImmOrderManager(int userId, Application application)
        {
            m_userId = userId;
            m_application = application;
        }

        /// <summary>One imported_immunizations row a vaccine, for the patient the registry answered about.</summary>
        public void ImportImmunizations(string enterpriseID, string practiceID, IList<ImportedVaccineRosettaExtension> vaccines, int registryId)
        {
            using (DatabaseClient client = LabDatabase.Open())
            {
                foreach (ImportedVaccineRosettaExtension vaccine in vaccines)
                {
                    client.ExecuteNonQuery(
                        "INSERT INTO imported_immunizations (immunization_id, enterprise_id, practice_id, registry_id, person_id, " +
                        "enc_id, location_id, location_name, vaccine_sequence_number, administration_date, cvx_code, cvx_description, " +
                        "substance_lot_nbr, substance_lot_expiration_date, manufacturer_code, manufacturer_desc, completion_status, " +
                        "action_code, immunization_source, administration_notes, created_by, modified_by) " +
                        "VALUES (@immunization_id, @enterprise_id, @practice_id, @registry_id, @person_id, @enc_id, @location_id, " +
                        "@location_name, @sequence, @administration_date, @cvx_code, @cvx_description, @lot, @lot_expiration, " +
                        "@mvx_code, @manufacturer, @completion_status, @action_code, @source, @notes, @created_by, @modified_by)",
                        new SmartParam("@immunization_id", Guid.NewGuid()),
                        new SmartParam("@enterprise_id", enterpriseID),
                        new SmartParam("@practice_id", practiceID),
                        new SmartParam("@registry_id", registryId),
                        new SmartParam("@person_id", vaccine.PatientInfo == null ? (object)DBNull.Value : vaccine.PatientInfo.GalraNoID),
                        new SmartParam("@enc_id", (object)vaccine.GalraNoEncounterID ?? DBNull.Value),
                        new SmartParam("@location_id", (object)vaccine.GalraNoLocationID ?? DBNull.Value),
                        new SmartParam("@location_name", vaccine.ExternalLocation == null ? (object)DBNull.Value : vaccine.ExternalLocation.Name),
                        new SmartParam("@sequence", (object)vaccine.VaccineSequence ?? DBNull.Value),
                        new SmartParam("@administration_date", (object)vaccine.AdministrationDate ?? DBNull.Value),
                        new SmartParam("@cvx_code", (object)vaccine.CVXCode ?? DBNull.Value),
                        new SmartParam("@cvx_description", (object)vaccine.CVXDescription ?? DBNull.Value),
                        new SmartParam("@lot", (object)vaccine.LotNumer ?? DBNull.Value),
                        new SmartParam("@lot_expiration", (object)vaccine.ExpirationDate ?? DBNull.Value),
                        new SmartParam("@mvx_code", (object)vaccine.MVXCode ?? DBNull.Value),
                        new SmartParam("@manufacturer", (object)vaccine.ManufacturerName ?? DBNull.Value),
                        new SmartParam("@completion_status", vaccine.CompletionStatus.ToString()),
                        new SmartParam("@action_code", (object)vaccine.ActionCode ?? DBNull.Value),
                        new SmartParam("@source", (object)vaccine.ImmunizationSource ?? DBNull.Value),
                        new SmartParam("@notes", (object)vaccine.Comment ?? DBNull.Value),
                        new SmartParam("@created_by", m_userId),
                        new SmartParam("@modified_by", m_userId));
                }
            }
        }
    }
}
