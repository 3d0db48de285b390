namespace GalraNo.Interfaces.ImmServiceAdmin
{
    public partial class AddNewAgent
    {
        protected global::System.Web.UI.WebControls.DropDownList lstExternalSystem;

        protected global::System.Web.UI.WebControls.Button btnOK;

        protected global::System.Web.UI.WebControls.Button btnCancel;

        protected global::System.Web.UI.WebControls.TextBox txtErrorMessage;
    }
}
