/*
 * Builds the advanced encounter, legacy encounter and legacy invoice engines on every call, all
 * sharing the caller's ResultAudit and data access environment. It returns the first engine whose
 * IsMatch accepts the mode and source type.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.Engine.FinancialTransaction
{
    public static class ServiceItemLibraryIdEngineCreator
    {
        public static IServiceItemLibraryIdEngine GetServiceItemLibraryIdEngine(ResultAudit resultAudit,
            SIMMode.Mode mode, Source.Type sourceType, DataAccessEnvironment dataAccessEnvironment = null)
        {
            var defaultServiceItemLibraryIdEngine = new List<IServiceItemLibraryIdEngine>()
            {
                new ServiceItemLibraryIdEncounterAdvancedMode(resultAudit, dataAccessEnvironment),
                new ServiceItemLibraryIdEncounterLegacyMode(resultAudit, dataAccessEnvironment),
                new ServiceItemLibraryIdInvoiceLegacyMode(resultAudit, dataAccessEnvironment)
            };
      
            // First throws InvalidOperationException when no engine matches, and list order
            // decides which engine wins if two accept the same pair.
            return defaultServiceItemLibraryIdEngine.First(s => s.IsMatch(mode, sourceType));

        }

    }
}
