/*
 * Named list of select options for dropdowns; the second constructor copies the given items into
 * the new list.
 */
using System.Collections.Generic;
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Models
{
    public class SelectedItemList : List<SelectListItem>
    {
        public SelectedItemList()
        {
        }

        public SelectedItemList(IEnumerable<SelectListItem> collection)
            : base(collection)
        {
        }
    }
}
