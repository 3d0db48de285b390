/*
 * When the UpdatePatientXRef preference is on, reads a person id and a list of external ids from a
 * message row's ModifiedIREM and inserts or updates one cross-reference per external id through
 * the repository. The person identifiers are kept in fields between reading and the loop and are
 * overwritten on each call. Any exception is logged and swallowed, so rows written before a
 * failure stay written.
 */
using System;
using System.Collections.Generic;

using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.Processing
{
  public class PatientXRefUpdater : IPatientXRefUpdater
  {
    public PatientXRefUpdater(IUser user, ICoreLogger logger, INGDatabaseRepository repository, IPreferences preferences)
    {
      if (user == null) { throw new ArgumentNullException("User"); }
      if (logger == null) { throw new ArgumentNullException("Logger"); }
      if (repository == null) { throw new ArgumentNullException("Repository"); }
      if (preferences == null){ throw new ArgumentNullException("Preferences"); }
      User = user;
      Logger = logger;
      Repository = repository;
      Preferences = preferences;
    }

    #region Properties

    private IUser User { get; set; }
    private ICoreLogger Logger { get; set; }
    private INGDatabaseRepository Repository { get; set; }
    private IPreferences Preferences { get; set; }

    private string PersonId { get; set; }
    private List<PersonExternalId> PersonExternalIds { get; set; }

    #endregion

    public void UpdatePatientXRef(IMessageRow messageRow)
    {
      try
      {
        // With the preference off nothing is read or written.
        if (Preferences.UpdatePatientXRef == false) { return; }
		SetPersonIdentifiers(messageRow);
        foreach (var externalId in PersonExternalIds)
        {
          // Skips entries missing a value: an external id with an empty system id is not written,
          // and an empty PersonId skips every entry.
          if (ValidPersonIdentifiers(externalId))
          {
            Repository.InsertOrUpdatePatientXRef(User.UserId, PersonId, externalId.ExternalId, externalId.ExternalSystemId);
          }
        }
      }
      catch (Exception e)
      {
        Logger.Error("PatientXRefUpdater.UpdatePatientXRef threw exception: " + e);
      }
    }

    private void SetPersonIdentifiers(IMessageRow messageRow)
    {
      IRemReader reader = new IRemReader(messageRow.ModifiedIREM);
      PersonId = reader.Demographics.PersonId;
      PersonExternalIds = reader.Demographics.PersonExternalIds;
    }

    /// <summary>
    /// Compares only against String.Empty.
    /// </summary>
    private bool ValidPersonIdentifiers(PersonExternalId externalId)
    {
      return (PersonId != String.Empty) && (externalId.ExternalId != String.Empty) && (externalId.ExternalSystemId != String.Empty);
    }
  }
}
