/*
 * Master page code-behind whose load handler is empty, adding no behavior on load.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;

namespace GalraNo.Interfaces.ImmServiceAdmin
{
    public partial class Site : System.Web.UI.MasterPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }
    }
}
