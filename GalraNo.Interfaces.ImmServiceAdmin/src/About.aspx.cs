/*
 * Code-behind for a static page; its load handler does no work.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin
{
    using System;

    public partial class About : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }
    }
}
