/*
 * Reads a legacy config file through ConfigManager and collects each distinct DSN from the agents
 * that have a database, keeping first-seen order.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	/// <summary>
	/// This class provides the list of database that are used by a legacy config
	/// file
	/// </summary>
	public class LegacyConfigDatabaseListProvider : ILegacyConfigDatabaseListProvider
	{
		private List<string> DSNList { get; set; }

		public List<string> GetDatabaseList(string filePath)
		{
			// A new list is made on each call, so results never pile up across files, and a list
			// returned earlier is not altered by later calls.
			ResetDSNList();
			BuildDSNList(filePath);
			return DSNList;
		}

		private void ResetDSNList()
		{
			DSNList = new List<string>();
		}

		private void BuildDSNList(string filePath)
		{
			var configManager = new ConfigManager(filePath);
			configManager.Load();

			foreach (ConfigManager.AgentInformation agentInformation in configManager.Agents)
			{
				// Agents without database information add nothing.
				if (agentInformation.Database != null)
				{
					AddDSN(agentInformation.Database.DSN);
				}
			}
		}

		private void AddDSN(string dsn)
		{
			// List.Contains compares strings exactly, so DSNs A, B, A give [A, B], while values
			// differing only in case are both kept.
			if (!DSNList.Contains(dsn))
			{
				DSNList.Add(dsn);
			}
		}
	}
}
