/*
 * Upgrades an HIE gateway config file. It passes the file, the loaded GalraNo.Hie.Gateway assembly
 * and a dummy admin config path to HieGatewayConfigUpgradeMgr and returns its UpgradeResult.
 */
using System.Reflection;
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.Installation.Config
{
    public class ConfigUpgrader
    {
        public static UpgradeResult UpgradeHIEConfig(string filePath, string dummyHieAdminConfigFilePath)
        {
            var configUpgradeMgr = new HieGatewayConfigUpgradeMgr(filePath, 
                Assembly.Load(new AssemblyName("GalraNo.Hie.Gateway")), dummyHieAdminConfigFilePath);
            
            return configUpgradeMgr.Upgrade();
        }
    }
}
