using System;

namespace GalraNo.Shared.Authentication
{
	/// <summary>
	/// Encapsulates the result of an Authencticator's authentication attempt.
	/// </summary>
	public class AuthenticatorResult
	{
		/// <summary>
		/// Gets the code representing the result of the Authenticator's authentication attempt.
		/// </summary>
		public AuthenticatorResultCodesEnum ResultCode { get; private set; }

		/// <summary>
		/// Gets the complete error message returned by the Authenticator.
		/// </summary>
		public string ErrorMessage
		{
			get
			{
				// Always joins both parts with a space, so a success result with empty messages
				// yields a single space rather than an empty string.
				return string.Format("{0} {1}", SimpleErrorMessage, DetailedErrorMessage);
			}
		}

		/// <summary>
		/// Gets the raw AuthenticationException thrown by the Authenticator.
		/// </summary>
		public AuthenticationException Exception { get; private set; }

		/// <summary>
		/// Gets the main error message thrown by the Authenticator.
		/// </summary>
		public string SimpleErrorMessage { get; private set; }

		/// <summary>
		/// Gets the detailed error information thrown by the Authenticator.
		/// </summary>
		public string DetailedErrorMessage { get; private set; }

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the AuthenticatorResult class for successful authentication
		/// </summary>
		public AuthenticatorResult()
			: this(null, AuthenticatorResultCodesEnum.SUCCESS)
		{
		}

		/// <summary>
		/// Initializes a new instance of the AuthenticatorResult class for an authentication failure
		/// </summary>
		/// <param name="ex">The AuthenticationException that encapsulates the error information</param>
		public AuthenticatorResult(AuthenticationException ex)
			: this(ex, AuthenticatorResultCodesEnum.FAILURE)
		{
		}

		/// <summary>
		/// Initializes a new instance of the AuthenticatorResult class for an authentication failure
		/// </summary>
		/// <param name="sSimpleMessage">Simple message string</param>
		/// <param name="sDetailedMessage">Complex/Detailed message string</param>
		public AuthenticatorResult(string sSimpleMessage, string sDetailedMessage)
		{
			// Builds an exception from the two messages so Exception is never null on this path;
			// it has no InnerException, so the detail is kept only in DetailedErrorMessage.
			AuthenticationException excep = new AuthenticationException(string.Format("{0} {1}", sSimpleMessage, sDetailedMessage));

			InitObject(excep, AuthenticatorResultCodesEnum.FAILURE, sSimpleMessage, sDetailedMessage);
		}

		/// <summary>
		/// Initializes a new instance of the AuthenticatorResult class given an AuthenticationException and the result code
		/// </summary>
		/// <param name="ex">The AuthenticationException that encapsulates the error information</param>
		/// <param name="rescode">The AuthenticatorResultCodesEnum encapsulates the result of an Authenticator's authentication attempt</param>
		public AuthenticatorResult(AuthenticationException ex, AuthenticatorResultCodesEnum rescode)
		{
			// Messages stay empty, not null, when no exception is given, so ErrorMessage and
			// callers can format them without null checks.
			string sSimpleMessage = string.Empty;
			string sDetailedMessage = string.Empty;

			if (ex != null)
			{
				sSimpleMessage = ex.Message;
				// The detail comes from the inner exception only; without one the detail stays
				// empty even if ex carries more information.
				if (ex.InnerException != null)
				{
					sDetailedMessage = ex.InnerException.Message;
				}
			}

			InitObject(ex, rescode, sSimpleMessage, sDetailedMessage);
		}

		/// <summary>
		/// Single place that assigns all four properties, so every constructor leaves the object
		/// fully populated.
		/// </summary>
		private void InitObject(AuthenticationException	ex, 
								AuthenticatorResultCodesEnum rescode, 
								string sSimpleMsg, 
								string sDetailedMsg)
		{
			this.ResultCode				= rescode;
			this.Exception				= ex;
			this.SimpleErrorMessage	= sSimpleMsg;
			this.DetailedErrorMessage	= sDetailedMsg;
		}

		#endregion
	}
}
