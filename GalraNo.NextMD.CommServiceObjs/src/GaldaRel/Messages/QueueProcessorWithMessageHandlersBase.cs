using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Engines;

namespace GalraNo.GaldaRel.Messages
{
	/// <summary>
	/// Base class for queue processor for a configuration manager and a session.
	/// </summary>
	public abstract class QueueProcessorWithMessageHandlersBase<TConfigType> : QueueProcessorBase<TConfigType>
		where TConfigType : iQueueProcessorConfig
	{
        /// <summary>
        /// list of handled message TypeIDs using N-Tier model.
        /// </summary>
        private List<string> m_MessageTypesNTier;
		/// <summary>
		/// list of handled message TypeIDs.
		/// </summary>
		private List<string> m_MessageTypes;

        /// <summary>
        /// list of prioritized, handled message TypeIDs using N-Tier model.
        /// </summary>
        private List<string> m_PrioritizedMessageTypesNTier;

        /// <summary>
        /// list of prioritized, handled message TypeIDs.
        /// </summary>
        private List<string> m_PrioritizedMessageTypes;

        /// <summary>
        /// private hold on to the priority level
        /// </summary> 
        private MessagePriority? m_PriorityLevel = null;


		/// <summary>
		/// Directory that holds the configuration message schema files used by the message queue engine.
		/// </summary>
		private readonly string XML_FILES_DIR = "XML Files" + Path.DirectorySeparatorChar;

		/// <summary>
		/// message handler to use to handle specific message types.
		/// </summary>
		private MessageHandlerDictionary m_Handlers;
		/// <summary>
		/// Handlers (mapped by TypeID).
		/// </summary>
		protected MessageHandlerDictionary Handlers
		{
			get
			{
				return m_Handlers;
			}

		}
		/// <summary>
		/// Handled message type IDs.
		/// </summary>
		protected string[] MessageTypes
		{
			get
			{
                // When a priority level is set, only handler types of that priority are reported;
                // the full list is ignored.
                if (m_PriorityLevel != null)
                {
                    return m_PrioritizedMessageTypes.ToArray();
                }
                else
                {
                    return m_MessageTypes.ToArray();
                }
			}
		}

        /// <summary>
        /// Handled message type IDs.
        /// </summary>
        protected string[] MessageTypesNTier
        {
            get
            {
                if (m_PriorityLevel != null)
                {
                    return m_PrioritizedMessageTypesNTier.ToArray();
                }
                else
                {
                    return m_MessageTypesNTier.ToArray();
                }
            }
        }

		/// <summary>
		/// engine that implements message queueing
		/// </summary>
		private MessageQueueEngine m_MessageQueue;
		/// <summary>
		/// reference to active engine that implements message queueing.
		/// </summary>
		protected MessageQueueEngine Queue
		{
			get
			{
				return m_MessageQueue;
			}
		}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="config"></param>
		public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config) : base(dsn, config)
		{
			m_Handlers = new MessageHandlerDictionary();
			m_MessageTypes = new List<string>();
            m_MessageTypesNTier = new List<string>();
            m_PrioritizedMessageTypes = new List<string>();
            m_PrioritizedMessageTypesNTier = new List<string>();
			this.m_MessageQueue = new MessageQueueEngine(this.Config, this.Config, config, this.Config.QueueType, this.Config.MaxProcessingAttempts);

		}
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="config"></param>
		/// <param name="name"></param>
		public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name) : base(dsn, config, name)
		{
			m_Handlers = new MessageHandlerDictionary();
			m_MessageTypes = new List<string>();
            m_MessageTypesNTier = new List<string>();
            m_PrioritizedMessageTypes = new List<string>();
            m_PrioritizedMessageTypesNTier = new List<string>();
			this.m_MessageQueue = new MessageQueueEngine(this.Config, this.Config, config, this.Config.QueueType, this.Config.MaxProcessingAttempts);
		
		}
		
        /// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="config"></param>
        /// <param name="messageManifestFiles"></param>
        public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config, string[] messageManifestFiles)
            : base(dsn, config)
        {
            this.Initialize(dsn, config, messageManifestFiles);
        }		

		
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="config"></param>
		/// <param name="name"></param>
		/// <param name="messageManifestFiles"></param>
        
		public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name, string[] messageManifestFiles)
			: base(dsn, config, name)
		{
            this.Initialize(dsn, config, messageManifestFiles);
		}

        /// <summary>
        /// Rebuilds all four type lists from the manifests, so m_PriorityLevel must be set before
        /// this runs or the prioritized lists stay empty.
        /// </summary>
        private void Initialize(OdbcDataSource dsn, iQueueProcessorConfig config, string[] messageManifestFiles)
        {
            m_Handlers = new MessageHandlerDictionary();
            m_MessageTypes = new List<string>();
            m_MessageTypesNTier = new List<string>();
            m_PrioritizedMessageTypes = new List<string>();
            m_PrioritizedMessageTypesNTier = new List<string>();
            // Each manifest path is the executable folder plus the XML Files subfolder plus the
            // given name, so names are relative to that subfolder.
            foreach (string file in messageManifestFiles)
            {
                m_Handlers.AppendXMLMessageTypeFile(UtilityFunctions.GetExecutableFolder() + XML_FILES_DIR + file);
            }
            // Type IDs are trimmed before the duplicate check, so "ABC" and " ABC " count as one
            // entry.
            foreach (MessageHandler handler in m_Handlers.Values)
            {
                // A handler goes into exactly one of the two lists, N-Tier or plain, by its
                // UseNTierModel flag.
                if (handler.UseNTierModel)
                {
                    if (!m_MessageTypesNTier.Contains(handler.TypeID.Trim()))
                    {
                        m_MessageTypesNTier.Add(handler.TypeID.Trim());
                    }
                }
                else
                {
                    if (!m_MessageTypes.Contains(handler.TypeID.Trim()))
                    {
                        m_MessageTypes.Add(handler.TypeID.Trim());
                    }
                }

                // The prioritized lists are filled from the same pass and hold only handlers whose
                // Priority equals the set level.
                if (m_PriorityLevel != null)
                {
                    if (m_PriorityLevel.Value == handler.Priority)
                    {
                        if (handler.UseNTierModel)
                        {
                            if (!m_PrioritizedMessageTypesNTier.Contains(handler.TypeID.Trim()))
                            {
                                m_PrioritizedMessageTypesNTier.Add(handler.TypeID.Trim());
                            }
                        }
                        else
                        {
                            if (!m_PrioritizedMessageTypes.Contains(handler.TypeID.Trim()))
                            {
                                m_PrioritizedMessageTypes.Add(handler.TypeID.Trim());
                            }
                        }
                    }
                }
            }

            // Only the N-Tier type IDs are handed to the queue engine; the plain type list is not
            // passed here.
            this.m_MessageQueue = new MessageQueueEngine(this.Config, this.Config, config, this.Config.QueueType,
                                                         this.Config.MaxProcessingAttempts, this.MessageTypesNTier);
        }
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="dsn"></param>
		/// <param name="config"></param>
		/// <param name="name"></param>
        /// <param name="messageManifestFiles"></param>
        public QueueProcessorWithMessageHandlersBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name,
            string[] messageManifestFiles, MessagePriority priority)
			: base(dsn, config, name)
		{
            // Must be assigned before Initialize, which reads it while building the prioritized
            // lists.
            m_PriorityLevel = priority;
            this.Initialize(dsn, config, messageManifestFiles);
		}


	}
}
