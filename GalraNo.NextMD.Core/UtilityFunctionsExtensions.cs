using System;

namespace GalraNo.GaldaRel
{
    /// <summary>
    /// Two helpers of UtilityFunctions as the routing files call them: on the value itself
    /// (routingKey.ReplaceGuidChars(), ex.RecursiveExceptionMessage()).
    /// </summary>
    public static class UtilityFunctionsExtensions
    {
        public static string ReplaceGuidChars(this string guid)
        {
            return GalraNo.NextMD.Core.UtilityFunctions.ReplaceGuidChars(guid);
        }

        public static string RecursiveExceptionMessage(this Exception ex)
        {
            return GalraNo.NextMD.Core.UtilityFunctions.RecursiveExceptionMessage(ex);
        }
    }
}
