/*
 * Builds an Encounter and an Invoice SIM mode engine over the same audit and data environment and
 * returns the first one whose IsMatch accepts the source type.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    public static class SIMModeEngineCreator
    {
        public static ISIMModeEngine GetSIMModeEngine(ResultAudit resultAudit, Source.Type sourceType, DataAccessEnvironment dataAccessEnvironment = null)
        {
            List<ISIMModeEngine> list = new List<ISIMModeEngine>
                {
                    (new SIMModeEncounter(resultAudit, dataAccessEnvironment)),
                    (new SIMModeInvoice(resultAudit, dataAccessEnvironment)),
                };
            // First throws InvalidOperationException when neither engine matches the source type.
            return list.First(s => s.IsMatch(sourceType));
        }
    }
}
