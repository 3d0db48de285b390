/*
 * Upgrades a queued item by its id and exposes an IREM string.
 */
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.IREMUpgrade.Contracts
{
    public interface IIRemUpgradeMgr 
    {
        UpgradeResult Upgrade (string queueId);
        
        string IREM {get;}
    }
}
