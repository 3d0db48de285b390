/*
 * Test subclass of AgentOptions: seeds a query timeout option and answers IConfiguration lookups
 * by the last path segment, with a fixed answer for Time_Zone.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.UnitTest
{
	public class SubClassAgentOptions: AgentOptions, IConfiguration
	{
		public SubClassAgentOptions()
		{
			options["Database_Query_Timeout"] = new NGValue("60");
		}

		NGValue IConfiguration.this[string keyPath]
		{
			get
			{
				// LastIndexOf gives -1 when there is no '/', so the whole string is kept;
				// "Agent/Time_Zone" also yields "Time_Zone".
				string key = keyPath.Substring(keyPath.LastIndexOf('/') + 1);
				if (key == "Time_Zone")
				{
					return new NGValue("Default Behavior");
				}
				else
				{
					var o = base[key];
					return new NGValue(o);
				}
			}
			set
			{
				base[keyPath.Substring(keyPath.LastIndexOf('/') + 1)] = value.Value;
			}
		}
	}
}
