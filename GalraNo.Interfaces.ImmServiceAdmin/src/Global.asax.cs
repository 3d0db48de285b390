/*
 * Every application and session lifecycle handler has an empty body, so start, end, error and
 * session events run no code here.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin
{
	using System;
	using System.Web;
	using System.Web.SessionState;
	public class Global : System.Web.HttpApplication
	{		
		#region Application / session events handlers
		private void Application_Start(object sender, System.EventArgs e)
		{
		}

		private void Application_End(object sender, System.EventArgs e)
		{
		}

		private void Application_Error(object sender, System.EventArgs e)
		{
		}
 
		private void Session_Start(object sender, System.EventArgs e)
		{
		}

		private void Session_End(object sender, System.EventArgs e)
		{
		}
		#endregion

    }//class
}//namespace
