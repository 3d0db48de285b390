/*
 * Wraps a user access token and forwards permission queries to it. Each query takes a scope token
 * (system, template or document) and a numeric permission index. The constructor loads group
 * permissions at once. After Dispose the field is null, so any further query or reload throws.
 */
using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class Permissions
	{
		public const string SYSTEM_TOKEN    = "S";
		public const string TEMPLATE_TOKEN  = "T";
		public const string DOCUMENT_TOKEN  = "D";

		public const int DOCUMENTS_DocumentBuilder			= 40;
		public const int DOCUMENTS_Export					= 48;
		public const int DOCUMENTS_Import					= 49;
        public const int DOCUMENTS_AllDocuments             = 30;
        public const int DOCUMENTS_DocumentOperations       = 521;

        private ZENREROUserAccessToken _userAccess = null;
        
        /// <summary>
        /// A null token throws here, when LoadGroupPermissions is called on it.
        /// </summary>
        public Permissions(ZENREROUserAccessToken userAccess)
		{
			_userAccess = userAccess;
			_userAccess.LoadGroupPermissions();
		}


		public void Dispose()
		{
			_userAccess = null;
		}


		/// <summary>
		/// Clears the token's permissions before reloading, then loads group permissions and the
		/// security items. The constructor loads only the group permissions.
		/// </summary>
		public void LoadGroupPermissions()
		{
			_userAccess.ClearPermissions();

            _userAccess.LoadGroupPermissions();

            _userAccess.LoadZENREROSecurityItems();
		}

		public bool GetUpdatePermission(string sType, int permissionIndex)
		{
			return _userAccess.UpdateAccess(sType, permissionIndex);
		}

		public bool GetPrintPermission(string sType, int permissionIndex)
		{
			return _userAccess.PrintAccess(sType, permissionIndex);
		}

		public bool GetDeletePermission(string sType, int permissionIndex)
		{
			return _userAccess.DeleteAccess(sType, permissionIndex);
		}

		public bool GetAddPermission(string sType, int permissionIndex)
		{
			return _userAccess.AddAccess(sType, permissionIndex);
		}

		public bool GetViewPermission(string sType, int permissionIndex)
		{
			return _userAccess.ViewAccess(sType, permissionIndex);
		}

		/// <summary>
		/// Operation permissions take no scope token, only an index such as DOCUMENTS_Export (48).
		/// </summary>
		public bool GetOperationPermission(int permissionIndex)
		{
			return _userAccess.OperationAllowed(permissionIndex);
		}
	}
}
