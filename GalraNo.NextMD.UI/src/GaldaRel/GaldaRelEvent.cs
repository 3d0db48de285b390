using System;
using System.Collections.Generic;
using System.Reflection;

namespace GalraNo.GaldaRel
{
	/// <typeparam name="T">An <see cref="EventArgs"/> or desendent type containing event data.</typeparam>
	internal class GaldaRelEvent<T> where T : EventArgs
	{
		/// <summary>
		/// Holds the handler's target only weakly, so subscribing does not keep a form or other
		/// listener alive.
		/// </summary>
		private class HandlerReference
		{
			public WeakReference	TargetRef;
			public MethodInfo		Method;

			public HandlerReference()
			{
			}

			public HandlerReference(Delegate targetDelegate)
			{
				// For a static method the target is null, so IsAlive is false and the handler is
				// purged on the next call.
				TargetRef	=	new WeakReference(targetDelegate.Target);
				Method	    =	targetDelegate.Method;
			}
		}

		/// <summary>
		/// Creates a new instance of GaldaRelEvent.
		/// </summary>
		public GaldaRelEvent()
		{
			m_Handlers		=	new List<HandlerReference>();
		}

		private List<HandlerReference> m_Handlers;

		/// <summary>
		/// Removes entries whose target was collected; the callers hold the lock on m_Handlers.
		/// </summary>
		private void PurgeInvocationList()
		{
			int	index	=	0;

			while ( index < m_Handlers.Count ) {
				if ( m_Handlers[index].TargetRef.IsAlive ) { 
					++index;
				}
				else {
					m_Handlers.RemoveAt(index);
				}
			}
		}

		/// <summary>
		/// Raises the event and runs all associated event handlers.
		/// </summary>
		/// <param name="sender">An object that represents who fired the event.</param>
		/// <param name="e">The event data.</param>
		public virtual void Raise(object sender, T e)
		{
			List<HandlerReference>	invocationListClone	=   null;

			lock (m_Handlers) {
				PurgeInvocationList();

				// Handlers run on a copy taken outside the lock, so a handler may subscribe or
				// unsubscribe without changing this loop.
				invocationListClone	=	new List<HandlerReference>(m_Handlers);
			}

			foreach ( HandlerReference reference in invocationListClone ) {
				// The target is read once into a strong local, so it cannot be collected between
				// the check and the call.
				object	target	=	reference.TargetRef.Target;

				if (target != null) {
					MethodInfo method	=	reference.Method;

					// The delegate is rebuilt for each call; the handler's signature must match
					// GaldaRelEventHandler<T> or this throws.
					GaldaRelEventHandler<T> handler	=	(GaldaRelEventHandler<T>) Delegate.CreateDelegate(typeof(GaldaRelEventHandler<T>), target, method, true);

					handler(sender, e);
				}
			}
		}

		/// <summary>
		/// A handler counts as present when both target and method match; the caller must hold the
		/// lock.
		/// </summary>
		private bool HandlersContains(GaldaRelEventHandler<T> handler)
		{
			int	count	=	m_Handlers.Count;

			for ( int i = 0; i < count; i++ ) {
				if ( ( m_Handlers[i].TargetRef.Target == handler.Target )
				&&   ( m_Handlers[i].Method == handler.Method ) ) {
					return true;
				}

			}

			return false;
		}

		/// <summary>
		/// Subscribes the event handler to the event.
		/// </summary>
		/// <param name="handler">The event handler to add.</param>
		public void Subscribe(GaldaRelEventHandler<T> handler)
		{
			lock (m_Handlers) {
				PurgeInvocationList();

				// Subscribing the same target and method twice has no effect.
				if ( !HandlersContains(handler) ) {
					m_Handlers.Add(new HandlerReference(handler));
				}
			}
		}

		/// <summary>
		/// Removes an existing event handler from the list of event handlers.
		/// </summary>
		/// <param name="handler">The event handler to remove.</param>
		public void Unsubscribe(GaldaRelEventHandler<T> handler)
		{
			// Removes every matching entry; an unknown handler is ignored.
			int	index	=	0;

			lock (m_Handlers) {
				PurgeInvocationList();

				while ( index < m_Handlers.Count ) {
					if ( ( m_Handlers[index].TargetRef.Target	==	handler.Target )
					&&	 ( m_Handlers[index].Method				==	handler.Method ) ) {
						m_Handlers.RemoveAt(index);
					}
					else {
						++index;
					}
				}

			}
		}	// End Unsubscribe

	}

}
