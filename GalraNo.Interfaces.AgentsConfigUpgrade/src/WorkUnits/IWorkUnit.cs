/*
 * Contract for one upgrade step: takes an XDocument, returns an UpgradeActivity result.
 */
using System.Xml.Linq;
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public interface IWorkUnit
    {
        UpgradeActivity ExecuteWorkUnit(XDocument xDocument);
    }
}
