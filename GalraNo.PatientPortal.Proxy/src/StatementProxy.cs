/*
 * Client-side proxy for the statement service: each explicit IStatementManager member passes a
 * lambda to the base class's Invoke and returns its result.
 */
using System;
using System.ServiceModel.Channels;
using GalraNo.PatientPortal.Contract.Statement;
using GalraNo.iFX.Proxy;

namespace GalraNo.PatientPortal.Proxy
{
  public sealed class StatementProxy : PatientPortalProxyBase<IStatementManager>, IStatementManager
  {
    public StatementProxy()
    {
    }

    /// <summary>
    /// Unlike the sibling proxies, this passes the address to the base constructor rather than to
    /// OpenChannel.
    /// </summary>
    public StatementProxy(string baseAddress)
      : base(baseAddress)
    {
    }

    StatementDetail[] IStatementManager.GetStatements(Guid personId)
    {
      return this.Invoke(m => ((IStatementManager)m).GetStatements(personId));
    }

    StatementDetail[] IStatementManager.GetStatementsForAll(Guid[] personIds)
    {
      return this.Invoke(m => ((IStatementManager)m).GetStatementsForAll(personIds));
    }

    StatementDetail IStatementManager.StatementDetailInboxView(Guid statementId)
    {
      return this.Invoke(m => ((IStatementManager)m).StatementDetailInboxView(statementId));
    }
  }
}
