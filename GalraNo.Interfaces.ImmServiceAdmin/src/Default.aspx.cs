/*
 * Page_Load builds the home page's status banner from the query string and seeds the session. It
 * sets Session["userID"] to 1 unless a userID query value replaces it. It maps the ActionStatus
 * value to a message and a colour, and clears the current agent id. The add button moves the
 * request to the new-agent page.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin
{
	using System;
	using System.Drawing;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	//
	/// <summary>
	/// Summary description for Default.
	/// </summary>
	//
	public class Default : System.Web.UI.Page
	{
		// web page controls declared only when we need to access them from the code behnd
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.Label lblStatusMessage;

		
		#region Page and control events handlers
		protected void Page_Load(object sender, System.EventArgs e)
		{
			//
			string actionStatus = string.Empty;			
			string userID = null;
			//
			Session["userID"] = 1;
			
			//retrieve access
			if (Request.QueryString["ActionStatus"] != null) 
			{
				actionStatus = (Request.QueryString["ActionStatus"]).ToString();
			}

			// A userID query value replaces the default of 1 and is stored as a string.
			// RegistryMenu reads it through Convert.ToInt32, which accepts both the int and the
			// numeric string.
			if (Request.QueryString["userID"] != null) 
			{
				userID = (Request.QueryString["userID"]).ToString();
				Session["userID"] = userID;
			}

			//decode access directive	
			if (string.Compare(actionStatus, "SaveSuccess", true) == 0)
			{
				lblStatusMessage.Text = "Registry settings were successfuly saved";
			}
			else if (string.Compare(actionStatus, "SaveFailed", true) == 0 )
			{
				lblStatusMessage.Text ="Unable to save registry settings!";
				lblStatusMessage.ForeColor = Color.Red;
			}
			else if (string.Compare(actionStatus, "Deleted", false) == 0 )
			{
				// Deleted and DeleteFailed are matched case-sensitively, while the other statuses
				// ignore case. A missing CurrentAgentName session entry formats as an empty name.
				string message = string.Format("{0} agent was deleted.", (string) Session["CurrentAgentName"]);
				lblStatusMessage.Text = message;
				lblStatusMessage.ForeColor = Color.Red;
			}
			else if (string.Compare(actionStatus, "DeleteFailed", false) == 0 )
			{	
				string message = string.Format("Attempt to delete {0} agent has failed.", (string) Session["CurrentAgentName"]);
				lblStatusMessage.Text = message;
				lblStatusMessage.ForeColor = Color.Red;
			}
			else if (string.Compare(actionStatus, "NoAgentsLeft", true) == 0 )
			{	
				lblStatusMessage.Text ="There are no more query agents available!";
				lblStatusMessage.ForeColor = Color.Red;
			}
			else 
			{
				// Any unmatched value lands here, including an absent ActionStatus, which stays an
				// empty string.
				lblStatusMessage.Text = "Visit each agent's page to update settings";
			}
			
			Session["CurrentAgentId"] = string.Empty;
		}


		//
		protected void btnAdd_Click(object sender, System.EventArgs e)
		{
			//change page
			Server.Transfer("~/AddNewAgent.aspx");
		}
		#endregion
	}//Default
}//namespace
