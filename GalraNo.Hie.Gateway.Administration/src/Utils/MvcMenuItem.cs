/*
 * Menu entry holding display text, an MVC action and controller, a client callback name and route
 * parameters, all of them optional.
 */
namespace GalraNo.Hie.Gateway.Administration.Utils
{
    public class MvcMenuItem
    {
        public MvcMenuItem(string text = null, string actionName = null, string controllerName = null, string clientCallbackMethod = null, object parameters = null)
        {
            // Null strings become empty, so the four string properties start non-null. Parameters
            // is stored as given and may remain null.
            Text = text ?? string.Empty;
            ActionName = actionName ?? string.Empty;
            ControllerName = controllerName ?? string.Empty;
            ClientCallbackMethod = clientCallbackMethod ?? string.Empty;
            Parameters = parameters;
        }

        public string Text { get; set; }

        public string ActionName { get; set; }

        public string ControllerName { get; set; }

        public string ClientCallbackMethod { get; set; }

        public object Parameters { get; set; }
    }
}
