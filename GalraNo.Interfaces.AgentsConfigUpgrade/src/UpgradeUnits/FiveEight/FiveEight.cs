/*
 * Declares a chain of upgrade units. Each unit's Upgrade attribute names a source version and
 * revision and a target version and revision, and each target matches the next unit's source, so
 * the chain runs from 5.7 revision 0 to 5.8 revision 0.4. Every constructor fills the inherited
 * WorkUnits collection with the steps for that hop.
 */
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.UpgradeUnits.FiveEight
{
	[Upgrade("5.7", 0, "5.8", 0, Description = "Single database convertion in RosettaMgr.exe.config and replacing option Use_Events_Xref with Event_ID_Option for appointment agents.")]
	public class FiveEight01UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight01UpgradeUnit()
		{
			// Ten work units are appended here, so the hop from 5.7 to 5.8 carries more steps than
			// any other unit in this file.
			WorkUnits.Add(new WorkUnit0001());
			WorkUnits.Add(new WorkUnit0002());
			WorkUnits.Add(new WorkUnit0003());
			WorkUnits.Add(new WorkUnit0004());
			WorkUnits.Add(new WorkUnit0005());
			WorkUnits.Add(new WorkUnit0006());
			WorkUnits.Add(new WorkUnit0007());
			WorkUnits.Add(new WorkUnit0008());
			WorkUnits.Add(new WorkUnit0009());
			WorkUnits.Add(new WorkUnit0010());
		}
	}

	/// <summary>
	/// Revisions are numeric, so 0.1 follows revision 0 within the same 5.8 version.
	/// </summary>
	[Upgrade("5.8", 0, "5.8", 0.1, Description = "Migrate template based immunization export agents to order based immunization export agents.")]
	public class FiveEight02UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight02UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit0011());
			WorkUnits.Add(new WorkUnit0012());
		}
	}

	[Upgrade("5.8", 0.1, "5.8", 0.2, Description = "Update 'Set_Ordered_Elsewhere_Ind' option, if needed.")]
	public class FiveEight03UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight03UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnit0013());
		}
	}

    [Upgrade("5.8", 0.2, "5.8", 0.3, Description = "Update stylesheet location to 'http://www.stylesheets.example/public/CDA_NGMU2.xsl' if the client is using GalraNo stylesheet")]
    public class FiveEight04UpgradeUnit : BaseUpgradeUnit
    {
        public FiveEight04UpgradeUnit()
        {
            // This hop adds a single step.
            WorkUnits.Add(new WorkUnit0016());
        }
    }

	[Upgrade("5.8", 0.3, "5.8", 0.4, Description = "Add 'Include Clinical Guidelines In Plan of Care Section' option")]
	public class FiveEight05UpgradeUnit : BaseUpgradeUnit
	{
		public FiveEight05UpgradeUnit()
		{
			WorkUnits.Add(new WorkUnitIncludePatientGuidelines());
		}
	}
}
