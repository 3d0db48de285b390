using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
  /// <summary>
  /// Chooses which upgrade units are newer than the document's stamps and orders them by codebase
  /// version, then by document version.
  /// </summary>
  public class HieGatewayUpgradeUnitLoader: IUpgradeUnitLoader
  {
    private List<IUpgradeUnit> configUpgradeUnits;
    private double configFromVersion;
    private Version configFromCodeBaseVersion;
    private readonly Assembly assembly;

    public HieGatewayUpgradeUnitLoader(Assembly assembly)
    {
      this.assembly = assembly;
    }

    public IEnumerable<IUpgradeUnit> LoadUpgradeUnits(double fromVersion, Version fromCodeBaseVersion)
    {

      // The list is built once per pair of versions; later calls with the same versions reuse it.
      if (configUpgradeUnits != null && configFromVersion == fromVersion &&
        configFromCodeBaseVersion == fromCodeBaseVersion)
      {
        return configUpgradeUnits;
      }

      // First, we grab a list of types inside our assembly that has the Upgrade Attribute
      var unitsInOrder = assembly.GetTypes()
        .Where(t => t.HasAttribute<UpgradeAttribute>())
        // Then we map the lists to a simplified one that has both 
        // the type and the attribute, because we need to order them
        // by the codebase version mainly and then by the version.
        .Select(t => new {t, attr = t.GetAttribute<UpgradeAttribute>()})
        // This last where clause makes sure only types that implement
        // IUpgradeUnit are kept, and then checks from which we are 
        // upgrading and keeps only the upgrades that will need to
        // be executed.
        .Where(a => a.t.ImplementsInterface<IUpgradeUnit>() &&
          a.attr.CurrentCodeBaseVersionForUnit >= fromCodeBaseVersion &&
          ((a.attr.CurrentVersionForUnit > fromVersion 
          && a.attr.CurrentCodeBaseVersionForUnit == fromCodeBaseVersion) ||
          a.attr.CurrentCodeBaseVersionForUnit > fromCodeBaseVersion)).
          OrderBy(a => a.attr.CurrentCodeBaseVersionForUnit).
          ThenBy(a => a.attr.CurrentVersionForUnit).
          Select(a => Activator.CreateInstance(a.t) as IUpgradeUnit).ToList();

      configUpgradeUnits = unitsInOrder;
      configFromVersion = fromVersion;
      configFromCodeBaseVersion = fromCodeBaseVersion;
      return configUpgradeUnits;
    }
  }
}
