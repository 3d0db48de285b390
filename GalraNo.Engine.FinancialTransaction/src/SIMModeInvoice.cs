using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;
using GalraNo.Data;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
    /// <summary>
    /// SIM mode Invoice.  The mode of the SIM is always legacy for invoices.
    /// </summary>
    public class SIMModeInvoice : SIMModeEngine
    {
        private const string Flow = "Flow: Attempting to retrieve Invoice Data For Sim Mode Look Up. ";
        private readonly DatabaseClient _databaseClient;
        private IInvoicesDataAccess _invoiceDataAccess;
        private readonly ResultAudit _resultAudit;

        private IInvoicesDataAccess InvoicesDa
        {
            get
            {
                return _invoiceDataAccess ?? (_invoiceDataAccess = _databaseClient == null
                    ? new InvoicesDataAccess()
                    : new InvoicesDataAccess(_databaseClient));
            }
        }

        public SIMModeInvoice(ResultAudit resultAudit, DataAccessEnvironment parms = null) : base(resultAudit, parms)
        {
            if (parms != null)
            {
                _databaseClient = parms.DatabaseClient;
                _invoiceDataAccess = parms.InvoicesDataAccess;
            }
            _resultAudit = resultAudit;
            _resultAudit.Failure = false;
        }
        /// <summary>
        /// For Invoice, sourceId is the invoiceId.  
        /// </summary>
        /// <returns>the mode</returns>
        public override SIMMode.Mode Get(string enterpriseId, Guid sourceId)
        {
            return SIMMode.Mode.Legacy;
        }

        /// <summary>
        /// Resolves the enterprise id from the invoice when none is given. A null invoice and any
        /// data access error are both turned into the same ArgumentException, and the original
        /// exception is discarded.
        /// </summary>
        private string SetEnterpriseId(string enterpriseId, Guid sourceId)
        {
            if (string.IsNullOrEmpty(enterpriseId))
            {
                try
                {
                    var invoice = InvoicesDa.Get(sourceId);
                    if (invoice != null)
                    {
                        enterpriseId = invoice.EnterpriseId;
                    }
                    else
                    {
                        throw new Exception("");
                    }
                }
                catch (Exception)
                {
                    _resultAudit.AddMessage(ResultAudit.MsgType.Trace,
                        Flow + string.Format(@"Invoice data lookup failed.  Generating exception. InvoiceId: {0}", sourceId));
                    throw new ArgumentException("Unable to retrieve invoice associated with procedure");
                }
            }
            return enterpriseId;
        }

        ///  <summary>
        /// checks to see the SIM mode and source type are a match that belong together
        ///  </summary>
        ///  <param name="sourceType">source Type to check if it is a valid source type </param>
        ///  <returns> boolean </returns>
        public override bool IsMatch(Source.Type sourceType)
        {
            bool retVal = false;
            if (Source.Type.Invoice == sourceType)
            {
                retVal = true;
            }
            return retVal;
        }
    }
}
