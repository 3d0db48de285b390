/*
 * Reads and writes the rows that match a registry's external identifiers to internal patient,
 * provider, location, encounter, user and master-list records. Each public method opens its own
 * DatabaseClient through CreateDatabaseClient, which builds it from the connection settings in
 * ImmunizationManager.registrySettings. The method runs parameterized SQL on that client and
 * disposes it with a using block before returning. The xref-table lookups also filter on
 * registrySettings.RegistryId, so one external ID can map to different records for different
 * registries; the direct table lookups do not. Scalar results come back as a SmartValue and are
 * converted to a Guid, string or int at the end.
 */
using System;
using System.Data;

using GalraNo.Core;
using GalraNo.Data;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    /// <summary>
    /// Summary description for DataAccess.
    /// </summary>
    public class DataAccess
    {
        public DataAccess()
        {
        }

        /// <summary>
        /// Looks up the registry's external ID for an internal patient ID, limited to the
        /// configured registry. The SmartValue is returned through ToString, so the caller always
        /// gets text, whatever type the column stores.
        /// </summary>
        public string GetPatientRegistryIDFromXrefTable(Guid patientGalraNoID)
        {
            SmartValue result;

            // The client is disposed at the end of this using block, but the SmartValue read
            // inside it is kept and converted after the block.
            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT external_id FROM person_external_xref WHERE  person_id = @person_id AND external_system_id = @external_system_id",
                                            new SmartParam("@person_id", patientGalraNoID),
                                            new SmartParam("@external_system_id", ImmunizationManager.registrySettings.RegistryId));
            }

            // The conversion runs after the client is disposed, so it works only on the value
            // already read, not on the connection.
            return result.ToString();
        }

        /// <summary>
        /// Acts as an upsert of the patient cross-reference. The UPDATE runs first, and a new row
        /// is inserted only when it reports zero affected rows. For example, the first call for a
        /// patient with "A1" inserts a row, and a later call with "B2" changes that row to "B2" and
        /// sets modify_timestamp through the ODBC {fn Now()} escape.
        /// </summary>
        public void UpdatePatientIDXrefTable(Guid internalID, string externalID)
        {
            // An empty Guid, or a null or empty external ID, makes the call do nothing: no row is
            // written and no error is raised.
            if (internalID != Guid.Empty && false == string.IsNullOrEmpty(externalID))
            {
                // Both statements run on the same client. The INSERT fills created_by and
                // modified_by with the interface user and leaves the timestamp columns out of its
                // column list.
                using (DatabaseClient client = CreateDatabaseClient())
                {
                    // Try to update it first...
                    if (0 == client.ExecuteNonQuery("UPDATE person_external_xref " +
                                                   "SET external_id = @externalID, modified_by = @modifiedBy, modify_timestamp = {fn Now()} " +
                                                   "WHERE external_system_id = @extSysID AND person_id = @personID",
                                               new SmartParam("@externalID", externalID),
                                               new SmartParam("@modifiedBy", ImmunizationManager.registrySettings.InterfaceUserID),
                                               new SmartParam("@extSysID", ImmunizationManager.registrySettings.RegistryId),
                                               new SmartParam("@personID", internalID)))
                    {
                      //couldn't update
                        client.ExecuteNonQuery("INSERT INTO person_external_xref " +
                                                " ( external_system_id, person_id, external_id, created_by, modified_by)" +
                                                " VALUES( @extSysID, @personID, @externalID, @createdBy, @modifiedBy)",
                                                new SmartParam("@extSysID", ImmunizationManager.registrySettings.RegistryId),
                                                new SmartParam("@personID", internalID),
                                                new SmartParam("@externalID", externalID),
                                                new SmartParam("@createdBy", ImmunizationManager.registrySettings.InterfaceUserID),
                                                new SmartParam("@modifiedBy", ImmunizationManager.registrySettings.InterfaceUserID));
                    }
                    
                }
            }
        }

        /// <summary>
        /// Does the reverse of GetPatientRegistryIDFromXrefTable: it maps an external patient ID
        /// back to the internal person_id for the configured registry.
        /// </summary>
        public Guid GetPatientGalraNoIDFromXrefTable(string externalID)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT person_id FROM person_external_xref WHERE external_id = @external_id AND external_system_id = @external_system_id",
                                            new SmartParam("@external_id", externalID),
                                            new SmartParam("@external_system_id", ImmunizationManager.registrySettings.RegistryId));
            }

            // The return type is a plain Guid, so a missing row cannot be reported as null here,
            // unlike the Validate methods below.
            return result.GetSysGuid();
        }

        /// <summary>
        /// Parameterized INSERT for one imported immunization row. The database generates
        /// immunization_id with NEWID() and stamps create_timestamp and modify_timestamp with
        /// GETDATE(), so callers bind every other value, including created_by and modified_by.
        /// Parameter names mix snake_case and camelCase and do not always follow the column names,
        /// so bound names must match this text exactly.
        /// </summary>
        private static readonly string InsertNewVaccineIntoImportedImmunizations =
            @"
			INSERT INTO imported_immunizations ( immunization_id, imm_order_id, enterprise_id, practice_id, registry_id, person_id, 
 			enc_id, external_encounter_date, location_name, location_id, 
			patient_last_name, patient_first_name, patient_middle_name, patient_suffix, patient_prefix, 
			patient_ssn, patient_dob, patient_sex, patient_address_line1, patient_address_line2, patient_address_city,
			patient_address_state, patient_address_zip, patient_address_country, patient_address_countryID, 
            patient_address_county, patient_address_countyID, 
			mother_maiden_name, mother_last_name, mother_first_name, mother_middle_name, mother_suffix, mother_prefix,
			father_last_name, father_first_name, father_middle_name, father_suffix, father_prefix,	
			vfc_code, vfc_effective_date, ordering_provider_id, ordering_provider_last_name, ordering_provider_first_name, 
			ordering_provider_middle_name, ordering_provider_suffix, ordering_provider_title, ordering_provider_degree, 
			administered_by_id, administered_by_last_name, administered_by_first_name, administered_by_middle_name, 
			administered_by_suffix, administered_by_title, administered_by_degree, vaccine_sequence_number, administration_date,
			cvx_code, cvx_description, alternate_vaccine_code, alternate_vaccine_desc, alternate_vaccine_code_system, 
			administered_amount, administered_units_code, administered_units_desc, administered_units_code_system, 
			admin_dosage_form_code, admin_dosage_form_desc, admin_dosage_form_code_sys, 
			immunization_source, administration_notes, administered_strength, 
            admin_strength_units_code, admin_strength_units_desc, admin_strength_units_code_sys, 
			substance_lot_nbr, substance_lot_expiration_date, manufacturer_code, manufacturer_desc, 
			subst_refusal_reason_code, subst_refusal_reason_desc, subst_refusal_reason_code_sys, 
			indication_code, indication_desc, indication_code_system, completion_status, action_code,
			admin_route_code, admin_route_desc, admin_route_code_sys, admin_site_code, admin_site_desc, admin_site_code_sys,	
			created_by, create_timestamp, modified_by, modify_timestamp) 
			VALUES (NEWID(), @imm_order_id, @enterprise_id, @practice_id, @registry_id, @person_id, @enc_id, 
			@external_encounter_date, @location_name, @location_id, 
			@patient_last_name, @patient_first_name, @patient_middle_name, @patient_suffix, @patient_prefix,
			@patient_ssn, @patient_dob, @patient_sex, @patient_address_line1, @patient_address_line2, @patient_address_city, 
			@patient_address_state, @patient_address_zip, @patient_address_country,	@patientAddressCountryID, 
            @patient_address_county, @patientAddressCountyID, 
			@mother_maiden_name, @mother_last_name, @mother_first_name, @mother_middle_name, @mother_suffix, @mother_prefix,
			@father_last_name, @father_first_name, @father_middle_name, @father_suffix, @father_prefix,	
			@vfc_code, @vfc_effective_date, @ordering_provider_id, @ordering_provider_last_name, @ordering_provider_first_name, 
			@ordering_provider_middle_name, @ordering_provider_suffix, @ordering_provider_title, @ordering_provider_degree, 
			@administered_by_id, @administered_by_last_name, @administered_by_first_name, @administered_by_middle_name, 
			@administered_by_suffix, @administered_by_title, @administered_by_degree, @vaccine_sequence_number, @administration_date,
			@cvx_code, @cvx_description, @alternate_vaccine_code, @alternate_vaccine_desc, @alternateVaccineCodeSystem, 
			@administered_amount, @administered_units_code, @administered_units_desc, @administeredUnitsCodeSystem, 
			@administered_dosage_form_code, @administered_dosage_form_desc, @administeredDosageFormCcodeSystem,
			@immunization_source, @administration_notes, @administered_strength, @administeredStrengthUnitsCode, 
			@administeredStrengthUnitsDesc, @adminStrengthUnitsCodeSystem, 
			@substance_lot_nbr, @substance_lot_expiration_date,	@manufacturerCode, @manufacturerDesc, 
			@refusalReasonCode, @refusalReasonDesc, @refusalReasonSystem, 
			@indication_code, @indication_desc, @indicationCodeSystem, @completion_status, @action_code, 
			@admin_route_code, @admin_route_desc, @adminRouteCodeSystem,
			@admin_site_code, @admin_site_desc, @adminSiteCodeSystem,	
			@created_by, GETDATE(), @modified_by, GETDATE())
			";


        /// <summary>
        /// Maps an external provider record ID to the internal ID through intrf_provider_mstr,
        /// limited to the configured registry.
        /// </summary>
        public Guid GetInternalIDUsingProviderXref(string externalID)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT internal_rec_id FROM intrf_provider_mstr WHERE external_system_id = @external_system_id AND external_rec_id = @external_rec_id",
                                            new SmartParam("@external_system_id", ImmunizationManager.registrySettings.RegistryId),
                                            new SmartParam("@external_rec_id", externalID));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Finds a provider by national_provider_id, but only among rows whose delete_ind is 'N',
        /// so deleted providers never match.
        /// </summary>
        public Guid GetProviderIDUsingNPI(string npi)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT provider_id FROM provider_mstr WHERE delete_ind = 'N' AND national_provider_id = @npi",
                                            new SmartParam("@npi", npi));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Matches the given number against provider_payer_nbr, looking only at rows flagged
        /// default_payer_ind 'Y'.
        /// </summary>
        public Guid GetProviderIDUsingUPIN(string upin)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT provider_id FROM provider_payers WHERE default_payer_ind = 'Y' AND provider_payer_nbr = @upinNbr",
                                            new SmartParam("@upinNbr", upin));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Checks that a sender-supplied string names an existing, undeleted provider. Text that
        /// fails the NGValue IsGUID check returns null before any database work. Otherwise the
        /// lookup result is returned as a nullable Guid.
        /// </summary>
        public Guid? ValidateProviderID(string externalID)
        {
            if (false == new NGValue(externalID).IsGUID)
                return null;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                SmartValue result =
                    client.ExecuteSmartValue(@"SELECT provider_id FROM provider_mstr WHERE delete_ind = 'N' AND provider_id = @providerID",
                                                new SmartParam("@providerID", externalID));

                // Returning inside the using block still disposes the client before the value
                // reaches the caller.
                return result.GetSysGuid();
            }
        }

        /// <summary>
        /// Follows the same pattern as ValidateProviderID, against location_mstr, and again skips
        /// rows whose delete_ind is not 'N'.
        /// </summary>
        public Guid? ValidateLocationID(string externalID)
        {
            if (false == new NGValue(externalID).IsGUID)
                return null;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                SmartValue result =
                    client.ExecuteSmartValue(@"SELECT location_id FROM location_mstr WHERE delete_ind = 'N' AND location_id = @locationID",
                                                new SmartParam("@locationID", externalID));

                return result.GetSysGuid();
            }
        }

        /// <summary>
        /// Follows the same pattern against patient_encounter but has no delete_ind filter, so any
        /// stored enc_id matches.
        /// </summary>
        public Guid? ValidateEncounterId(string externalID)
        {
            if (false == new NGValue(externalID).IsGUID)
                return null;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                SmartValue result =
                    client.ExecuteSmartValue(@"SELECT enc_id FROM patient_encounter WHERE enc_id = @externalID",
                                                new SmartParam("@externalID", externalID));

                return result.GetSysGuid();
            }
        }

        /// <summary>
        /// Maps an external location ID to the internal one through intrf_location_mstr for the
        /// configured registry.
        /// </summary>
        public Guid GetLocationIDUsingLocationXref(string externalLocationID)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT internal_rec_id FROM intrf_location_mstr WHERE external_rec_id = @external_rec_id AND external_system_id = @external_system_id",
                                            new SmartParam("@external_rec_id", externalLocationID),
                                            new SmartParam("@external_system_id", ImmunizationManager.registrySettings.RegistryId));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Maps an external encounter ID to the internal one through intrf_enc_xref for the
        /// configured registry.
        /// </summary>
        public Guid GetEncounterIDUsingEncounterXref(string externalID)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT internal_rec_id FROM intrf_enc_xref WHERE external_rec_id = @external_rec_id AND external_system_id = @external_system_id",
                                            new SmartParam("@external_rec_id", externalID),
                                            new SmartParam("@external_system_id", ImmunizationManager.registrySettings.RegistryId));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Matches the text directly against enc_nbr, with no registry filter, so the value must be
        /// the internal encounter number rather than a registry's own ID.
        /// </summary>
        public Guid GetEncounterIDUsingEncounterNbr(string externalID)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT enc_id FROM patient_encounter WHERE enc_nbr = @enc_nbr",
                                            new SmartParam("@enc_nbr", externalID));
            }

            return result.GetSysGuid();
        }

        /// <summary>
        /// Finds the user linked to a provider through user_provider_xref, limited by a subquery to
        /// the relationship whose description is 'Self'. It returns null when nothing comes back,
        /// and otherwise the value as an int.
        /// </summary>
        public int? GetUserIDFromProviderID(Guid providerID)
        {
            string query = "SELECT user_id FROM user_provider_xref WHERE provider_id = @providerID " +
                           "AND relationship_id = (SELECT relationship_id from user_provider_relationship WHERE relationship_desc = 'Self')";

            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(query, new SmartParam("@providerID", providerID));
                
                // This empty check must come before GetInt32, so that a provider with no linked
                // user yields null instead of going through the int conversion.
                if (result.IsNullOrEmpty)
                    return null;
            }

            return result.GetInt32();
        }

        /// <summary>
        /// Looks up a master list item ID by its list type and its exact description text; both
        /// must match.
        /// </summary>
        public Guid GetMasterListID(string masterListDescription, string masterListType)
        {
            SmartValue result;

            using (DatabaseClient client = CreateDatabaseClient())
            {
                result = client.ExecuteSmartValue(
                                            "SELECT mstr_list_item_id FROM mstr_lists WHERE mstr_list_type = @type AND mstr_list_item_desc = @desc",
                                            new SmartParam("@type", masterListType),
                                            new SmartParam("@desc", masterListDescription));
            }

            return result.GetSysGuid();
        }


        /// <summary>
        /// Builds a new client on each call from the process instance and the DSN, user and
        /// password in registrySettings. The caller owns the client and must dispose it, as every
        /// method here does with using.
        /// </summary>
        private DatabaseClient CreateDatabaseClient()
        {
            DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance,
                                                       ImmunizationManager.registrySettings.DbDsnString,
                                                       ImmunizationManager.registrySettings.DbUserId,
                                                       ImmunizationManager.registrySettings.DbPassword);

            return client;
        }


        /// <summary>
        /// The SmarterParam overloads build a SmartParam that carries no value when the input
        /// counts as missing. In that case the three-argument constructor gives only a type and the
        /// Input direction. For DateTime?, missing means HasValue is false.
        /// </summary>
        private SmartParam SmarterParam(string paramName, DateTime? inputValue)
        {
            SmartParam result = null;

            if (false == inputValue.HasValue)
            {
                result = new SmartParam(paramName, DBCommand.DbDataTypes.DateTime, ParameterDirection.Input);
            }
            else
            {
                result = new SmartParam(paramName, inputValue);
            }

            return result;
        }

        /// <summary>
        /// A non-nullable DateTime has no missing case, so its value is always bound.
        /// </summary>
        private SmartParam SmarterParam(string paramName, DateTime inputValue)
        {
            SmartParam result = null;

            result = new SmartParam(paramName, inputValue);

            return result;
        }

        /// <summary>
        /// Treats both null and Guid.Empty as missing. For example, Guid.Empty produces a typed
        /// Guid parameter with no value, rather than binding Guid.Empty itself.
        /// </summary>
        private SmartParam SmarterParam(string paramName, Guid? inputValue)
        {
            SmartParam result = null;

            if ((inputValue.HasValue && inputValue == Guid.Empty)
                || false == inputValue.HasValue)
            {
                result = new SmartParam(paramName, DBCommand.DbDataTypes.Guid, ParameterDirection.Input);
            }
            else
            {
                result = new SmartParam(paramName, inputValue);
            }

            return result;
        }

        /// <summary>
        /// Applies the same rule to a plain Guid: Guid.Empty becomes a typed Guid parameter with no
        /// value.
        /// </summary>
        private SmartParam SmarterParam(string paramName, Guid inputValue)
        {
            SmartParam result = null;

            if (Guid.Empty == inputValue)
            {
                result = new SmartParam(paramName, DBCommand.DbDataTypes.Guid, ParameterDirection.Input);
            }
            else
            {
                result = new SmartParam(paramName, inputValue);
            }

            return result;
        }

        /// <summary>
        /// Only null counts as missing here; an empty string is bound as an ordinary value.
        /// </summary>
        private SmartParam SmarterParam(string paramName, string inputValue)
        {
            SmartParam result = null;

            if (null == inputValue)
            {
                result = new SmartParam(paramName, DBCommand.DbDataTypes.String, ParameterDirection.Input);
            }
            else
            {
                result = new SmartParam(paramName, inputValue);
            }

            return result;
        }


        /// <summary>
        /// A null int? becomes a typed Int32 parameter without a value, while zero is bound as 0.
        /// </summary>
        private SmartParam SmarterParam(string paramName, int? inputValue)
        {
            SmartParam result = null;

            if (false == inputValue.HasValue)
            {
                result = new SmartParam(paramName, DBCommand.DbDataTypes.Int32, ParameterDirection.Input);
            }
            else
            {
                result = new SmartParam(paramName, inputValue);
            }

            return result;
        }

        /// <summary>
        /// A plain int is always bound, including 0.
        /// </summary>
        private SmartParam SmarterParam(string paramName, int inputValue)
        {
            SmartParam result = null;

            result = new SmartParam(paramName, inputValue);

            return result;
        }

    }
}
