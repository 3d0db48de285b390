#pragma warning disable CS0028
namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG.My
{
	[Microsoft.VisualBasic.CompilerServices.StandardModule()]
	[System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
	[Microsoft.VisualBasic.HideModuleName()]
	internal sealed partial class MyProject
	{
		private static readonly ThreadSafeObjectProvider<MyComputer> m_ComputerObjectProvider = new ThreadSafeObjectProvider<MyComputer>();
		[System.ComponentModel.Design.HelpKeyword("My.Computer")]
		internal static MyComputer Computer
		{
			[System.Diagnostics.DebuggerHidden]
			get
			{
				return m_ComputerObjectProvider.GetInstance;
			}
		}
		
		private static readonly ThreadSafeObjectProvider<MyApplication> m_AppObjectProvider = new ThreadSafeObjectProvider<MyApplication>();
		[System.ComponentModel.Design.HelpKeyword("My.Application")]
		internal static MyApplication Application
		{
			[System.Diagnostics.DebuggerHidden]
			get
			{
				return m_AppObjectProvider.GetInstance;
			}
		}
		
		private static readonly ThreadSafeObjectProvider<Microsoft.VisualBasic.ApplicationServices.User> m_UserObjectProvider = new ThreadSafeObjectProvider<Microsoft.VisualBasic.ApplicationServices.User>();
		[System.ComponentModel.Design.HelpKeyword("My.User")]
		internal static Microsoft.VisualBasic.ApplicationServices.User User
		{
			[System.Diagnostics.DebuggerHidden]
			get
			{
				return m_UserObjectProvider.GetInstance;
			}
		}
		
		private static readonly ThreadSafeObjectProvider<MyProject.MyWebServices> m_MyWebServicesObjectProvider = new ThreadSafeObjectProvider<MyProject.MyWebServices>();
		[System.ComponentModel.Design.HelpKeyword("My.WebServices")]
		internal static MyWebServices WebServices
		{
			[System.Diagnostics.DebuggerHidden]
			get
			{
				return m_MyWebServicesObjectProvider.GetInstance;
			}
		}

			}
}
