/*
 * Authorizes MVC requests by decrypting the route's token and accepting it only if it decrypts to
 * a date-time within 12 hours of the current UTC time. OnAuthorization decodes the token and
 * passes it to CheckAppIdentifier, whose return value becomes the filter result. A null result
 * lets the action run, while an HttpUnauthorizedResult stops it.
 */
using System;
using System.Web.Mvc;
using GalraNo.Hie.Core;
using log4net;

namespace GalraNo.Hie.Gateway.Administration.Core.ActionFilters
{
    public class HieAuthorizeAttribute : FilterAttribute, IAuthorizationFilter
    {
        private static readonly ILog Log = LogManager.GetLogger(typeof(LogActionFilterAttribute));
        private readonly ICryptography cryptographer = new NGCoreCryptographer();

        public void OnAuthorization(AuthorizationContext filterContext)
        {
            // Needs a route value named token, which is URL-decoded before decryption.
            var id = CustomURLEncoder.Decode(filterContext.RouteData.Values["token"].ToString());
            Log.DebugFormat("Token {0}", id);
            filterContext.Result = CheckAppIdentifier(id);
        }

        /// <summary>
        /// Checks the app identifier.
        /// </summary>
        /// <param name="appIdentifier">The app identifier.</param>
        /// <returns></returns>
        internal ActionResult CheckAppIdentifier(string appIdentifier)
        {
            string decryptedGUID;
            try
            {
                // Any decryption failure is logged and answered with an unauthorized result rather
                // than rethrown.
                decryptedGUID = cryptographer.Decrypt(appIdentifier, "DECRYPTION_KEY_PLACEHOLDER");
                Log.DebugFormat("Decrypted Identifier {0}", decryptedGUID);
            }
            catch(Exception ex)
            {
                Log.Error("cryptographer.Decrypt has error", ex);
                return new HttpUnauthorizedResult();
            }

            DateTime parseDate;

            if (!DateTime.TryParse(decryptedGUID, out parseDate))
            {
                return new HttpUnauthorizedResult();
            }
            // Check if the date is older than 12 hours.
            if (Math.Abs((DateTime.Now.ToUniversalTime() - Convert.ToDateTime(decryptedGUID)).TotalHours) > 12)
            {
                return new HttpUnauthorizedResult();
            }

            return null;
        }

    }

}
