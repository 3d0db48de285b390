/*
 * Read-only event data holding one GaldaRelCommunication message. It is marked obsolete;
 * MailMessageEventArgs carries the same message.
 */
using System;

using GalraNo.GaldaRel.Communications;

namespace GalraNo.GaldaRel.UI
{
	[Obsolete(@"This class is deprecated. Use MailMessageEventArgs instead.")]
	internal sealed class MailMessageSentEventArgs : EventArgs
	{
		private GaldaRelCommunication m_Message;

		public MailMessageSentEventArgs(GaldaRelCommunication message)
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
