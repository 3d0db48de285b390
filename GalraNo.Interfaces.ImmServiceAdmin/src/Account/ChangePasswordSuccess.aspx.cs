/*
 * Code-behind for the page shown after a password change; the load handler is empty.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin.Account
{
    using System;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    public partial class ChangePasswordSuccess : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }
    }
}
