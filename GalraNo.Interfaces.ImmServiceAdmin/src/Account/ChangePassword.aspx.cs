/*
 * Code-behind for the password change page; its ChangePassword control does the work and the load
 * handler does nothing.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin.Account
{
    using System;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    public partial class ChangePassword : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }
    }
}
