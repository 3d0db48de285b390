/*
 * Lazily creates one instance of T per context and hands back that same instance on each later
 * call in the context.
 */
#pragma warning disable CS0028
using System.ComponentModel;
namespace GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG.My
{
		internal sealed partial class MyProject
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		[System.Runtime.InteropServices.ComVisible(false)]
		internal sealed partial class ThreadSafeObjectProvider<T> where T : new()
		{
			/// <summary>
			/// Each context has its own slot here, so an instance made in one context is not
			/// returned to another.
			/// </summary>
			private readonly Microsoft.VisualBasic.MyServices.Internal.ContextValue<T> m_Context = new Microsoft.VisualBasic.MyServices.Internal.ContextValue<T>();

			[System.Diagnostics.DebuggerHidden]
			[EditorBrowsable(EditorBrowsableState.Never)]
			public ThreadSafeObjectProvider() : base()
			{
			}
			
			internal T GetInstance
			{
				[System.Diagnostics.DebuggerHidden]
				get
				{
					T Instance = m_Context.Value;
					// The first call in a context finds nothing, builds a new T and stores it, so
					// later calls return that stored instance.
					if(Instance == null)
					{
						Instance = new T();
						m_Context.Value = Instance;
					}
					return Instance;
				}
			}
		}
	}
}
