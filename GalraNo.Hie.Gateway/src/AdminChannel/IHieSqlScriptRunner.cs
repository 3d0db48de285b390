/*
 * Declares running the Cchit compliance script for one external system, with a bool result, and
 * reading the script's text.
 */
namespace GalraNo.Hie.Gateway.AdminChannel
{
    public interface IHieSqlScriptRunner
    {
        bool RunCchitComplianceScript(int externalSystemId);
        string GetCchitSqlScript();
    }
}
