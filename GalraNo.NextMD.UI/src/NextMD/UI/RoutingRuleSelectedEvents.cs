using GalraNo.GaldaRel.Communications;

namespace GalraNo.NextMD.UI
{
    /// <summary>A routing rule was picked in the routing lists.</summary>
    public delegate void evtRoutingRuleSelected(UserRoutingRule rule);

    /// <summary>Several routing rules were picked in the routing lists.</summary>
    public delegate void evtRoutingRulesSelected(UserRoutingRulesCollection rules);
}
