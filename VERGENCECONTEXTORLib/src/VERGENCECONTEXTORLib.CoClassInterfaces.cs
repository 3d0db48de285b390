// Declarations of the type library that the part's files use and lacked: the coclass interfaces
// (ContextItem, ContextItemCollection, ResponseDialog, Contextor, ContextorControl,
// ContextorParticipant), the event interfaces of the two source interfaces and the events that the
// Contextor coclasses raise through them.
using System;
using System.Runtime.InteropServices;

namespace VERGENCECONTEXTORLib
{
	[ComImport]
	[Guid("AC4C0273-615A-11D3-84B5-0000861FDD4F")]
	[CoClass(typeof(ContextItemClass))]
	public interface ContextItem : IContextItem
	{
	}

	[ComImport]
	[Guid("AC4C0271-615A-11D3-84B5-0000861FDD4F")]
	[CoClass(typeof(ContextItemCollectionClass))]
	public interface ContextItemCollection : IContextItemCollection
	{
	}

	[ComImport]
	[Guid("9D33ECF1-8277-11D3-8525-0000861FDD4F")]
	[CoClass(typeof(ResponseDialogClass))]
	public interface ResponseDialog : IResponseDialog
	{
	}

	[ComImport]
	[Guid("8D879F5D-5FE6-11D3-8727-0060B0B5E137")]
	[CoClass(typeof(ContextorClass))]
	public interface Contextor : IContextor, _IContextChangesSink_Event
	{
	}

	[ComImport]
	[Guid("8D879F5D-5FE6-11D3-8727-0060B0B5E137")]
	[CoClass(typeof(ContextorControlClass))]
	public interface ContextorControl : IContextor, _IContextChangesSink_Event
	{
	}

	[ComImport]
	[Guid("3E3DD272-998E-11D0-808D-00A0240943E4")]
	[CoClass(typeof(ContextorParticipantClass))]
	public interface ContextorParticipant : IContextParticipant
	{
	}

	/// <summary>Events of the default source interface _IContextChangesSink.</summary>
	[ComEventInterface(typeof(_IContextChangesSink), typeof(_IContextChangesSink_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface _IContextChangesSink_Event
	{
		event _IContextChangesSink_PendingEventHandler Pending;
		event _IContextChangesSink_CommittedEventHandler Committed;
		event _IContextChangesSink_CanceledEventHandler Canceled;
	}

	/// <summary>
	/// Events of the second source interface IContextChangesSink. A coclass raises both sets, so these
	/// carry the interface name before the event name, as on the coclass.
	/// </summary>
	[ComEventInterface(typeof(IContextChangesSink), typeof(IContextChangesSink_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface IContextChangesSink_Event
	{
		event IContextChangesSink_PendingEventHandler IContextChangesSink_Event_Pending;
		event IContextChangesSink_CommittedEventHandler IContextChangesSink_Event_Committed;
		event IContextChangesSink_CanceledEventHandler IContextChangesSink_Event_Canceled;
	}

	public partial class ContextorClass
	{
		public virtual extern event _IContextChangesSink_PendingEventHandler Pending;
		public virtual extern event _IContextChangesSink_CommittedEventHandler Committed;
		public virtual extern event _IContextChangesSink_CanceledEventHandler Canceled;
		public virtual extern event IContextChangesSink_PendingEventHandler IContextChangesSink_Event_Pending;
		public virtual extern event IContextChangesSink_CommittedEventHandler IContextChangesSink_Event_Committed;
		public virtual extern event IContextChangesSink_CanceledEventHandler IContextChangesSink_Event_Canceled;
	}

	public partial class ContextorControlClass
	{
		public virtual extern event _IContextChangesSink_PendingEventHandler Pending;
		public virtual extern event _IContextChangesSink_CommittedEventHandler Committed;
		public virtual extern event _IContextChangesSink_CanceledEventHandler Canceled;
		public virtual extern event IContextChangesSink_PendingEventHandler IContextChangesSink_Event_Pending;
		public virtual extern event IContextChangesSink_CommittedEventHandler IContextChangesSink_Event_Committed;
		public virtual extern event IContextChangesSink_CanceledEventHandler IContextChangesSink_Event_Canceled;
	}

	internal sealed partial class _IContextChangesSink_EventProvider
	{
		event _IContextChangesSink_PendingEventHandler _IContextChangesSink_Event.Pending { add { add_Pending(value); } remove { remove_Pending(value); } }
		event _IContextChangesSink_CommittedEventHandler _IContextChangesSink_Event.Committed { add { add_Committed(value); } remove { remove_Committed(value); } }
		event _IContextChangesSink_CanceledEventHandler _IContextChangesSink_Event.Canceled { add { add_Canceled(value); } remove { remove_Canceled(value); } }

		~_IContextChangesSink_EventProvider()
		{
			ReleaseEventSinks();
		}

		/// <summary>Unadvises every sink still connected and releases the connection point.</summary>
		private void ReleaseEventSinks()
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IContextChangesSink_SinkHelper helper = (_IContextChangesSink_SinkHelper)m_aEventSinkHelpers[i];
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
					}
					Marshal.ReleaseComObject(m_ConnectionPoint);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}

	internal sealed partial class IContextChangesSink_EventProvider
	{
		event IContextChangesSink_PendingEventHandler IContextChangesSink_Event.IContextChangesSink_Event_Pending { add { add_Pending(value); } remove { remove_Pending(value); } }
		event IContextChangesSink_CommittedEventHandler IContextChangesSink_Event.IContextChangesSink_Event_Committed { add { add_Committed(value); } remove { remove_Committed(value); } }
		event IContextChangesSink_CanceledEventHandler IContextChangesSink_Event.IContextChangesSink_Event_Canceled { add { add_Canceled(value); } remove { remove_Canceled(value); } }

		~IContextChangesSink_EventProvider()
		{
			ReleaseEventSinks();
		}

		/// <summary>Unadvises every sink still connected and releases the connection point.</summary>
		private void ReleaseEventSinks()
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						IContextChangesSink_SinkHelper helper = (IContextChangesSink_SinkHelper)m_aEventSinkHelpers[i];
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
					}
					Marshal.ReleaseComObject(m_ConnectionPoint);
				}
			}
			catch (Exception)
			{
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}
	}
}
