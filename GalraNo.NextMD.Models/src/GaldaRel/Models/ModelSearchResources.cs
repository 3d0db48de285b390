/*
 * Multi-select list model whose Search override finds EPM resources by name within the session's
 * current practice.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelSearchResources :
                DataModelMultiSelectListBase<EPMMastersManager, EPMResources, EPMResources>
    {
        
        public ModelSearchResources(ref GaldaRelSessionGlobals session, 
                                    IPresenterMultiSelectList presenter):
                                    base(ref session, presenter)
        {                                                                                                                             
        }

        protected override EPMResources[] Search(string criteria)
        {
            // A new EPMMastersManager is created for each search. Session must hold a
            // GaldaRelSessionGlobals for the as-cast to succeed, and the criteria go through
            // unchanged.
            EPMMastersManager manager = new EPMMastersManager();
            return manager.FetchEMPResourcesByName((Session as GaldaRelSessionGlobals).CurrentPracticeEmrId, criteria);
        }

    }
}
