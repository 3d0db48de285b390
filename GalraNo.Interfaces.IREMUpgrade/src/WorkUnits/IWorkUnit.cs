/*
 * A single upgrade step run on a parsed document for a queue entry.
 */
using System.Xml.Linq;
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.IREMUpgrade.WorkUnits
{

	public interface IWorkUnit
	{
		UpgradeActivity ExecuteWorkUnit(XDocument xDocument, string queueId);
	}

}
