/*
 * Maps identifiers from an external system to internal database IDs for providers, users,
 * locations and encounters. Each lookup reads its option from the shared
 * ImmunizationManager.registrySettings on every call. It compares that option, ignoring case, with
 * the constants below and passes the ID to the DataAccess method for that option. The user lookup
 * goes through the provider lookup first, so it also follows the provider option.
 */
using GalraNo.EMR.Lab.Interfaces;
using System;

namespace Galrano.Rosetta.ImmunizationService.Classes
{
    public static class Utilities
    {
        /// <summary>
        /// These strings are the recognised values of the registry ID options. A setting such as
        /// "npi" matches ProviderNpiOptionValue because every comparison ignores case.
        /// </summary>
        public static readonly string ExternalXrefOptionValue = "ExternalSystemXref";
        public static readonly string GalraNoIDOptionValue = "GalraNoId";
        public static readonly string ProviderNpiOptionValue = "NPI";
        public static readonly string ProviderUpinOptionValue = "UPIN";
        public static readonly string EncounterNbrOptionValue = "EncounterNbr";

        /// <summary>
        /// Find Provider internal ID
        /// </summary>
        /// <param name="importedID">Provider id from source system </param>
        /// <returns>provider id inside database</returns>
        public static Guid? FindProviderInternalID(string importedID)
        {
            // An empty ID and an unrecognised ProviderIDOption both return Guid.Empty, not null.
            // In this method a null result can only come from a DataAccess call.
            if (string.IsNullOrEmpty(importedID))
                return Guid.Empty;

            DataAccess da = new DataAccess();

            if (string.Compare(ImmunizationManager.registrySettings.ProviderIDOption,
                                ExternalXrefOptionValue, true) == 0)
            {
                return da.GetInternalIDUsingProviderXref(importedID);
            }
            else if (string.Compare (ImmunizationManager.registrySettings.ProviderIDOption,
                                    ProviderNpiOptionValue, true) == 0)
            {
                return da.GetProviderIDUsingNPI(importedID);
            }
            else if (string.Compare (ImmunizationManager.registrySettings.ProviderIDOption,
                                    ProviderUpinOptionValue, true) == 0)
            {
                return da.GetProviderIDUsingUPIN(importedID);
            }
            else if (string.Compare(ImmunizationManager.registrySettings.ProviderIDOption,
                                    GalraNoIDOptionValue, true) == 0)
            {
                // The ID must parse as a GUID before it is checked against the database. Otherwise
                // the lookup ends with Guid.Empty and makes no database call.
                if (!new GalraNo.Core.NGValue(importedID).IsGUID)
                    return Guid.Empty;
                return da.ValidateProviderID(importedID);
            }

            return Guid.Empty;
        }

        /// <summary>
        /// Find user id from provider id using user and provider relation
        /// </summary>
        public static int? FindUserIdFromExternalProviderID(string importedID)
        {
            if (string.IsNullOrEmpty(importedID))
                return null;

            // The provider lookup reports a miss either as Guid.Empty or as null from the data
            // layer. Both are treated as not found and return null before the user relation is
            // queried.
            Guid? userId = Utilities.FindProviderInternalID(importedID);
            if ( userId == null || userId == Guid.Empty)
                return null;

            DataAccess da = new DataAccess();

            return da.GetUserIDFromProviderID (userId.Value);
        }

        /// <summary>
        /// Unlike the provider lookup, this returns null rather than Guid.Empty when the ID is
        /// empty or the option is unrecognized. Only the Xref and GalraNoId options are supported.
        /// </summary>
        public static Guid? FindInternalLocationID(string importedID)
        {
            if (string.IsNullOrEmpty(importedID))
                return null;

            DataAccess da = new DataAccess();

            // The location lookup has no NPI or UPIN branch, so an option with either of those
            // values falls through to null.
            if (string.Compare (ImmunizationManager.registrySettings.LocationIDOption, 
                                ExternalXrefOptionValue, true) == 0)
            {
                return da.GetLocationIDUsingLocationXref(importedID);
            }
            else if (string.Compare (ImmunizationManager.registrySettings.LocationIDOption, 
                                    GalraNoIDOptionValue, true) == 0 )
            {
                return da.ValidateLocationID(importedID);
            }

            return null;
        }

        /// <summary>
        /// Supports the Xref, EncounterNbr and GalraNoId options; returns null for an empty ID or
        /// any other option.
        /// </summary>
        public static Guid? FindInternalEncounterID(string importedID)
        {
            if (string.IsNullOrEmpty(importedID))
                return null;

            DataAccess da = new DataAccess();

            // EncounterNbr is accepted only here; the provider and location lookups treat that
            // option as unrecognised.
            if (string.Compare (ImmunizationManager.registrySettings.EncounterIDOption, 
                                ExternalXrefOptionValue, true) == 0)
            {
                return da.GetEncounterIDUsingEncounterXref(importedID);
            }
            else if (string.Compare(ImmunizationManager.registrySettings.EncounterIDOption, 
                                    EncounterNbrOptionValue, true) == 0)
            {
                return da.GetEncounterIDUsingEncounterNbr(importedID);
            }
            else if (string.Compare(ImmunizationManager.registrySettings.EncounterIDOption,
                                    GalraNoIDOptionValue, true) == 0)
            {
                return da.ValidateEncounterId(importedID);
            }

            return null;
        }
    }
}
