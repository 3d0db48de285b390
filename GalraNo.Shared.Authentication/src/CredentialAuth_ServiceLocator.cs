namespace GalraNo.Shared.Authentication
{
	/// <summary>
	/// Factory method class for getting the proper ICredentialAuthenticator object.
	/// </summary>
	public static class CredentialAuth_ServiceLocator 
	{
		/// <summary>
		/// Gets the proper credential authenticator object.
		/// </summary>
		/// <param name="credtype">The credential type enumeration of the credential being validated.</param>
		/// <param name="usr">The User context of the request</param>
		/// <returns></returns>
		public static ICredentialAuthenticator GetCredentialAuthenticator(CredentialTypeEnum credtype, AuthenticationUser usr)
		{
			// Stays null for any credential type other than VIP, so callers must handle a null
			// authenticator.
			ICredentialAuthenticator ret = null;

			switch (credtype)
			{
				case CredentialTypeEnum.VIP:

					ret = new VIPCredentialAuthenticator(usr);
					break;
			}

			return ret;
		}

		/// <summary>
		/// Gets the proper credential authenticator object.  This overload returns
		/// the default authenticator.
		/// </summary>
		/// <remarks>
		/// The default authenticator is VIP at this writing.
		/// </remarks>
		/// <param name="usr">The User context of the request</param>
		/// <returns></returns>
		public static ICredentialAuthenticator GetCredentialAuthenticator(AuthenticationUser usr)
		{
			// Delegates to the typed overload so the default choice lives in one place.
			CredentialTypeEnum def = CredentialTypeEnum.VIP;
			return GetCredentialAuthenticator(def, usr);
		}
	}
}
