using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The templates of a template set, in their order (table nx_template_set_member).</summary>
    [Serializable]
    public partial class GaldaRelTemplateMemberCollection : NGWebArrayList<GaldaRelTemplateSetMember>
    {
        public GaldaRelTemplateMemberCollection() { }

        public GaldaRelTemplateMemberCollection(IEnumerable<GaldaRelTemplateSetMember> templates)
            : base(templates)
        { }

        public GaldaRelTemplateMemberCollection(ClientDatabaseConnection cdb, string templateSetId)
            : base(cdb, "SELECT * FROM nx_template_set_member WHERE template_set_id = @template_set_id AND delete_ind = 'N'",
                new SmartParam("@template_set_id", templateSetId))
        {
            SortByOrder();
        }

        public void SortByOrder()
        {
            Sort((a, b) => a.Order.CompareTo(b.Order));
        }
    }
}
