/*
 * Multi-select list model for NGWebSecurityValuePair items from SecurityManager. Search either
 * fetches every entry for the current practice or filters by name. The match, contains and remove
 * overrides all treat two items as equal only when both Id and runtime type agree.
 */
using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelSelectUsers :
                DataModelMultiSelectListBase<SecurityManager, NGWebSecurityValuePair, NGWebSecurityValuePair>
    {
        public ModelSelectUsers(ref GaldaRelSessionGlobals session, 
							    IPresenterMultiSelectList presenter):
							    base(ref session, presenter)
        {                                                                                                                             
        }

        protected override NGWebSecurityValuePair[] Search(string criteria)
        {
            SecurityManager manager = new SecurityManager();
            // Each * becomes %, the wildcard form handed to SearchAll; for example, Sm*th becomes
            // Sm%th.
            var nameFilter = criteria.Replace("*", "%");


            // An empty criteria, or one that trims to a lone * such as " * ", fetches every entry.
            // A pattern like ** still goes to SearchAll, as %%.
            if (string.IsNullOrEmpty(criteria) || criteria.Trim() == "*")
                return (NGWebSecurityValuePair[])manager.FetchAll((Session as GaldaRelSessionGlobals).CurrentPracticeEmrId, false);
            else
                return (NGWebSecurityValuePair[])manager.SearchAll((Session as GaldaRelSessionGlobals).CurrentPracticeEmrId, false, nameFilter);
        }
        
        protected override bool ItemsMatch(NGWebSecurityValuePair itm1, NGWebSecurityValuePair itm2)
        {
			  // Comparing runtime types keeps items of different classes apart even when their Ids
			  // are equal.
			  return itm1.Id == itm2.Id && itm1.GetType() == itm2.GetType();
		}

		protected override bool SelectionContains(List<NGWebSecurityValuePair> selList, NGWebNameValuePair itm)
		{
			// A null selection list counts as empty.
			if (selList == null)
				return false;

			foreach (var curItm in selList)
				if (curItm.Id == itm.Id && curItm.GetType() == itm.GetType())
					return true;

		  return false;
		}

		protected override void SelectionRemoveItem(List<NGWebSecurityValuePair> selList, NGWebNameValuePair itm)
		{
			if (selList == null || itm == null)
				return;

			// Only the first match is removed. The break also stops the foreach right after
			// Remove, because enumerating a List after changing it throws
			// InvalidOperationException.
			foreach (var curItm in selList)
				if (curItm.Id == itm.Id && curItm.GetType() == itm.GetType())
				{
					selList.Remove(curItm);
				  break;
				}
		}
    }
}
