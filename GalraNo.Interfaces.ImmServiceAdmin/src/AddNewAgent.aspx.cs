/*
 * Lets the user pick a registry that has no agent yet and adds it to the agent list kept in
 * session under AgentConfigListUpdated. On first load the drop-down is filled from the database
 * registry list, minus the registries already in that session list; when none are left, the
 * request is transferred back to Default.aspx. OK appends a new RegistrySettingsHolder to the
 * session list and transfers to RegistrySettings.aspx for that registry, while Cancel returns to
 * Default.aspx.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    using ConfigData;

    public partial class AddNewAgent : System.Web.UI.Page
    {
	    protected void Page_Load(object sender, EventArgs e)
	    {
		    // The list is filled only on the first request, so a postback keeps the user's
		    // selection.
		    if (!Page.IsPostBack)
		    {
			    Hashtable availableRegistries = GetListOfAvailableAgents();
			    if (availableRegistries.Count == 0)
			    {
				    Server.Transfer("~/Default.aspx?ActionStatus=NoAgentsLeft");
			    }
 
			    lstExternalSystem.DataSource = CreateDataSource(availableRegistries);
			    lstExternalSystem.DataTextField = "external_system_name";
			    lstExternalSystem.DataValueField = "external_system_id";
			    lstExternalSystem.DataBind();
		    }
	    }

	    private Hashtable GetListOfAvailableAgents()
	    {
		    Hashtable allRegsitreis = DbAccess.GetListOfRegistries();
		    // The session list must already be set by an earlier page; each of its registry ids is
		    // removed from the database set.
		    IList<RegistrySettingsHolder> removedRegistriesList = (List<RegistrySettingsHolder>)Session["AgentConfigListUpdated"];
 
		    foreach (RegistrySettingsHolder reg in removedRegistriesList)
		    {
			    if (allRegsitreis.ContainsKey(reg.RegistryId))
			    {
				    allRegsitreis.Remove(reg.RegistryId);
			    }
		    }

		    return allRegsitreis;
	    }
 
	    private ICollection CreateDataSource(Hashtable avaiableRegistries)
	    {
		    DataTable dt = new DataTable();
		    dt.Columns.Add(new DataColumn("external_system_id", typeof(string)));
		    dt.Columns.Add(new DataColumn("external_system_name", typeof(string)));

		    foreach (DictionaryEntry entry in avaiableRegistries)
		    {
			    // The hashtable key (registry id) goes into external_system_id and its value
			    // (name) into external_system_name, which match the list's value and text fields.
			    dt.Rows.Add(CreateRow(entry.Key.ToString(), entry.Value.ToString(), dt));
		    }

		    DataView dv = new DataView(dt);
		    return dv;
	    }

	    private DataRow CreateRow(string Text, string Value, DataTable dt)
	    {
		    DataRow dr = dt.NewRow();
 
		    dr[0] = Text;
		    dr[1] = Value;
 
		    return dr;
	    }

	    protected void btnOK_Click(object sender, EventArgs e)
	    {
		    string registryId = lstExternalSystem.SelectedItem.Value;
		    if (string.IsNullOrEmpty(registryId) || string.IsNullOrEmpty(lstExternalSystem.SelectedItem.Text))
		    {
			    txtErrorMessage.Text = "You have to select valid external system";
				return;
		    }
		
		    IList<RegistrySettingsHolder> updatedSettingsList = (List<RegistrySettingsHolder>)Session["AgentConfigListUpdated"];

            RegistrySettingsHolder newRegistry = new RegistrySettingsHolder(registryId);
            newRegistry.RegistryName = lstExternalSystem.SelectedItem.Text;
		    updatedSettingsList.Add(newRegistry);

		    Session["AgentConfigListUpdated"] = updatedSettingsList;
 
		    string query = string.Format("~/RegistrySettings.aspx?RegistryName={0}", lstExternalSystem.SelectedItem.Text);
		    Server.Transfer(query);
	    }

        protected void btnCancel_Click(object sender, EventArgs e)
        {
            Server.Transfer("~/Default.aspx?ActionStatus=None");
        }
    }
}
