using System.Linq;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    // The routing screens: the category a list is for (its description, table message_category by the
    // category's number, column category_number), the sub-categories of a name, and the routing setup of
    // a practice as it is sent to the portal (MsgRoutingExport).
    public partial class MessageCategory
    {
        public string Description { get; set; }
    }

    public partial class MessageCategoryCollection
    {
        public MessageCategoryCollection(ClientDatabaseConnection cdb, MessageCategories category)
            : base(cdb, "SELECT * FROM message_category WHERE category_number = @category_number AND delete_ind = 'N'",
                new SmartParam("@category_number", (int)category))
        { }
    }

    public partial class MsgSubCategoriesCollection
    {
        /// <summary>The sub-categories of that name (case ignored).</summary>
        public MsgSubCategoriesCollection GetByName(string name)
        {
            MsgSubCategoriesCollection found = new MsgSubCategoriesCollection();
            found.AddRange(this.Where(s => string.Equals(s.Name, name, System.StringComparison.OrdinalIgnoreCase)));
            return found;
        }
    }

    public partial class MsgRoutingExport
    {
        public string NxPracticeId { get; set; }

        public OnlineIdentitiesCollection OnlineIdentities { get; set; }

        public RoutingListsCollection RoutingLists { get; set; }

        public MsgSubCategoriesCollection SubCategories { get; set; }

        /// <summary>Saves every part it carries (the whole setup, as the screens mark it): the sub-categories, the online identities and the routing lists.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ok = true;
            foreach (MsgSubCategory subCategory in SubCategories ?? new MsgSubCategoriesCollection())
                ok &= subCategory.Save(cdb, currentUser);
            foreach (OnlineIdentity identity in OnlineIdentities ?? new OnlineIdentitiesCollection())
                ok &= identity.Save(cdb, currentUser);
            foreach (RoutingList list in RoutingLists ?? new RoutingListsCollection())
                ok &= list.Save(cdb, currentUser);
            return ok;
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    // A routing list's members are users and groups as well as plain principals.
    [XmlInclude(typeof(EmrUser)), XmlInclude(typeof(EmrUserGroup))]
    public partial class EmrPrincipal
    {
    }
}
