/*
 * Event data carrying one GaldaRelCommunication message, set once in the constructor and exposed
 * read-only.
 */
using System;

using GalraNo.GaldaRel.Communications;

namespace GalraNo.GaldaRel.UI
{
	internal sealed class MailMessageEventArgs : EventArgs
	{
		private GaldaRelCommunication	m_Message;

		public MailMessageEventArgs(GaldaRelCommunication message)
		{
			m_Message	=	message;
		}

		public GaldaRelCommunication Message
		{
			get
			{
				return m_Message;
			}
		}
	}
}
