/*
 * Parses and builds dotted service names made of a server segment, database, instance number and
 * keyword. The parts are found by counting periods from the end, so the last three periods split
 * off the database, the number and the keyword, and the server segment keeps any periods of its
 * own. Companion service names reuse the main name's prefix with a different keyword.
 */
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Extensions;

namespace GalraNo.Interfaces.MRI.Helpers
{
    public class RosettaServiceNameHelper
    {
        public static string GetMonitorServiceNameFromMainServiceName(string mainServiceName)
        {
            return GetDatabasePrefixFromMainServiceName(mainServiceName) + "." + RosettaMonitorService.ServiceNameKeyword;
        }

        public static string GetFTPServiceNameFromMainServiceName(string mainServiceName)
        {
            return GetDatabasePrefixFromMainServiceName(mainServiceName) + "." + RosettaFTPService.ServiceNameKeyword;
        }

        public static string GetHieGatewayServiceNameFromMainServiceName(string mainServiceName)
        {
            return GetDatabasePrefixFromMainServiceName(mainServiceName) + "." + HieGatewayHostService.ServiceNameKeyword;
        }

        /// <summary>
        /// For example, "SRV#SQL.Db.3.RosettaService" gives the prefix "SRV#SQL.Db.3".
        /// </summary>
        public static string GetDatabasePrefixFromMainServiceName(string mainServiceName)
        {
            return GetServerSegmentFromMainServiceName(mainServiceName) + "." + GetDatabaseNameFromMainServiceName(mainServiceName) + "." + GetInstanceNumberFromMainServiceName(mainServiceName);
        }

        /// <summary>
        /// With n periods, the database name lies between period n-2 and period n-1. For example,
        /// "a.b.Db.3.X" has 4 periods, so it lies between the 2nd and 3rd and gives "Db".
        /// </summary>
        public static string GetDatabaseNameFromMainServiceName(string mainServiceName)
        {
            int lastPeriodCount = mainServiceName.CountOccurences('.');
            int startingIndex = mainServiceName.GetIndexOfNthOccurenceOfChar('.', lastPeriodCount - 2) + 1;
            int endingIndex = mainServiceName.GetIndexOfNthOccurenceOfChar('.', lastPeriodCount - 1);

            return mainServiceName.Substring(startingIndex, endingIndex - startingIndex);
        }

        /// <summary>
        /// Takes everything before period n-2, so "a.b.Db.3.X" gives "a.b". With exactly 3 periods,
        /// the first period ends the segment.
        /// </summary>
        public static string GetServerSegmentFromMainServiceName(string mainServiceName)
        {
            int lastPeriodCount = mainServiceName.CountOccurences('.');
            int endingIndex = mainServiceName.GetIndexOfNthOccurenceOfChar('.', lastPeriodCount - 2);

            return mainServiceName.Substring(0, endingIndex);
        }

        /// <summary>
        /// Takes the text between period n-1 and the last period, for example "3" in "a.b.Db.3.X".
        /// </summary>
        public static string GetInstanceNumberFromMainServiceName(string mainServiceName)
        {
            int lastPeriodCount = mainServiceName.CountOccurences('.');
            int startingIndex = mainServiceName.GetIndexOfNthOccurenceOfChar('.', lastPeriodCount - 1) + 1;
            int endingIndex = mainServiceName.GetIndexOfNthOccurenceOfChar('.', lastPeriodCount);

            return mainServiceName.Substring(startingIndex, endingIndex - startingIndex);
        }

        public static string GetMainServiceNameFromDatabaseServerAndNumber(string serverName, string databaseName, int number)
        {
            return GetEnvironmentStringFromDatabaseServerAndNumber(serverName, databaseName, number) + "." + MainRosettaService.ServiceNameKeyWord;
        }

        /// <summary>
        /// The reverse of the parsing: "SRV\SQL", "Db" and 3 give "SRV#SQL.Db.3".
        /// GetMainServiceNameFromDatabaseServerAndNumber then adds ".RosettaService".
        /// </summary>
        public static string GetEnvironmentStringFromDatabaseServerAndNumber(string serverName, string databaseName, int number)
        {
            return RosettaDatabaseNameHelper.GetDatabaseServerSegmentFromName(serverName) + "." + databaseName + "." + number;
        }
    }
}
