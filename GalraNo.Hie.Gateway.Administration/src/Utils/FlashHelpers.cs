/*
 * Controller extensions that store a flash message and its class name, info, warning or error, in
 * TempData under shared keys, so the message survives one redirect; a later call in the same
 * request overwrites the earlier message and class.
 */
using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Utils
{
    public static class FlashHelpers
    {
        public static void FlashInfo(this Controller controller, string message)
        {
            controller.TempData["flashMessage"] = message;
            controller.TempData["flashMessageClass"] = "info";
        }

        public static void FlashWarning(this Controller controller, string message)
        {
            controller.TempData["flashMessage"] = message;
            controller.TempData["flashMessageClass"] = "warning";
        }

        public static void FlashError(this Controller controller, string message)
        {
            controller.TempData["flashMessage"] = message;
            controller.TempData["flashMessageClass"] = "error";
        }
    }
}
