/*
 * Builds the ordered chain of upgrade units for a document by walking forward from its starting
 * version pair. Each step looks in the given assembly for a unit whose attribute's prior document
 * and codebase versions equal the current pair. It then moves the pair to that unit's current
 * versions. The walk ends when no unit starts at the current pair, so a gap in the chain ends the
 * list at that point.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
  public class IRemUpgradeUnitLoader : IUpgradeUnitLoader
  {
    private Assembly assembly;

    public IRemUpgradeUnitLoader(Assembly assembly)
    {
      this.assembly = assembly;
    }

    public IEnumerable<IUpgradeUnit> LoadUpgradeUnits(double fromVersion, Version fromCodeBaseVersion)
    {
      var currVersion = fromVersion;
      var currCodeBaseVersion = fromCodeBaseVersion;
      var result = new List<IUpgradeUnit>();

      bool stop = false;

      while (!stop)
      {
        // Each found unit is instantiated here and kept in the result, so the units returned are
        // the same instances whose attributes moved the pair forward.
        IUpgradeUnit currUpgradeUnit = GetNextUpgradeUnitForVersions(currVersion, currCodeBaseVersion);

        if (currUpgradeUnit == null)
        {
          stop = true;
        }
        else
        {
          result.Add(currUpgradeUnit);
          // The next search starts from where this unit leaves the document. For example, a unit
          // going from 1.0 at 5.6.0 to 1.1 at 5.6.0 makes the next search look for a unit whose
          // prior pair is 1.1 at 5.6.0.
          currVersion = currUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit;
          currCodeBaseVersion = currUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit;
        }
      }

      return result;
    }

    private IUpgradeUnit GetNextUpgradeUnitForVersions(double currentXDocumentVersion, Version currentCodeBaseVersion)
    {

      // Both prior versions must match exactly. When several types start at the same pair, only
      // the one with the lowest current codebase version is created.
      return assembly.GetTypes()
        .Where(t => t.HasAttribute<UpgradeAttribute>() && t.ImplementsInterface<IUpgradeUnit>() && 
        t.GetAttribute<UpgradeAttribute>().PriorVersionForUnit == currentXDocumentVersion &&
        t.GetAttribute<UpgradeAttribute>().PriorCodeBaseVersionForUnit == currentCodeBaseVersion).
        OrderBy(t => t.GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit).
        Select(t => Activator.CreateInstance(t) as IUpgradeUnit).
        FirstOrDefault();
    }

  }
}
