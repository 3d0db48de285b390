/*
 * Base class for a whole message. It answers each public operation by passing it straight to the
 * wrapped element, and leaves unknown-segment lookup to subclasses.
 */
using System.Collections;

using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Static
{
	public abstract class Message : MessageComponent, IMessage
	{
		public abstract IMessageComponent GetUnknownSegment(int index);
		
		protected Message(IMessageElement element, Message rootMessage) : base(element, rootMessage)
		{

		}
		
		#region IMessage implementation
		/// <summary>
		/// Returns the element's encoded value and takes no input.
		/// </summary>
		public string Parse()
		{
			return elem.GetEncodedValue();
		}

		public IList Validate()
		{
			return elem.Validate();
		}

		/// <returns>list of ValidationErrors.</returns>
		public IList ValidateWithErrorsOnly()
		{
			return elem.ValidateWithErrorsOnly();
		}

		public int UnknownSegmentCount {
			get { return elem.UnknownSegmentCount; }
		}
		public ErrorSeverity GetErrorSeverity(ErrorCode errorCode)
		{
			return elem.GetErrorSeverity(errorCode);
		}
		public void SetErrorSeverity(ErrorCode errorCode, ErrorSeverity severity)
		{
			elem.SetErrorSeverity(errorCode, severity);
		}
		#endregion
	}
}
