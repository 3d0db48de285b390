/*
 * Connects the COM connection point for _IContextChangesSink to .NET delegates. A subscription
 * calls Init once to look up the connection point, then Advises a new SinkHelper that carries the
 * handler and keeps it in an ArrayList with its cookie. An unsubscription Unadvises the first
 * helper whose matching delegate equals the handler; once the list would be empty, it releases the
 * connection point and sets both fields back to null. All six add and remove methods lock the
 * provider instance while they read or change this shared state.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace VERGENCECONTEXTORLib
{
	/// <summary>
	/// COM calls these three methods back on the helper. Since each adder fills just one delegate,
	/// the other two callbacks on that helper do nothing; for example, a helper from add_Canceled
	/// ignores Pending.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class _IContextChangesSink_SinkHelper : _IContextChangesSink
	{
		/// <summary>
		/// Set from the Advise result before the helper joins the list, so every listed helper
		/// carries the cookie that Unadvise needs.
		/// </summary>
		public int m_dwCookie;

		public _IContextChangesSink_PendingEventHandler m_PendingDelegate;

		public _IContextChangesSink_CommittedEventHandler m_CommittedDelegate;

		public _IContextChangesSink_CanceledEventHandler m_CanceledDelegate;

		internal _IContextChangesSink_SinkHelper()
		{
			m_dwCookie = 0;
			m_PendingDelegate = null;
			m_CommittedDelegate = null;
			m_CanceledDelegate = null;
		}

		public void Pending(object notification)
		{
			if (m_PendingDelegate != null)
			{
				m_PendingDelegate(notification);
			}
		}

		public void Committed()
		{
			if (m_CommittedDelegate != null)
			{
				m_CommittedDelegate();
			}
		}

		public void Canceled()
		{
			if (m_CanceledDelegate != null)
			{
				m_CanceledDelegate();
			}
		}
	}
	internal sealed partial class _IContextChangesSink_EventProvider : _IContextChangesSink_Event, IDisposable
	{
		private IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Holds the advised helpers in subscription order. It is null before the first add and
		/// after the last removal, and the removers treat null as having nothing to remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// The byte array builds the interface ID requested from the container. Creating the list
		/// alongside the connection point keeps the two fields null or non-null together.
		/// </summary>
		private void Init()
		{
			IConnectionPoint ppCP = null;
			Guid riid = new Guid(new byte[16]
			{
				113,
				137,
				237,
				107,
				221,
				179,
				211,
				17,
				135,
				54,
				0,
				96,
				176,
				181,
				225,
				55
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
			m_ConnectionPoint = (IConnectionPoint)ppCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Advise runs before the handler is stored, so an event that arrives in between reaches a
		/// helper whose delegate is still null and is skipped.
		/// </summary>
		public void add_Pending(_IContextChangesSink_PendingEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IContextChangesSink_SinkHelper sink = new _IContextChangesSink_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sink, out pdwCookie);
				sink.m_dwCookie = pdwCookie;
				sink.m_PendingDelegate = handler;
				m_aEventSinkHelpers.Add(sink);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_Pending(_IContextChangesSink_PendingEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				// count is taken before RemoveAt, so a value of 1 means the list is now empty.
				// Removing one of three subscriptions leaves the connection point open; removing
				// the last one closes it.
				int count = m_aEventSinkHelpers.Count;
				int num = 0;
				if (0 >= count)
				{
					return;
				}
				while (true)
				{
					_IContextChangesSink_SinkHelper sink = (_IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
					// Matching uses delegate equality on target and method, and the loop stops at
					// the first hit, so each remove undoes at most one add of that handler.
					if (sink.m_PendingDelegate != null && sink.m_PendingDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(num);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						if (count <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					int num2 = num + 1;
					num = num2;
					if (num2 >= count)
					{
						break;
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_Committed(_IContextChangesSink_CommittedEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IContextChangesSink_SinkHelper sink = new _IContextChangesSink_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sink, out pdwCookie);
				sink.m_dwCookie = pdwCookie;
				sink.m_CommittedDelegate = handler;
				m_aEventSinkHelpers.Add(sink);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Same search as remove_Pending, applied to m_CommittedDelegate; remove_Canceled below
		/// does the same with m_CanceledDelegate.
		/// </summary>
		public void remove_Committed(_IContextChangesSink_CommittedEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				int num = 0;
				if (0 >= count)
				{
					return;
				}
				while (true)
				{
					_IContextChangesSink_SinkHelper sink = (_IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
					if (sink.m_CommittedDelegate != null && sink.m_CommittedDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(num);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						if (count <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					int num2 = num + 1;
					num = num2;
					if (num2 >= count)
					{
						break;
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_Canceled(_IContextChangesSink_CanceledEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				_IContextChangesSink_SinkHelper sink = new _IContextChangesSink_SinkHelper();
				int pdwCookie = 0;
				m_ConnectionPoint.Advise(sink, out pdwCookie);
				sink.m_dwCookie = pdwCookie;
				sink.m_CanceledDelegate = handler;
				m_aEventSinkHelpers.Add(sink);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_Canceled(_IContextChangesSink_CanceledEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				int num = 0;
				if (0 >= count)
				{
					return;
				}
				while (true)
				{
					_IContextChangesSink_SinkHelper sink = (_IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
					if (sink.m_CanceledDelegate != null && sink.m_CanceledDelegate.Equals(handler))
					{
						m_aEventSinkHelpers.RemoveAt(num);
						m_ConnectionPoint.Unadvise(sink.m_dwCookie);
						if (count <= 1)
						{
							Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}
						break;
					}
					int num2 = num + 1;
					num = num2;
					if (num2 >= count)
					{
						break;
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Stores the container cast from the passed object; the connection point is not looked up
		/// until the first handler is added.
		/// </summary>
		public _IContextChangesSink_EventProvider(object RCWThatImplOurSrcItf)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)RCWThatImplOurSrcItf;
		}

		public void Dispose()
		{
			ReleaseEventSinks();
			// Called after ReleaseEventSinks returns, so a throw from that call leaves
			// finalization still pending for this provider.
			GC.SuppressFinalize(this);
		}
	}
}
