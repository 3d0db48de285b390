/*
 * Multi-select list model whose Search override finds provider classes by name within the
 * session's current practice.
 */
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;

namespace GalraNo.GaldaRel.Models
{
    public class ModelSearchProviderClasses :
                DataModelMultiSelectListBase<ProviderManager, ProviderClass, ProviderClass>
    {
        
        /// <summary>
        /// The session is taken by ref and passed on by ref to the base constructor, which does all
        /// remaining setup.
        /// </summary>
        public ModelSearchProviderClasses(ref GaldaRelSessionGlobals session, 
                                          IPresenterMultiSelectList presenter):
                                          base(ref session, presenter)
        {                                                                                                                             
        }

        protected override ProviderClass[] Search(string criteria)
        {
            ProviderManager manager = new ProviderManager();
            // A new ProviderManager is made for each search. Session must hold a
            // GaldaRelSessionGlobals, because the as-cast otherwise gives null. The criteria go
            // through with no wildcard mapping.
            return manager.FetchProviderClassByName((Session as GaldaRelSessionGlobals).CurrentPracticeEmrId, criteria);
        }

    }
}
