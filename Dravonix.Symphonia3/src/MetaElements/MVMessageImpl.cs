namespace Dravonix.Symphonia3.MetaElements
{
    using System;
    using System.Diagnostics.CodeAnalysis;
    using Dravonix.Symphonia3.Definition;
    using Dravonix.Symphonia3.Diagnostics;
    using Dravonix.Utils;

   //<doc id="STMSG10025"/>
    internal sealed class MVMessageImpl: IMVMessage, IMVMessageElement, IMVMatchListCollection, IMVMessageItemCollection
    {
        /// <summary>
        /// Create a new message object for use in the MetaValue API to inspect a Symphonia message set instance.
        /// </summary>
        /// <param name="msgSet">The parent message set.</param>
        /// <param name="message">The language data object that describes a message.</param>
        internal MVMessageImpl(MVMessageSetImpl msgSet, MessageDefn message)
        {
            m_msgSet = msgSet;
            m_message = message;

            // Wrappers for items and match entries are created on first access, so the tables
            // start full of nulls.
            m_items = new MVMessageItemImpl[m_message.items.Length];
            m_matches = new MVMatchListEntryImpl[m_message.matches.Length];

            m_itemCollection = new MVMessageItemCollection(this);
            m_matchCollection = new MVMatchListCollection(this);
        }

        /// <summary>
        /// Create a new message item object based on the language data object that describes an item.
        /// </summary>
        /// <param name="index">The index in the internal table that contains the language data object that describes a message item.</param>
        private MVMessageItemImpl CreateItem(int index)
        {
            return new MVMessageItemImpl(m_msgSet, m_message.items[index]);
        }

        /// <summary>
        /// Create a new match list entry object based on the language data object that describes a match condition.
        /// </summary>
        /// <param name="index">The index in the internal table that contains the language data object that describes a match condition.</param>
        private MVMatchListEntryImpl CreateMatch(int index)
        {
            return new MVMatchListEntryImpl(m_message.matches[index]);
        }

        /// <summary>
        /// Get the name of the message.
        /// </summary>
        //<doc id="STMSG10026"/>
        public string Name
        {
            get
            {
                return m_message.name;
            }
        }

        /// <summary>
        /// Get the name of the message set containing the message.
        /// </summary>
        //<doc id="STMSG10001" group="5"/>
        public string MessageSetName
        {
            get
            {
                return m_msgSet.Name;
            }
        }

        /// <summary>
        /// Get the meta type of the message.
        /// </summary>
        //<doc id="STMSG10027"/>
        public MetaType MetaType
        {
            get
            {
                return MetaType.Message;
            }
        }

        #region Message items

        /// <summary>
        /// Get the message item object at the specified index in the internal table of message item objects.
        /// </summary>
        //<doc id="STMSG10024"/>
        public IMVMessageItem GetMessageItem(int index)
        {
            if (index < 0)
                throw new ArgumentOutOfRangeException("index", index,
                    "Specified index "+index+" is less than zero");
            else if (index >= m_items.Length)
                throw new ArgumentOutOfRangeException("index", index,
                    "Specified index "+index+" is too high");
            else
            {
                if (m_items[index] == null)
                	m_items[index] = CreateItem(index);

                return m_items[index];
            }
        }

        /// <summary>
        /// Get the message item object with the specified name (ignoring case).
        /// </summary>
        //<doc id="STMSG10019"/>
        public IMVMessageItem GetMessageItem(string name)
        {
            if (name == null || name.Length == 0)
                throw new ArgumentException("Specified name is null or empty");
            else
            {
                for (int i = 0; i < m_items.Length; i++)
                {
                    // The name match ignores case by upper-casing both sides; the first match in
                    // table order wins.
                    if (m_message.items[i].name.ToUpper().Equals(name.ToUpper()))
                        return GetMessageItem(i);
                }

                // An unknown name throws rather than returning null.
                throw new ArgumentException("Message item "+name+" was not found in message");
            }
        }

        /// <summary>
        /// Get the number of message item objects in the internal table of message item objects.
        /// </summary>
        //<doc id="STMSG10021"/>
        public int MessageItemCount
        {
            get
            {
				// Read from the definition, which equals the table length set in the constructor.
				return m_message.items.Length;
            }
        }

        /// <summary>
        /// Get the collection of message item objects.
        /// </summary>
        //<doc id="STMSG10023"/>
        public Dravonix.Symphonia3.MetaElements.MVMessageItemCollection MessageItems
        {
            get
            {
                return m_itemCollection;
            }
        }

        #endregion

        #region Match condition properties

        /// <summary>
        /// Get the match list entry object at the specified index in the internal table of match list entry objects.
        /// </summary>
        //<doc id="STMSG10028"/>
        public IMVMatchListEntry GetMatchListEntry(int index)
        {
            if (index < 0)
                throw new ArgumentOutOfRangeException("index", index,
                    "Specified index "+index+" is less than zero");
            else if (index >= m_matches.Length)
                throw new ArgumentOutOfRangeException("index", index,
                    "Specified index "+index+" is too high");
            else
            {
                if (m_matches[index] == null)
                	m_matches[index] = CreateMatch(index);

                return m_matches[index];
            }
        }

        /// <summary>
        /// Get the number of match list entry objects in the internal table of match list entry objects.
        /// </summary>
        //<doc id="STMSG10029"/>
        public int MatchListEntryCount
        {
            get
            {
				return m_message.matches.Length;
            }
        }

        /// <summary>
        /// Get the collection of match list entry objects.
        /// </summary>
        //<doc id="STMSG10031"/>
        public Dravonix.Symphonia3.MetaElements.MVMatchListCollection MatchList
        {
            get
            {
                return m_matchCollection;
            }
        }

        #endregion

        /// <summary>
        /// An internal table of the parent message set object.
        /// </summary>
		private MVMessageSetImpl m_msgSet;

        /// <summary>
        /// The language data object that describes a message.
        /// </summary>
		private MessageDefn m_message;

        /// <summary>
        /// An internal table of message item objects.
        /// </summary>
		private MVMessageItemImpl[] m_items;

        /// <summary>
        /// The collection of message item objects, used by the IMVMessageItemCollection interface. It is created by the constructor.
        /// </summary>
		private MVMessageItemCollection m_itemCollection;

        /// <summary>
        /// An internal table of match list entry objects.
        /// </summary>
		private MVMatchListEntryImpl[] m_matches;

        /// <summary>
        /// The collection of match list entry objects, used by the IMVMatchListCollection interface. It is created by the constructor.
        /// </summary>
		private MVMatchListCollection m_matchCollection;
    }
}
