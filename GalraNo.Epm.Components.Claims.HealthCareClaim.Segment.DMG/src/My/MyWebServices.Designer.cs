#pragma warning disable CS0028
namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG.My
{
	internal sealed partial class MyProject
	{
			[Microsoft.VisualBasic.MyGroupCollection("System.Web.Services.Protocols.SoapHttpClientProtocol", "Create__Instance__", "Dispose__Instance__", "")]
		[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
		internal sealed partial class MyWebServices
		{
			[System.Diagnostics.DebuggerHidden]
			[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
			public override bool Equals(object o)
			{
				return base.Equals(System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(o));
			}

			[System.Diagnostics.DebuggerHidden]
			[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
			public override int GetHashCode()
			{
				return base.GetHashCode();
			}

			[System.Diagnostics.DebuggerHidden]
			[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
			internal System.Type GetType()
			{
				return typeof(MyWebServices);
			}

			[System.Diagnostics.DebuggerHidden]
			[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
			public override string ToString()
			{
				return base.ToString();
			}

			[System.Diagnostics.DebuggerHidden]
			private static T Create__Instance__<T>(T instance) where T : new()
			{
				if (instance == null)
				{
					return new T();
				}
				else
				{
					return instance;
				}
			}

			[System.Diagnostics.DebuggerHidden]
			private void Dispose__Instance__<T>(ref T instance)
			{
				instance = default(T);
			}

			[System.Diagnostics.DebuggerHidden]
			[System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
			public MyWebServices() : base()
			{
			}
		}
	}
}
