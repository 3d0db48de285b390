/*
 * Three upgrade units within branch 5.8.1, whose Upgrade attribute values step through 0.0, 0.1,
 * 0.2 and 0.3, so each one starts where the previous one ends. Each unit only registers its work
 * units, and the base class runs them and stamps the versions.
 */
using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEightOne
{
    [Upgrade("5.8.1", 0.0, "5.8.1", 0.1, Description = "Migrate template based immunization export agents to order based immunization export agents.")]
    public class FiveEightOne02UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne02UpgradeUnit()
        {
            // Both work units edit the same document in this order within one version step.
            WorkUnits.Add(new WorkUnit0011());
            WorkUnits.Add(new WorkUnit0012());
        }
    }

    [Upgrade("5.8.1", 0.1, "5.8.1", 0.2, Description = "Update 'Set_Ordered_Elsewhere_Ind' option, if needed.")]
    public class FiveEightOne03UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne03UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0013());
        }
    }

    [Upgrade("5.8.1", 0.2, "5.8.1", 0.3, Description = "Update 'ADTA28' and 'ADTA31' options to 'uncheck' the PV1 segment if it is checked since prior versions did not send it for those message types, but now we do.")]
    public class FiveEightOne04UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEightOne04UpgradeUnit()
        {
            WorkUnits.Add(new WorkUnit0014());
        }
    }
}
