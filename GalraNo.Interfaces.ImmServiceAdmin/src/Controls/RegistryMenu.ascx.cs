namespace GalraNo.Interfaces.ImmServiceAdmin.Controls
{
	using System;
	using System.Collections.Generic;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using GalraNo.Interfaces.ImmServiceAdmin.ConfigData;
	//
	/// <summary>
	///		Summary description for RegistryMenu.
	/// </summary>
	public class RegistryMenu : System.Web.UI.UserControl
	{
		// web page controls declared only when we need to access them from the code behnd
		protected System.Web.UI.WebControls.Menu regMenu;
	
		#region Page and control events handlers
		protected void Page_Load(object sender, System.EventArgs e)
		{
			this.BuildMenuList();
		}

		#endregion

		private void BuildMenuList()
		{
			Session["ActionStatus"] = string.Empty;
			//
			IList <RegistrySettingsHolder> settingsOriginal = null;

			if (Session["userID"] != null && Session["AgentConfigListOriginal"] == null ) // make orginal config list copy
			{
				int userID = Convert.ToInt32(Session["userID"]);
				
				IList <RegistrySettingsHolder> registryHolders = new List<RegistrySettingsHolder>();

				registryHolders = Configuration.LoadAllAgentSettings(userID);
				//make a copy and keep with session
				Session["AgentConfigListOriginal"] = registryHolders;

				settingsOriginal = new List<RegistrySettingsHolder>();  
				settingsOriginal = Configuration.LoadAllAgentSettings(userID);
				Session["AgentConfigListUpdated"] = settingsOriginal; // make copy here
			}

			//// Remove items
			for (int i=regMenu.Items.Count, j=0; j < i; j++)
			{
				regMenu.Items.RemoveAt(0);
			}

			this.AddHomeMenuItem();

			if (Session["AgentConfigListUpdated"] != null)
			{
				if (settingsOriginal == null) // could be the case when loaded from session
				{
					settingsOriginal = (List <RegistrySettingsHolder>) Session["AgentConfigListUpdated"];
				}
				//add agents
				foreach( RegistrySettingsHolder agent in settingsOriginal)
				{
					this.AddRegistryMenuItem(agent);
				}//foreach

			}
			
		}//method

		
		private void AddRegistryMenuItem( RegistrySettingsHolder agent)
		{ 
			string navigateUrl = string.Empty;
	
			MenuItem menuItem = new MenuItem();
		
			// Add Query Items
			navigateUrl =  string.Format("~/RegistrySettings.aspx?RegistryName={0}", agent.RegistryName);

			menuItem.NavigateUrl = navigateUrl;			
			menuItem.Text = agent.RegistryName;
			menuItem.Value = agent.RegistryName;
			menuItem.ToolTip = agent.RegistryName;			

			//
			regMenu.Items.Add(menuItem);
		}


		private void AddHomeMenuItem()
		{
			MenuItem menuItem = new MenuItem();

			menuItem.NavigateUrl = "~/Default.aspx?ActionStatus=None";			
			menuItem.Text = "Home";		
			menuItem.ToolTip = "Home";

			regMenu.Items.Add(menuItem);

		}
	}//class
}//namespace
