using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using System.Web.Mvc.Html;
using System.Web.Routing;

namespace GalraNo.Hie.Gateway.Administration.Utils
{
    /// <summary>
    /// Extension methods available to the Controller namespace.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// This helper method gets the names from an Enum and returns them as a List
        /// </summary>
        /// <param name="enumObj"></param>
        /// <returns></returns>
        public static List<string> GetNamesList(this System.Enum enumObj)
        {
            // The names are returned in the order Enum.GetNames gives them, not by the value of
            // enumObj.
            return System.Enum.GetNames(enumObj.GetType()).ToList();
        }


        /// <summary>
        /// Creates a html img element
        /// </summary>
        /// <param name="helper"></param>
        /// <param name="url"></param>
        /// <param name="altText"></param>
        /// <param name="htmlAttributes"></param>
        /// <returns></returns>
        public static MvcHtmlString Image(this HtmlHelper helper, string url, string altText, object htmlAttributes = null)
        {
            // Attributes.Add throws when src or alt is added twice. MergeAttributes keeps the src
            // and alt already set, since it does not replace existing keys by default.
            var imageTag = new TagBuilder("img");
            imageTag.Attributes.Add("src", url);
            imageTag.Attributes.Add("alt", altText);
            if (htmlAttributes != null)
            {
                imageTag.MergeAttributes(new RouteValueDictionary(htmlAttributes));
            }
            return new MvcHtmlString(imageTag.ToString(TagRenderMode.SelfClosing));
        }

        /// <summary>
        ///  This is an extension method for a select list item. It can be made chainable by using the Item selected.
        /// </summary>
        /// <param name="list"> List [SelectListItem] </param>
        /// <param name="selection"> Selected Item </param>
        /// <returns></returns>
        public static List<SelectListItem> MakeSelection(this List<SelectListItem> list, string selection)
        {
            if (list != null)
            {
                list.ForEach(i => i.Selected = i.Value == selection);
            }
            return list;
        }
    }

}
