/*
 * Sends queue audit events to the GalraNo.Audit.Client holding-tank audit log.
 * ClaimOrphanedRecord, Commit, Delete, Match and Revert each call the client method of the same
 * name. Each passes the entry's queue id, person id, match type, message type and holding-tank
 * reason unchanged. The entry's value-change list goes through ConvertDataTrail and is sent as an
 * array of client DataTrail records. No state is kept between calls, so the methods can be called
 * in any order.
 */
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Interfaces.QueueManager.Audit
{
    class NGAuditor : IAuditor
    {
        #region Interface

        public void ClaimOrphanedRecord(AuditEntry entry)
        {
           // Same argument order as the other event methods; a null DataTrail on the entry is sent
           // as an empty array.
           GalraNo.Audit.Client.AuditLog.InterfaceHoldingTank.ClaimOrphanedRecord(entry.QueueId, entry.PersonId, entry.MatchType,
                entry.MessageType, entry.HoldingTankReason, ConvertDataTrail(entry.DataTrail).ToArray());
        }

        public void Commit(AuditEntry entry)
        {


            GalraNo.Audit.Client.AuditLog.InterfaceHoldingTank.Commit(entry.QueueId, entry.PersonId, entry.MatchType,
                entry.MessageType, entry.HoldingTankReason, ConvertDataTrail(entry.DataTrail).ToArray());
        }

        public void Delete(AuditEntry entry)
        {
            GalraNo.Audit.Client.AuditLog.InterfaceHoldingTank.Delete(entry.QueueId, entry.PersonId, entry.MatchType,
                entry.MessageType, entry.HoldingTankReason, ConvertDataTrail(entry.DataTrail).ToArray());
        }

        public void Match(AuditEntry entry)
        {
            GalraNo.Audit.Client.AuditLog.InterfaceHoldingTank.Match(entry.QueueId, entry.PersonId, entry.MatchType,
                entry.MessageType, entry.HoldingTankReason, ConvertDataTrail(entry.DataTrail).ToArray());
        }

        public void Revert(AuditEntry entry)
        {
           GalraNo.Audit.Client.AuditLog.InterfaceHoldingTank.Revert(entry.QueueId, entry.PersonId, entry.MatchType,
                entry.MessageType, entry.HoldingTankReason, ConvertDataTrail(entry.DataTrail).ToArray());
        }

        public void Logoff()
        {

        }


        public void OrphanRecord(AuditEntry entry)
        {
            throw new NotImplementedException("FLIMFLAM");
        }

        #endregion

        #region private Methods

        /// <summary>
        /// Builds one new DataTrail per ValueChange in list order, passing location, field, old
        /// value, new value and description to the constructor in that order. The input list is
        /// left unchanged.
        /// </summary>
        private List<DataTrail> ConvertDataTrail(List<ValueChange> changeList)
        {
            List<DataTrail> trailList = new List<DataTrail>();
            // A null list gives an empty result rather than an exception, so an entry created
            // without a DataTrail can still be audited.
            if (changeList == null)
            {
                return trailList;
            }

            changeList.ForEach(c => trailList.Add(new DataTrail(c.Location, c.Field, c.OldValue, c.NewValue, c.Description)));
            return trailList;
        }

        #endregion
    }
}
