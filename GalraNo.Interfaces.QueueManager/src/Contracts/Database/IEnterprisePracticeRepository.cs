/*
 * Data access contract listing the enterprise and practice pairs available to a given user id.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Security;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IEnterprisePracticeRepository
	{
        List<EnterprisePracticePair> GetEnterprisePracticesForUser(string userId);
    }
}
