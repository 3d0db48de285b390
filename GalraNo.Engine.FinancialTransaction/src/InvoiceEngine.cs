/*
 * Loads invoice records by id through an invoice data-access object chosen once at construction.
 */
using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.DataAccess.FinancialTransaction;

namespace GalraNo.Engine.FinancialTransaction
{
	public class InvoiceEngine : IInvoiceEngine
	{
		private IInvoicesDataAccess _invoicesDataAccess;

        public InvoiceEngine(DataAccessEnvironment parms = null)
		{
            // Uses the environment's invoice data access if set, otherwise builds a default one.
            _invoicesDataAccess = (parms == null || parms.InvoicesDataAccess == null) ? new InvoicesDataAccess() : parms.InvoicesDataAccess;
		}

        public InvoicesData GetInvoice(Guid invoiceId)
		{
            return _invoicesDataAccess.Get(invoiceId);
		}
	}
}
