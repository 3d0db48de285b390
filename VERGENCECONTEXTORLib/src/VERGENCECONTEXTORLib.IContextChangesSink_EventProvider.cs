/*
 * Routes COM connection-point events of IContextChangesSink to .NET delegates. Each adder finds
 * the connection point on first use through Init, wraps the handler in a new SinkHelper, Advises
 * that helper and records it with its cookie in an ArrayList. Each remover finds the first helper
 * that holds an equal delegate and Unadvises it; when that helper was the last one, it releases
 * the connection point and clears the list. Every add and remove runs under a monitor on the
 * provider, so the list and the connection point change together.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace VERGENCECONTEXTORLib
{
	/// <summary>
	/// Each adder creates one helper and fills only one of its three delegates. For example, a
	/// helper made by add_Committed ignores Pending and Canceled callbacks. The null checks also
	/// drop any callback that arrives after Advise but before the delegate is stored.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class IContextChangesSink_SinkHelper : IContextChangesSink
	{
		/// <summary>
		/// Cookie returned by Advise; the removers pass it to Unadvise to detach exactly this
		/// helper.
		/// </summary>
		public int m_dwCookie;

		public IContextChangesSink_PendingEventHandler m_PendingDelegate;

		public IContextChangesSink_CommittedEventHandler m_CommittedDelegate;

		public IContextChangesSink_CanceledEventHandler m_CanceledDelegate;

		internal IContextChangesSink_SinkHelper()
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
	internal sealed partial class IContextChangesSink_EventProvider : IContextChangesSink_Event, IDisposable
	{
		private IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Null until the first add, and null again after the last subscription is removed; the
		/// removers return early while it is null.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// The 16 bytes form the interface ID passed to FindConnectionPoint. The list is created
		/// here so that it exists exactly while m_ConnectionPoint does.
		/// </summary>
		private void Init()
		{
			IConnectionPoint ppCP = null;
			Guid riid = new Guid(new byte[16]
			{
				49,
				126,
				67,
				11,
				14,
				98,
				211,
				17,
				132,
				182,
				0,
				0,
				134,
				31,
				221,
				79
			});
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppCP);
			m_ConnectionPoint = (IConnectionPoint)ppCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// The Committed and Canceled adders below follow the same steps and differ only in which
		/// delegate field of the new helper they fill.
		/// </summary>
		public void add_Pending(IContextChangesSink_PendingEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IContextChangesSink_SinkHelper sink = new IContextChangesSink_SinkHelper();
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

		public void remove_Pending(IContextChangesSink_PendingEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				// count is read before RemoveAt, so count <= 1 means the removed helper was the
				// last one. With two subscribers, the first removal keeps the connection point;
				// the second releases it and clears the list, so the next add calls Init again.
				int count = m_aEventSinkHelpers.Count;
				int num = 0;
				if (0 >= count)
				{
					return;
				}
				while (true)
				{
					IContextChangesSink_SinkHelper sink = (IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
					// Delegate Equals compares target and method, so a new delegate built from the
					// same method on the same object matches. Only the first match is removed, so
					// a handler added twice needs two removes; a handler that was never added
					// changes nothing.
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

		public void add_Committed(IContextChangesSink_CommittedEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IContextChangesSink_SinkHelper sink = new IContextChangesSink_SinkHelper();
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
		/// This repeats the search in remove_Pending but compares against m_CommittedDelegate.
		/// </summary>
		public void remove_Committed(IContextChangesSink_CommittedEventHandler handler)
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
					IContextChangesSink_SinkHelper sink = (IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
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

		public void add_Canceled(IContextChangesSink_CanceledEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IContextChangesSink_SinkHelper sink = new IContextChangesSink_SinkHelper();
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

		public void remove_Canceled(IContextChangesSink_CanceledEventHandler handler)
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
					IContextChangesSink_SinkHelper sink = (IContextChangesSink_SinkHelper)m_aEventSinkHelpers[num];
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
		/// Only casts the passed object; no connection point is looked up until the first add. An
		/// object that lacks IConnectionPointContainer fails the cast here with
		/// InvalidCastException.
		/// </summary>
		public IContextChangesSink_EventProvider(object RCWThatImplOurSrcItf)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)RCWThatImplOurSrcItf;
		}

		public void Dispose()
		{
			ReleaseEventSinks();
			// SuppressFinalize runs after ReleaseEventSinks, so if that call throws, the provider
			// stays registered for finalization.
			GC.SuppressFinalize(this);
		}
	}
}
