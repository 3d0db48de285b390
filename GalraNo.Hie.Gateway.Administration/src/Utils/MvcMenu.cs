using System.Collections.Generic;
using System.Web.Mvc;
using System.Web.Mvc.Html;
using System.Web.Routing;


namespace GalraNo.Hie.Gateway.Administration.Utils
{
    /// <summary>
    /// Fluent builder that renders a ul element of menu items. Every configuration method returns
    /// this so calls can be chained before Render.
    /// </summary>
    public sealed class MvcMenu
    {
        private readonly string selectedClass;

        private HtmlHelper Helper { get; set; }

        private string Id { get; set; }

        private List<MvcMenuItem> Items { get; set; }

        private RouteValueDictionary HtmlProperties { get; set; }

        public MvcMenu(HtmlHelper helper,string selectedClass)
        {
            this.selectedClass = selectedClass;
            Helper = helper;
            Items = new List<MvcMenuItem>();
        }

        /// <summary>
        /// Becomes the ul id attribute; when it is null, Render writes an empty id.
        /// </summary>
        public MvcMenu ClientId(string clientId)
        {
            Id = clientId;
            return this;
        }

        /// <summary>
        /// Add a single menu item
        /// </summary>
        public MvcMenu Add(MvcMenuItem item)
        {
            Items.Add(item);

            return this;
        }


        /// <summary>
        /// Add a single menu item with action, controller for navigation=
        /// </summary>
        public MvcMenu Add(string text, string actionName, string controllerName, string clientCallbackMethod, object parameters = null)
        {
            var menuItem = new MvcMenuItem(text, actionName, controllerName, clientCallbackMethod, parameters);

            Items.Add(menuItem);

            return this;
        }

        /// <summary>
        /// Add a single menu item with action and controller for navigation
        /// </summary>
        public MvcMenu Add(string text, string actionName, string controllerName, object parameters = null)
        {
            return Add(text, actionName, controllerName, string.Empty, parameters);
        }

        /// <summary>
        /// Add a single menu item with client side function callback on clicking the menu
        /// </summary>
        public MvcMenu Add(string text, string clientCallbackMethod,object parameters=null)
        {
            return Add(text, string.Empty, string.Empty, clientCallbackMethod, parameters);
        }

        /// <summary>
        /// Add a single menu item
        /// </summary>
        public MvcMenu Add(string text, object parameters = null)
        {
            return Add(text,string.Empty,string.Empty, string.Empty, parameters);
        }

        /// <summary>
        /// Add multiple menu items
        /// </summary>
        public MvcMenu AddRange(List<MvcMenuItem> items)
        {
            Items.AddRange(items);

            return this;
        }

        /// <summary>
        /// Defines the css classes, to style menus additionaly
        /// /// </summary>
        public MvcMenu HtmlAttributes(object dictionary)
        {
            // Each call replaces the previous attribute set rather than merging into it.
            HtmlProperties = new RouteValueDictionary(dictionary);
            return this;
        }


        /// <summary>
        /// Renders the created menu items to an mvc html string
        /// </summary>
        /// <returns>html string</returns>
        public MvcHtmlString Render()
        {
            // Items render in insertion order, each as one li element.
            var menu = new TagBuilder("ul");
            menu.MergeAttribute("id", Id ?? string.Empty);
            menu.MergeAttributes(HtmlProperties);
            
            foreach (var item in Items)
            {
                var menuItem = new TagBuilder("li");

                // A client callback takes precedence over navigation: the link calls the named
                // script function with no arguments and ignores action, controller and parameters.
                if (!string.IsNullOrEmpty(item.ClientCallbackMethod))
                {
                    menuItem.InnerHtml = string.Format("<a href=\"#\" onclick=\"{1}()\">{0}</a>", Helper.Encode(item.Text), Helper.AttributeEncode(item.ClientCallbackMethod));
                    
                }
                else if(Helper.IsActiveMenuItem(item.ControllerName,item.ActionName))
                {
                    var innerSpan = new TagBuilder("span");
                    innerSpan.AddCssClass(selectedClass);
                    // SetInnerText HTML-encodes the text.
                    innerSpan.SetInnerText(item.Text);
                    menuItem.InnerHtml = innerSpan.ToString();
                }
                else
                {
                    // A null controller is passed as an empty string. The route-values overload is
                    // used only when parameters were supplied.
                    menuItem.InnerHtml = (item.Parameters == null) ? Helper.ActionLink(item.Text, item.ActionName, item.ControllerName ?? string.Empty).ToString() : Helper.ActionLink(item.Text, item.ActionName, item.ControllerName ?? string.Empty, item.Parameters, null).ToString();
                    
                }
                menu.InnerHtml += menuItem.ToString();


            }

            return new MvcHtmlString(menu.ToString());
        }

   }
}
