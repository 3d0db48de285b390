/*
 * Takes three URL strings through set-only properties; none of them can be read back through this
 * interface.
 */
namespace GalraNo.GaldaRel.Models
{
    public interface IBetaOptIn
    {
        string Url_BetaSiteListener { set;}
        string Url_55HostPage { set;}
        string Url_CurrentSiteListener { set;}
    }
}
