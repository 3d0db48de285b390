/*
 * Replaces the document categories of one or more queue messages with a list the user picks. The
 * first selected message is reloaded and its first document's categories are offered to the
 * category input as the starting point. The list the user picks is then written into every
 * message's modified IREM through ChangeIREM. Errors from validation or from Match come back as an
 * Error result instead of being thrown.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class MatchCategoriesBL : BaseMatchBL, IMatchCategoriesBL
    {
        /// <summary>
        /// Starts empty and is replaced by the picked list; ChangeIREM applies this same list to
        /// every message.
        /// </summary>
        private List<Category> categories = new List<Category>();
        /// <summary>
        /// Set by MatchCategories before Match, and read when the input is built.
        /// </summary>
        private string firstQueueId;

        public MatchCategoriesBL(ICoreLogger logger
            , IIntrfQueueRepository repository
            , IMessageUpdater updater
            , ICategoryInput categoryInput
            , IAuditor auditor
            , IUser user)
            : base(logger, repository, updater, auditor, user)
        {
            if (categoryInput == null)
            {
                throw new ArgumentNullException("CategoryInput");
            }

            CategoryInput = categoryInput;

            matchType = MatchType.CategoryMatch;
        }

        public ICategoryInput CategoryInput { get; set; }

        public MatchChangeResult MatchCategories(List<string> queueIdList)
        {
            try
            {
                Logger.Trace("MatchAllergyBL.MatchCategories called");

                // A null or empty selection is rejected. The catch below turns the exception into
                // an Error result.
                if (queueIdList == null || queueIdList.Count <= 0)
                {
                    throw new Exception("Match Categories: No messages selected.");
                }

                firstQueueId = queueIdList[0];

                return Match(queueIdList);
            }
            catch (Exception ex)
            {
                // Error holds ex.ToString(), so the caller receives the type, the message and the
                // stack trace as text.
                return new MatchChangeResult()
                {
                    Status = MatchChangeStatus.Error,
                    Error = ex.ToString()
                };
            }
        }

        /// <summary>
        /// Reloads and refreshes the message, then reads only the first document of the modified
        /// IREM; a message with no documents throws.
        /// </summary>
        private List<Category> GetOriginalCategories(string queueId)
        {
            IMessage message = GetMessageFromDatabase(queueId);

            Updater.UpdateMessage(message);

            IRemReader reader = new IRemReader(message.ModifiedIREM);

            return reader.Documents[0].Categories;
        }

        protected override void ChangeIREM(IMessage message)
        {
            IRemEditor = new IRemEditorBL(message.ModifiedIREM, Logger);

            IRemEditor.ChangeCategories(categories);

            message.ModifiedIREM = IRemEditor.IRem;
        }

        /// <summary>
        /// Only the first message's categories are offered, even when several messages are
        /// selected.
        /// </summary>
        protected override BaseMatchInputResult SetInputAndReturnResult()
        {
            List<Category> originalCategories = GetOriginalCategories(firstQueueId);

            CategoryInputResult result = CategoryInput.GetCategoryInput(originalCategories);

            categories = result.Input;

            return result;
        }
    }
}
