/*
 * Derives local gateway URLs from an environment prefix. Every '#' becomes '.', then a base URL in
 * front and an application name at the end are added.
 */
namespace GalraNo.Interfaces.MRI.Helpers
{
    public class HIEEnvironmentHelper
    {
        private static readonly string URLPrefix = "http://localhost/";
        private static readonly string HIEGatewayString = "HIEGateway";
        private static readonly string HIEAdminString = "HIEAdministration";

        public static string GetHIEEnvironmentFromEnvironment(string environment)
        {
            return ReplacePoundSign(environment);
        }

        /// <summary>
        /// Replace(char, char) changes every '#', not only the first.
        /// </summary>
        public static string ReplacePoundSign(string originalString)
        {
            return originalString.Replace('#', '.');
        }

        public static string GetHIEURLFromEnvironment(string environment)
        {
            string hieEnvironment = GetHIEEnvironmentFromEnvironment(environment);
            return CreateURL(hieEnvironment, HIEGatewayString);
        }

        public static string GetHIEAdminURLFromEnvironment(string environment)
        {
            string hieEnvironment = GetHIEEnvironmentFromEnvironment(environment);

            return CreateURL(hieEnvironment, HIEAdminString);
        }

        private static string CreateURL(string hieEnvironment, string applicationName)
        {
            return URLPrefix + hieEnvironment + "." + applicationName;
        }
   }
}
