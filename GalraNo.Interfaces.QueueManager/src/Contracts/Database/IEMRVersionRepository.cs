/*
 * Contract that reads the EMR version as a System.Version.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
	public interface IEMRVersionRepository
	{
        Version GetEMRVersion();
    }
}
