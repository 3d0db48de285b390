/*
 * Builds one AgentOptionsEngine per message row, sharing the preferences, user and repository
 * given at construction. All three are checked for null once here. The message row is checked by
 * the AgentOptionsEngine constructor, which throws ArgumentNullException when it is null.
 */
using System;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.Processing
{
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.Processing;
    using Contracts.Preferences;

    public class AgentOptionsEngineFactory : IAgentOptionsEngineFactory
    {
        public AgentOptionsEngineFactory(IPreferences preferences, IUser user, IIntrfQueueRepository repository)
        {
            if (preferences == null)
                throw new System.ArgumentNullException("Preferences");

            if (user == null)
                throw new System.ArgumentNullException("User");

            if (repository == null)
                throw new System.ArgumentNullException("Repository");            
                                                           
            Preferences = preferences;
            User = user;
            Repository = repository;
        }

        private IPreferences Preferences { get; set; }
        private IUser User { get; set; }
        private IIntrfQueueRepository Repository { get; set; }
        
        public IAgentOptionsEngine CreateAgentOptionsEngine(IMessageRow messageRow)
        {
            // A new engine is created for each call, because each engine is bound to a single
            // row's agent name, IREM and queue id.
            return new AgentOptionsEngine(messageRow, Preferences, User, Repository);
        }                
    }
}
