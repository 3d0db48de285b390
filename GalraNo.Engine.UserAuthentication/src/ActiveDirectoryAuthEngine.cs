/*
 * Checks a login against Active Directory in two steps. verifyActiveDirectoryUser searches the
 * domain for accounts whose SAM account name equals the login and keeps the matches in a field.
 * validation then requires exactly one match and binds over LDAP with the supplied credentials.
 * Each failure shows a message box and returns false.
 */
using System;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Engine.UserAuthentication
{
    public class ActiveDirectoryAuthEngine : IActiveDirectoryAuthEngine
    {
        /// <summary>
        /// These fields carry state between the two steps; validation reads results, so it only
        /// works after verifyActiveDirectoryUser has run its search.
        /// </summary>
        private PrincipalContext context;
        private UserPrincipal u;
        private PrincipalSearcher searcher;
        private PrincipalSearchResult<Principal> results;
        public bool verifyActiveDirectoryUser(string loginId, string password, string domain)
        {
            context = new PrincipalContext(ContextType.Domain, domain);
            u = new UserPrincipal(context);
            u.SamAccountName = loginId;
            searcher = new PrincipalSearcher();
            searcher.QueryFilter = u;
            results = searcher.FindAll();
            return validation(loginId, password, domain);
        }
        private bool validation(string loginId, string password, string domain)
        {
            bool result = false;

            // Count() enumerates the search results; zero means no such account and two or more
            // means the login is ambiguous.
            if (results.Count() == 0)
            {
                MessageBox.Show("Username does not exist.", "GalraNo");
                return false;
            }
            else if (results.Count() > 1)
            {
                MessageBox.Show("Username is not unique.", "GalraNo");
                return false;
            }

            try
            {
                var adEntry = new DirectoryEntry("LDAP://" + domain, domain + "\\" + loginId, password, AuthenticationTypes.Secure);
                // Reading NativeObject forces the bind, so wrong credentials or an unreachable
                // server throw here and reach the catch.
                var nativeObject = adEntry.NativeObject;
                result = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error authenticating user. " + ex.Message + System.Environment.NewLine);
                return false;
            }
            return result;
        }
    }
}
