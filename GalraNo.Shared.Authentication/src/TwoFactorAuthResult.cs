using System;

namespace GalraNo.Shared.Authentication
{
	/// <summary>
	/// Encapsulates the result of two factor authentication ATTEMPT.
	/// This includes the transaction attempt for Integrity Authorization.
	/// </summary>
	/// <remarks>
	/// The purpose of this class is to abstact the two step authentication procedure away from
	/// what actually is the vendor's authenctication procedure.
	/// </remarks>
	public class TwoFactorAuthResult
	{
		/// <summary>
		/// Gets the code representing the result of the two factor authenication attempt.
		/// </summary>
		public TwoFactorAuthResultCodesEnum ResultCode { get; private set; }

		/// <summary>
		/// Gets the complete error message.
		/// </summary>
		public string ErrorMessage
		{
			get { return string.Format("{0} {1}", SimpleErrorMessage, DetailedErrorMessage); }
		}

		/// <summary>
		/// Gets the raw AuthenticationException thrown by the first step of the Two Factor process.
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
		/// Initializes a new instance of the TwoFactorAuthResult class for successful two factor authentication
		/// </summary>
		public TwoFactorAuthResult()
			: this((AuthenticationException)null, TwoFactorAuthResultCodesEnum.SUCCESS)
		{
		}

		/// <summary>
		/// Initializes a new instance of the TwoFactorAuthResult class for an two factor authentication failure
		/// </summary>
		/// <param name="ex">The AuthenticationException that encapsulates the error information</param>
		/// <param name="e">The Two Factor Result code for this attempt</param>
		public TwoFactorAuthResult(AuthenticationException ex, TwoFactorAuthResultCodesEnum e)
		{
			// Set first so the detail is empty, not null, whenever ex has no inner exception or is
			// null.
			DetailedErrorMessage = string.Empty;

			// A null exception always means success, whatever code was passed in e.
			if (ex == null)
			{
				this.ResultCode				= TwoFactorAuthResultCodesEnum.SUCCESS;
				this.Exception				= null;
				this.SimpleErrorMessage		= string.Empty;
			}
			else
			{
				// The caller's code is used only when there is an exception; e is ignored
				// otherwise.
				this.ResultCode				= e;
				this.Exception				= ex;
				this.SimpleErrorMessage		= ex.Message;

				if (ex.InnerException != null)
				{
					this.DetailedErrorMessage = ex.InnerException.Message;
				}
			}
		}

		/// <summary>
		/// Initializes a new instance of the TwoFactorAuthResult class given the result of an vendor specific authentication attempt.
		/// </summary>
		/// <param name="authres">The AuthenticatorResult that encapsulates the error information</param>
		/// <param name="e">The two factor result code for the caller</param>
		public TwoFactorAuthResult(AuthenticatorResult authres, TwoFactorAuthResultCodesEnum e)
		{
			// A successful authenticator result always maps to SUCCESS, ignoring e; any other code
			// maps to e.
			if (authres.ResultCode == AuthenticatorResultCodesEnum.SUCCESS)
			{
				ResultCode					= TwoFactorAuthResultCodesEnum.SUCCESS;
			}
			else
			{
				ResultCode					= e;
			}

			// The exception and messages are copied even on success, where they are null or empty
			// as the AuthenticatorResult set them.
			Exception						= authres.Exception;
			SimpleErrorMessage				= authres.SimpleErrorMessage;
			DetailedErrorMessage			= authres.DetailedErrorMessage;
		}

		#endregion
	}
}
