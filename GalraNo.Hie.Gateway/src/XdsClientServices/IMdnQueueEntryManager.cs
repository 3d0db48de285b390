/*
 * Declares adding an MDN queue entry for an external sequence id. The sequence is terminated
 * unless the caller passes false.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public interface IMdnQueueEntryManager
    {
        void AddQueueEntry(string externalSeqId, Contracts.Configuration.Xds.Mdn mdnConfig, ICoreLogger logger, UserContextBo userContextBo, string msgTo, Guid referralId, bool terminateSequence = true);
    }
}
