/*
 * Code-behind for the login page; on each load it points the register link at Register.aspx and
 * passes the current ReturnUrl on, URL-encoded.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin.Account
{
    using System;
    using System.Web;
    using System.Web.UI.WebControls;

    public partial class Login : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            RegisterHyperLink.NavigateUrl = "Register.aspx?ReturnUrl=" + HttpUtility.UrlEncode(Request.QueryString["ReturnUrl"]);
        }
    }
}
