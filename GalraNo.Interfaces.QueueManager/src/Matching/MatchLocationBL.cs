/*
 * Sets a user-chosen location id on queue messages. SetInputAndReturnResult stores the id from the
 * location input, and ChangeIREM writes that same id into each message's modified IREM through the
 * IREM editor.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchLocationBL : BaseMatchBL, IMatchLocationBL
    {
        /// <summary>
        /// Written by SetInputAndReturnResult and read by ChangeIREM, so the input must be fetched
        /// before the IREM is edited.
        /// </summary>
        private string matchedLocationId;

        public MatchLocationBL(ICoreLogger logger
            , IIntrfQueueRepository repository
            , IMessageUpdater updater
            , ILocationInput locationInput
            , IAuditor auditor
            , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (locationInput == null)
            {
                throw new ArgumentNullException("LocationInput");
            }

            LocationInput = locationInput;

            matchType = MatchType.LocationMatch;
        }

        public ILocationInput LocationInput { get; set; }

        public MatchChangeResult MatchLocation(System.Collections.Generic.List<string> queueIds)
        {
            Logger.Trace("MatchLocationBL.MatchLocation called");

            // Forwards the caller's list unchanged to the inherited Match; unlike MatchCategories,
            // no empty-list check is done here.
            return Match(queueIds);
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            // The same location id is applied to every message that ChangeIREM is called with.
            IRemEditor.ChangeLocation(matchedLocationId);

            message.ModifiedIREM = IRemEditor.IRem;
        }

        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            // The id is stored whatever the result's Type is; the result is returned so its Type
            // can be checked.
            LocationInputResult result = LocationInput.GetLocationInput();

            matchedLocationId = result.Input;
            
            return result;
        }
    }
}
