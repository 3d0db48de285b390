/*
 * Multi-select list model whose Search override finds providers by name within the session's
 * current practice.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelSearchProviders : 
                DataModelMultiSelectListBase<ProviderManager, Provider, Provider>
    {
        
        public ModelSearchProviders(ref GaldaRelSessionGlobals session, IPresenterMultiSelectList presenter):
                                    base(ref session, presenter)
        {                                                                                                                             
        }

        protected override Provider[] Search(string criteria)
        {
            // This uses the inherited m_Manager rather than a new manager. Session must hold a
            // GaldaRelSessionGlobals for the as-cast to give a value, and the criteria go through
            // unchanged.
            return m_Manager.SearchByName((Session as GaldaRelSessionGlobals).CurrentPracticeEmrId, criteria);
        }

    }
}
