using System;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>Message categories to be saved together; markDirty marks each one to be saved.</summary>
    [Serializable]
    public partial class MessageCategoryCollection : NGWebArrayList<MessageCategory>
    {
        public MessageCategoryCollection()
        { }

        public MessageCategoryCollection(bool markDirty)
        {
            foreach (MessageCategory category in this)
                category.IsDirty = markDirty;
        }

        /// <summary>Saves the changed categories; false where one could not be saved.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool result = true;
            foreach (MessageCategory category in this)
                if (category.IsDirty)
                    result &= category.Save(cdb, currentUser);
            return result;
        }
    }
}
