using System;

namespace GalraNo.GaldaRel.Communications
{
    // The selections the routing screens make of a practice's online identities.
    public partial class OnlineIdentitiesCollection
    {
        /// <summary>The identities of a name (case ignored).</summary>
        public OnlineIdentitiesCollection GetByName(string name)
        {
            OnlineIdentitiesCollection found = new OnlineIdentitiesCollection();
            found.AddRange(FindAll(o => string.Compare(o.Name, name, StringComparison.OrdinalIgnoreCase) == 0));
            return found;
        }

        public OnlineIdentitiesCollection FindByName(string name)
        {
            return GetByName(name);
        }

        /// <summary>The identities of a message sub-category.</summary>
        public OnlineIdentitiesCollection GetByMsgSubCategory(string msgSubCategoryId)
        {
            OnlineIdentitiesCollection found = new OnlineIdentitiesCollection();
            found.AddRange(FindAll(o => string.Compare(o.MsgSubCategoryId, msgSubCategoryId, StringComparison.OrdinalIgnoreCase) == 0));
            return found;
        }

        public void SetAllDirtyStatus(bool dirty)
        {
            foreach (OnlineIdentity identity in this)
                identity.IsDirty = dirty;
        }
    }
}
