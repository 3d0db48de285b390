/*
 * Builds three links for an opt-in view from a person id and two base URLs, and writes them into
 * the view during construction. The beta-site link uses the beta base, while the host-page and
 * current-site links both use the current base.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public class BetaOptInPresenter
    {
        IBetaOptIn m_betaOptInView;
        string m_linkToCurrentSite;
        string m_linkToBetaSite;
        string m_PersonId;

        public BetaOptInPresenter(IBetaOptIn view, string pid, string linkToCurrentSite,string linktoBetaSite)
        {
            m_betaOptInView = view;
            m_linkToCurrentSite = linkToCurrentSite;
            m_linkToBetaSite = linktoBetaSite;
            m_PersonId = pid;
            setupView();
        }

        public void setupView()
        {
            // The person id is concatenated without encoding, so a null id gives an empty pId
            // value and reserved characters in it reach the URL unchanged.
            m_betaOptInView.Url_BetaSiteListener = m_linkToBetaSite + "?pId=" + m_PersonId + "&type=1";
            m_betaOptInView.Url_55HostPage = m_linkToCurrentSite + "?pId=" + m_PersonId + "&type=1";
            m_betaOptInView.Url_CurrentSiteListener = m_linkToCurrentSite + "?pId=" + m_PersonId + "&type=1";
        }
     }
}
