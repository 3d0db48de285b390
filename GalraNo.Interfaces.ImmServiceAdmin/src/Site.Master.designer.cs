using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using GalraNo.Interfaces.ImmServiceAdmin.Controls;

namespace GalraNo.Interfaces.ImmServiceAdmin
{
    public partial class Site
    {
        protected ContentPlaceHolder head;
        protected HtmlForm form1;
        protected RegistryMenu RegistryMenu1;
        protected ContentPlaceHolder ContentPlaceHolder1;
    }
}
