#pragma warning disable CS0028
using System.ComponentModel;
namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG.My
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
	internal partial class MyComputer : Microsoft.VisualBasic.Devices.Computer
	{
			[System.Diagnostics.DebuggerHidden]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public MyComputer() : base()
		{
		}
	}

}
