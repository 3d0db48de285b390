using System.Web.Mvc;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    /// <summary>
    /// Binds a list posted as JSON text: the parameter gets the raw values of its name (a string array whose first
    /// item is the JSON), for the action to deserialize.
    /// </summary>
    public class JsonListModelBinder : IModelBinder
    {
        public object BindModel(ControllerContext controllerContext, ModelBindingContext bindingContext)
        {
            var value = bindingContext.ValueProvider.GetValue(bindingContext.ModelName);
            return value == null ? null : value.RawValue;
        }
    }
}
