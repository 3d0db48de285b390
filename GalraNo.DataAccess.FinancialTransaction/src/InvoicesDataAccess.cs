/*
 * Reads and updates rows of the invoices table. Get fetches one invoice by id through Read, which
 * appends an optional WHERE fragment to a fixed SELECT and maps each row with FromReader.
 * UpdateTaxRateIndicators writes the two tax flags back. Each call uses the injected
 * DatabaseClient if there is one, otherwise it opens and disposes a client for
 * InstanceMgr.ProcessInstance.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Contract.FinancialTransaction;
using DbCommand = GalraNo.Data.DBCommand;

namespace GalraNo.DataAccess.FinancialTransaction
{
	public class InvoicesDataAccess : IInvoicesDataAccess
	{
		/// <summary>
		/// Owned by the caller; null means each call opens its own client.
		/// </summary>
		private DatabaseClient _dbClient;
		public InvoicesDataAccess()
		{		
		}
		public InvoicesDataAccess(DatabaseClient dbClient)
		{
			_dbClient = dbClient;
		}
	
		public InvoicesData Get(Guid invoiceId)
		{
			// The fragment relies on alias i from Read's FROM clause; only the first matching row
			// is kept.
			var data = Read("i.invoice_id= @InvoiceId",
				new SmartParam("@InvoiceId", invoiceId, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input)).FirstOrDefault();
			if (data != null)
            {
                return data;
            }
			
			// A missing invoice is reported as an exception, never as a null result.
			throw new ApplicationException("Invoice record not found for invoice id: " + invoiceId);
			
		}
		
		/// <summary>
		/// Update TaxRateIndicator and InvoiceTaxRateIndicator
		/// </summary>
		public void UpdateTaxRateIndicators(Guid invoiceID, bool taxRateIndicator,
                                            bool invoiceTaxRateIndicator)
		{
			// The flags are stored as single characters: true becomes 'Y' and false 'N'.
			var sql = "Update invoices set tax_rate_ind=@TaxRateIndicator, inv_tax_rate_ind=@InvoiceTaxRateIndicator where invoice_ID=@InvoiceID";
			var parameters = new List<SmartParam> {
					new SmartParam("@TaxRateIndicator", taxRateIndicator ? 'Y' : 'N', DbCommand.DbDataTypes.CharType, ParameterDirection.Input),
					new SmartParam("@InvoiceTaxRateIndicator",invoiceTaxRateIndicator ? 'Y' : 'N', DbCommand.DbDataTypes.CharType, ParameterDirection.Input),
					new SmartParam("@InvoiceID", invoiceID, DbCommand.DbDataTypes.VarDbCharType, ParameterDirection.Input),
				
				};
			// A client opened here is disposed as soon as the update finishes; an injected one
			// stays open.
			if(_dbClient == null)
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					client.ExecuteNonQuery(sql, parameters.ToArray());
				}
			}
			else
			{
				_dbClient.ExecuteNonQuery(sql, parameters.ToArray());
			}			
		}
		
		/// <summary>
		/// SourceId repeats invoice_id and SourceType is fixed to "I", so an invoice carries its
		/// own id as the source id; the two indicator columns are turned into booleans by
		/// GetBooleanSafe.
		/// </summary>
		private InvoicesData FromReader(SmartDataReader reader)
		{
			var data = new InvoicesData
			{
				EnterpriseId = reader["enterprise_id"].ToString(),
                PracticeId = reader["practice_id"].ToString(),
                InvoiceId = reader["invoice_id"].GetSysGuidSafe(),
                InvoiceTaxRateIndicator = reader["inv_tax_rate_ind"].GetBooleanSafe(),
                TaxRateIndicator = reader["tax_rate_ind"].GetBooleanSafe(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                SourceId = reader["invoice_id"].GetSysGuidSafe(),
				SourceNumber = reader["invoice_nbr"].GetInt32Safe(),
                SourceType = "I",
			};
			return data;
		}
		
		/// <summary>
		/// The where fragment is appended verbatim after WHERE, so it may refer to the alias i and
		/// must carry its values as parameters; an empty fragment selects every invoice.
		/// </summary>
		private IEnumerable<InvoicesData> Read(string where, params SmartParam[] parameters)
		{
			var ret = new List<InvoicesData>();
			var sql = @"SELECT enterprise_id, practice_id, invoice_id, invoice_nbr,
                        inv_tax_rate_ind, tax_rate_ind, create_timestamp  FROM invoices i";
			
			if (!string.IsNullOrEmpty(where))
			{
				sql += " WHERE " + where;
			}
			if(_dbClient == null)
			{
				using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
				{
					ret = ExecuteRead(parameters, ret, sql, client);
				}
			}
			else
			{
				ret = ExecuteRead(parameters, ret, sql, _dbClient);
			}
			return ret;
		}
		
		/// <summary>
		/// Appends each row to the given list and returns that same list after the reader is
		/// disposed.
		/// </summary>
		private List<InvoicesData> ExecuteRead(SmartParam[] parameters, List<InvoicesData> ret, string sql, DatabaseClient client)
		{
			using (var reader = new SmartDataReader(sql, client, parameters))
			{
				while (reader.Read())
				{
					ret.Add(FromReader(reader));
				}
			}
			return ret;
		}
	}
}
