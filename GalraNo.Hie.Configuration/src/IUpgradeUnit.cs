/*
 * Contracts for one upgrade step and for a loader that picks the steps to run from a starting
 * version pair. A step changes a set of documents, reports its activities and progress, and then
 * updates the documents' versions.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Configuration.ProgressReporters;

namespace GalraNo.Hie.Configuration
{
  public interface IUpgradeUnit
  {
    List<UpgradeActivity> Execute(List<DocumentWithMetadata> documents, IProgressReporter progressReporter, string queueId);

    void UpdateVersions(IEnumerable<DocumentWithMetadata> configDocuments);
  }

  public interface IUpgradeUnitLoader
  {
    IEnumerable<IUpgradeUnit> LoadUpgradeUnits(double fromVersion, Version fromCodeBaseVersion);
  }
}
