/*
 * Connects desktop product processes to a SAML single-sign-on server and to the active_stations
 * table, which links a station, user, product, window handle and session id. Session state lives
 * in static fields, so every caller in the process shares one current user, issuer, session id and
 * online flag. RequestSamlToken, GetSamlTokenFromDB and UpdateSessionSamlTokenByHwnd overwrite
 * that state as they run. The SSO path fetches a request document from the server, posts it back
 * with a certificate from Certificate, decodes the returned SAML response and forwards it with the
 * session cookie. The database path finds the station id, then reads or writes active_stations
 * rows keyed by the main window handles of known product processes in the current Windows session.
 * Each database method opens its own DatabaseClient inside a using block, so the connection is
 * disposed before the method returns.
 */
namespace GalraNo.Shared.AppAccess
{
    using GalraNo.Core;
    using GalraNo.Data;
    using SamlConsumer;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Net.Security;
    using System.Security.Cryptography.X509Certificates;
    using System.Text;
    using System.Web;
    using System.Xml;
    using System.Xml.Linq;
    using System.Xml.XPath;

    /// <summary>
    /// AALayer = Application Access Layer.
    /// </summary>
    public static class AALayer
    {
        #region DEPRECATED - NEW CODE UPLOADED TO IAM SERVICE
        //--Certificates/private keys
        public static X509Certificate2 myCert;
        //--Public key for validation of SAMLResponse and MessageTampering messages
        private static string _PublicKey = "";
        //--Stores base URL for called SSO functions (not certifications)
        private static StringBuilder _baseUrl = new StringBuilder("https://sso.example/");
        //--Commandline parameter passed in
        public static int ExternalUserId = 0;
        /// <summary>
        /// Integer copies of command-line values, separate from the string encounterId and
        /// externalUserId properties below; nothing in this class keeps the two forms in sync.
        /// </summary>
        public static int EncounterId = 0;
        #endregion
        //--SessionObjectId to hold commandline variable '-sessionid=string_here'
        public static string SessionObjectId = "";
        /// <summary>
        /// Shared Certificate instance; the methods below build their own Certificate locally
        /// instead of using this one, while myCert above is assigned by ValidateServerCertificate.
        /// </summary>
        public static Certificate cert = new Certificate();

        /// <summary>
        /// Expects an HTML page parsed as XML whose root holds form/input elements. It takes the
        /// value attribute of an input and parses that text as a new XML document.
        /// </summary>
        public static XDocument SamlRequest(XDocument response)
        {
            //--Extract the SAMLRequest string from the parsed webpage
            var samlRequest = from item in response.XPathSelectElements("html/form/input")
                              select new
                              {
                                  // An input with no value attribute makes Attribute return null,
                                  // and this line then throws when the query is enumerated.
                                  request = item.Attribute("value").Value
                              };

            // With no matching input the string stays empty and the parse below fails, so the page
            // must contain at least one input.
            string str = string.Empty;
            foreach (var item in samlRequest)
            {
                // Each pass overwrites str, so when several inputs match, the value of the last
                // one in document order is used.
                str = item.request;
            }

            return XDocument.Parse(str);
        }
        // Instance variable declaration
        private static string _clJsessionId;
        /// <summary>
        /// Backing fields for the static properties below. Their values belong to the whole
        /// process, not to one caller or thread.
        /// </summary>
        private static bool _SSOhop;
        private static string _userId;
        private static string _externalUserId;
        private static string _enterpriseId;
        private static string _issuer;
        private static string _encounterId;
        private static string _practiceId;
        private static string _patientId;
        private static string _productId;
        private static bool _ssoIsOnline;
        /// <summary>
        /// Public as a field and also exposed through jsessionId. SetJSessionId,
        /// UpdateSessionSamlTokenByHwnd and GetSamlTokenFromDB write it directly.
        /// </summary>
        public static string _jsessionId;

        /// <summary>
        /// Plain get/set pass-throughs. Several methods below assign the backing fields directly,
        /// so a value read here can change after any SSO or database call.
        /// </summary>
        public static string clJsessionId
        {
            set { _clJsessionId = value; }
            get { return _clJsessionId; }
        }
        public static bool SSOhop
        {
            set { _SSOhop = value; }
            get { return _SSOhop; }
        }
        public static string userId
        {
            set { _userId = value; }
            get { return _userId; }
        }
        public static string externalUserId
        {
            set { _externalUserId = value; }
            get { return _externalUserId; }
        }
        public static string enterpriseId
        {
            set { _enterpriseId = value; }
            get { return _enterpriseId; }
        }
        public static string issuer
        {
            set { _issuer = value; }
            get { return _issuer; }
        }
        public static string encounterId
        {
            set { _encounterId = value; }
            get { return _encounterId; }
        }
        public static string practiceId
        {
            set { _practiceId = value; }
            get { return _practiceId; }
        }
        public static string patientId
        {
            set { _patientId = value; }
            get { return _patientId; }
        }
        public static string productId
        {
            set { _productId = value; }
            get { return _productId; }
        }
        public static bool ssoIsOnline
        {
            set { _ssoIsOnline = value; }
            get { return _ssoIsOnline; }
        }
        public static string jsessionId
        {
            set { _jsessionId = value; }
            get { return _jsessionId; }
        }

        /// <summary>
        /// The parameter shadows the static _jsessionId field, so only the database is touched and
        /// the cached value stays. Every active_stations row holding this id gets an empty
        /// jsession_id. A null argument matches rows whose id is already empty.
        /// </summary>
        public static void CleanUpInvalidJSessionId(string _jsessionId)
        {
            string strQuery = "";

            try
            {
                // Any exception from connecting or executing is caught and dropped, so callers get
                // no success or failure result.
                using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    strQuery = @"update active_stations
                            set jsession_id = ''
                            where jsession_id = @jsession_id";

                    // execute
                    qry.ExecuteNonQuery(strQuery, new SmartParam("@jsession_id", _jsessionId ?? "", ParameterDirection.Input));
                }
            }
            catch (Exception ex)
            { }
        }


        /// <summary>
        /// Sends the session id as a "JSESSIONID=&lt;id&gt;" cookie to the validation destination,
        /// presenting the certificate, and returns the helper's dictionary unchanged.
        /// JSessionIdIsValid below does the same call.
        /// </summary>
        public static Dictionary<string, string> ValidateSamlToken_NonUserSecurity(string _jsessionId)
        {
            string samlToken = "";
            // For example, an id of "abc" becomes the cookie string "JSESSIONID=abc".
            samlToken = "JSESSIONID=" + _jsessionId;

            var Cert = new Certificate();

            AccountSettings settings = new AccountSettings();

            var SamlHelper = new SamlHelper();
            return SamlHelper.GetValidateSamlToken(settings.idp_sso_validation_destination, Cert.GetCert(Cert.GCComplete()), samlToken, false);
        }

        /// <summary>
        /// Does the same work as ValidateSamlToken_NonUserSecurity: one validation request with a
        /// JSESSIONID cookie. The helper's result is returned as is.
        /// </summary>
        public static Dictionary<string, string> JSessionIdIsValid(string _jsessionId)
        {
            string samlToken = "";
            samlToken = "JSESSIONID=" + _jsessionId;

            var Cert = new Certificate();

            AccountSettings settings = new AccountSettings();

            Dictionary<string, string> ValidateSessionRetVal = new Dictionary<string, string>();
            var SamlHelper = new SamlHelper();
            ValidateSessionRetVal = SamlHelper.GetValidateSamlToken(settings.idp_sso_validation_destination, Cert.GetCert(Cert.GCComplete()), samlToken, false);

            return ValidateSessionRetVal;
        }

        /// <summary>
        /// Only assigns the shared field. The assignment cannot throw, so the result is always
        /// true.
        /// </summary>
        public static bool SetJSessionId(string _samlToken)
        {
            try
            {
                _jsessionId = _samlToken;
                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// Keeps a session id given on the command line apart from _jsessionId, so a later SSO
        /// exchange does not overwrite it.
        /// </summary>
        public static void SetCommandLineJSessionId(string _samlToken)
        {
            _clJsessionId = _samlToken;
        }

        /// <summary>
        /// Treats the server as online if one GET to the target destination completes without an
        /// exception. The result is also stored in the shared _ssoIsOnline flag. Any failure,
        /// including certificate or network errors, counts as offline.
        /// </summary>
        public static bool IsSSOOnline()
        {
            try
            {
                PageResponse PageResponse = new PageResponse();
                var Cert = new Certificate();
                AccountSettings settings = new AccountSettings();

                var SamlHelper = new SamlHelper();
                var authRequest = new AuthRequest(new AppSettings(), settings);

                //--Post xml document with sso
                SamlHelper.Get(settings.idp_sso_target_destination, Cert.GetCert(Cert.GCComplete()), "", false, "");

                // Only reached when the GET above returned, so the flag reflects that single
                // request.
                _ssoIsOnline = true;
                return true;
            }
            catch (Exception ex)
            {
                _ssoIsOnline = false;
                return false;
            }
        }

        /// <summary>
        /// Splits on ';' and '=' into at most three parts and returns the second. For example,
        /// "JSESSIONID=abc;sso=xyz" splits into "JSESSIONID", "abc" and "sso=xyz", giving "abc".
        /// </summary>
        public static string GetJessionIdFromSamlToken(string _samlToken)
        {
            string _jSesId = "";
            string[] parsedString = new string[2];
            // The count of 3 keeps any later separators inside the last part, so the value itself
            // must not contain ';' or '='.
            char[] jSessionId = { ';', '=' };

            //--Obj will always be "String".
            //--Parse out the string value.
            parsedString = _samlToken.Split(jSessionId, 3);

            // Input with no ';' or '=' yields a single part, and indexing [1] throws
            // IndexOutOfRangeException.
            _jSesId = parsedString[1].ToString();

            return _jSesId;
        }
        /// <summary>
        /// Returns the third part of the same three-way split. For "JSESSIONID=abc;sso=xyz" the
        /// third part is "sso=xyz", which becomes "xyz".
        /// </summary>
        public static string GetSSOFromSamlToken(string _samlToken)
        {
            string _sso = "";
            string[] parsedString = new string[2];
            char[] jSessionId = { ';', '=' };

            //--Obj will always be "String".
            //--Parse out the string value.
            parsedString = _samlToken.Split(jSessionId, 3);

            // Needs at least two separators in the input; fewer parts make this index throw.
            _sso = parsedString[2].ToString();
            // The split stops at three parts, so "sso=" is still attached to the third part and
            // has to be removed here.
            _sso = _sso.Replace("sso=", "");
            return _sso;
        }

        /// <summary>
        /// Adds one active_stations row; null strings are stored as empty text. The other columns
        /// read elsewhere (practice_id, enterprise_id) are not set here.
        /// </summary>
        public static void InsertActiveStationsRecord(string _stationId, int _userId, string _productId, int _hwnd, string _jsessionId)
        {
            string _query = "";
            // Parameterized values, so ids containing quotes are stored as they are.
            _query = "INSERT INTO active_stations (station_id, user_id, product_id, hwnd, jsession_id) VALUES (@station_id, @user_id, @product_id, @hwnd, @jsession_id)";
            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                qry.ExecuteNonQuery(_query,
                    new SmartParam("@station_id", _stationId ?? "", ParameterDirection.Input),
                    new SmartParam("@user_id", _userId, ParameterDirection.Input),
                    new SmartParam("@product_id", _productId ?? "", ParameterDirection.Input),
                    new SmartParam("@hwnd", _hwnd, ParameterDirection.Input),
                    new SmartParam("@jsession_id", _jsessionId ?? "", ParameterDirection.Input));
            }
        }

        /// <summary>
        /// Deletes only rows where all five columns match. The arguments must equal what
        /// InsertActiveStationsRecord stored, and a null string matches an empty column because it
        /// is sent as "".
        /// </summary>
        public static void DeleteActiveStationsRecord(string _stationId, int _userId, string _productId, int _hwnd, string _jsessionId)
        {
            string _query = "";
            // If any one value differs, for example after UpdateSessionSamlTokenByHwnd changed
            // jsession_id, no row is deleted and no error is raised.
            _query = @"DELETE FROM active_stations WHERE 
                            station_id = @station_id AND user_id = @user_id AND product_id = @product_id AND hwnd = @hwnd AND jsession_id = @jsession_id";
            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                qry.ExecuteNonQuery(_query,
                    new SmartParam("@station_id", _stationId ?? "", ParameterDirection.Input),
                    new SmartParam("@user_id", _userId, ParameterDirection.Input),
                    new SmartParam("@product_id", _productId ?? "", ParameterDirection.Input),
                    new SmartParam("@hwnd", _hwnd, ParameterDirection.Input),
                    new SmartParam("@jsession_id", _jsessionId ?? "", ParameterDirection.Input));
            }
        }

        /// <summary>
        /// Re-sends assertions for an existing session: fetches a fresh request document for the
        /// product, builds a form post with any extra assertions, and posts it to the validation
        /// destination carrying the JSESSIONID cookie. The response is not read.
        /// </summary>
        public static void UpdateAssertions(string userId, string productName, string jSessionId)
        {
            var pageResponse = new PageResponse();
            var cert = new Certificate();
            var myCert = cert.GetCert(cert.GCComplete());
            AccountSettings settings = new AccountSettings();
            var samlHelper = new SamlHelper();
            // productName is also passed to the helper, and it is dereferenced below, so it must
            // not be null.
            var jsonResponse = samlHelper.Get(settings.idp_sso_target_destination, myCert, "", false, productName);
            Dictionary<string, string> OptionalAssertions = new Dictionary<string, string>();
            // A case-insensitive match done by upper-casing both sides, so "Dashboard" and
            // "DASHBOARD" both add the dashboard assertions.
            if (productName.ToUpper() == "dashboard".ToUpper())
            {
                OptionalAssertions = GetDashboardAssertions(userId);
            }
            // The helper returns text that is parsed as XML here, so a non-XML response throws
            // XmlException.
            var postString = pageResponse.GetPostString(XDocument.Parse(jsonResponse), OptionalAssertions);
            // The URL is the SSO base URL joined with the validation destination. The cookie is
            // sent as "JSESSIONID=<id>".
            samlHelper.Post(AccountSettings.GetSSOBaseUrl() + settings.idp_sso_validation_destination, myCert, postString, "JSESSIONID=" + jSessionId, false);
        }
        /// <summary>
        /// Runs the full login round trip and stores the identity arguments in the shared fields
        /// first, so they stay set even if a later step throws. It returns the Set-Cookie header
        /// from the first post, not just the session id.
        /// </summary>
        public static string RequestSamlToken(string _Issuer, string _UserId, string _PatientId = "", string _EncounterId = "", string _ExternalUserId = "", string _ProductId = "", string productName = "")
        {
            // These writes happen before any network call, so a failed login still leaves the new
            // issuer, user and patient values in place.
            _issuer = _Issuer;
            _userId = _UserId;
            _patientId = _PatientId;
            _encounterId = _EncounterId;
            _externalUserId = _ExternalUserId;
            _productId = _ProductId;

            PageResponse PageResponse = new PageResponse();

            var Cert = new Certificate();

            AccountSettings settings = new AccountSettings();

            var SamlHelper = new SamlHelper();

            var authRequest = new AuthRequest(new AppSettings(), settings);

            // The first GET fetches the request document for the product; both the endpoint and
            // the post body are derived from it.
            var jsonResponse = SamlHelper.Get(settings.idp_sso_target_destination, Cert.GetCert(Cert.GCComplete()), "", false, productName);

            // Gives the address that the first post is sent to.
            var endpoint = PageResponse.RetrieveEndpoint(jsonResponse);

            Dictionary<string, string> OptionalAssertions = new Dictionary<string, string>();
            // productName defaults to "", which avoids a null here, but an explicit null argument
            // throws.
            if (productName.ToUpper() == "dashboard".ToUpper())
            {
                OptionalAssertions = GetDashboardAssertions(_UserId);
            }

            // The extra assertions are only non-empty for the dashboard product; otherwise an
            // empty dictionary is passed.
            var postString = PageResponse.GetPostString(XDocument.Parse(jsonResponse), OptionalAssertions);

            // The steps that follow post the form, read the body as XML, URL-decode the root's
            // text, Base64-decode it and read the bytes as UTF-8 without a byte order mark. This
            // yields a second document that holds both the SAMLResponse and the next endpoint.
            var myCert = Cert.GetCert(Cert.GCComplete());

            //--Post xml document with sso
            var response = SamlHelper.Post(endpoint, myCert, postString, null, false);

            //--Server XML response that needs proccessed
            var responseMessage = SamlHelper.ReadResponseMessage(response);

            //--Convert string into xml.
            var xResponse = XDocument.Parse(responseMessage);
            //--Decode HttpPost HTML response
            var decoded = HttpUtility.UrlDecode(xResponse.Root.Value);
            //--Convert Base64 response.
            var data = Convert.FromBase64String(decoded);
            //--Get utf8-encoded byte array and convert them to a string
            var decodedString = (new UTF8Encoding(false)).GetString(data);
            // The Set-Cookie header from the first post carries the session cookie. It is sent
            // again on the second post and is the method's return value.
            var getSetCookie = SamlHelper.GetSetCookieHeader(response);

            string[] parsedString = new string[2];
            char[] jSessionId = { ';', '=' };

            string obj = String.Empty;
            //--Obj will always be "String".
            //--Parse out the string value.
            parsedString = getSetCookie.Split(jSessionId, 3);

            // Requires the header to contain ';' or '='; otherwise the split yields one part and
            // this index throws.
            obj = parsedString[1];

            //--Begin Second Post Request
            var samlResponse = PageResponse.ExtractResponse(decodedString);

            //--Add new post parameter
            string postString2 = string.Format("SAMLResponse={0}", HttpUtility.UrlEncode(samlResponse));

            //--Set endpoint for second request
            endpoint = PageResponse.RetrieveEndpoint(decodedString);

            //--Post xml document with set cookie
            response = SamlHelper.Post(endpoint, myCert, postString2, getSetCookie, true);
            // The second post's response is assigned but not read, so the caller only learns that
            // no exception occurred. The returned header string can be passed to
            // GetJessionIdFromSamlToken.
            return getSetCookie;
        }

        /// <summary>
        /// Plain GET that presents the certificate and asks for XML. An HTTP error status with a
        /// body returns that body instead of throwing, so callers must tell success from error by
        /// the content.
        /// </summary>
        public static string Get(string endPoint, X509Certificate2 certificate)
        {
            var endPointAddress = new Uri(endPoint);

            try
            {
                // KeepAlive is off, so each call opens a new connection.
                var http = (HttpWebRequest)WebRequest.Create(endPointAddress);
                http.Method = "GET";
                http.ContentType = "application/x-www-form-urlencoded";
                http.KeepAlive = false;
                http.Accept = "application/xml";
                http.ClientCertificates.Add(certificate);
                var webResponse = (HttpWebResponse)http.GetResponse();

                using (var sr = new StreamReader(webResponse.GetResponseStream()))
                {
                    return sr.ReadToEnd();
                }

            }
            catch (WebException webException)
            {
                // Errors without a response, such as a DNS or connection failure, leave Response
                // null, and this line then throws NullReferenceException.
                using (var sr = new StreamReader(webException.Response.GetResponseStream()))
                {
                    return sr.ReadToEnd();
                }
            }
        }

        /// <summary>
        /// Gets the station id from the database procedure ng_get_station_id. It passes the machine
        /// name, the Windows session id of this process, a session name and the major OS version.
        /// </summary>
        public static string GetStationID()
        {
            string stationId = "";

            string machineName = "";
            string sessionName = "";
            // The session id separates users on the same machine, such as remote desktop sessions,
            // so each session can map to its own station.
            int sessionId = Process.GetCurrentProcess().SessionId;
            int oSVersionMajor;

            var args = new List<SmartParam>();

            machineName = System.Environment.MachineName;

            if (string.IsNullOrEmpty(machineName))
            {
                machineName = "Unknown";
            }
            oSVersionMajor = System.Environment.OSVersion.Version.Major;

            var process = Process.GetCurrentProcess();


            // An empty machine name is replaced by "Unknown" above, so the procedure always
            // receives a non-empty name.
            args.Add(new SmartParam("pi_MachineName", machineName, ParameterDirection.Input));
            args.Add(new SmartParam("pi_SessionId", sessionId.ToString(), ParameterDirection.Input));
            args.Add(new SmartParam("pi_SessionName", sessionName, ParameterDirection.Input));
            args.Add(new SmartParam("pi_OSVersionMajor", oSVersionMajor, ParameterDirection.Input));

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The procedure's single value is read as a string. What the procedure returns
                // when there is no match depends on the database.
                stationId = ((NGValue)qry.ExecuteSmartValue("ng_get_station_id", args.ToArray())).GetString();
            }

            return stationId;
        }

        /// <summary>
        /// Finds the station through the main window handle of a known product process in this
        /// Windows session. The handle is looked up in active_stations, and "" is returned when no
        /// row matches.
        /// </summary>
        public static string GetStationIdByApp()
        {
            string StationId = "";

            string _productName = "";
            string query;
            IntPtr productHwnd = new IntPtr();
            productHwnd = IntPtr.Zero;

            Process[] processlist = Process.GetProcesses();
            foreach (var theprocess in processlist)
            {
                // Processes from other logon sessions are skipped, so windows belonging to another
                // user on the same machine are never used.
                if (theprocess.SessionId != Process.GetCurrentProcess().SessionId)
                    continue;
                _productName = theprocess.ProcessName;
                switch (_productName)
                {
                    case "GalraNoEPM":
                    case "GalraNoEMR":
                    case "GalraNoICS":
                    case "CPSLauncher":
                    case "dorvilia_financials":
                    case "GalraNoInpatient":
                    case "NGOptikClient":
                    case "NGDashboard":
                    case "GalraNoEPMRptSvr":
                    case "MeasureBuilder":
                        // The loop does not stop here, so when several listed products are
                        // running, the handle of the last one enumerated wins.
                        productHwnd = theprocess.MainWindowHandle;
                        break;
                }
            }

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The handle is written into the SQL text as a number. With no matching process it
                // stays IntPtr.Zero and the query looks for hwnd = 0.
                query = "SELECT station_id FROM active_stations WITH(NOLOCK) WHERE hwnd = " + productHwnd;
                using (var dt = new SmartDataTable(query, qry))
                {
                    // Only the first row is read; other rows with the same handle are ignored.
                    if (dt.Count > 0)
                    {
                        StationId = ((NGValue)dt[0]["station_id"]).GetString();
                    }
                }
            }
            return StationId;
        }

        /// <summary>
        /// Process names treated as product windows by the session methods below. It holds the same
        /// ten names as the switch in GetStationIdByApp, so a new product must be added in both
        /// places.
        /// </summary>
        static readonly string[] _productList =
        {
            "GalraNoEPM", "GalraNoEMR", "GalraNoICS", "CPSLauncher", "dorvilia_financials", "GalraNoInpatient", "NGOptikClient", "NGDashboard", "GalraNoEPMRptSvr", "MeasureBuilder"
        };

        #region UpdateSessionSamlToken

        /// <summary>
        /// Sets the shared session id first, then replaces jsession_id on the row matching station,
        /// user and window handle. Returns the number of rows changed, or 0 if the update throws.
        /// </summary>
        public static int UpdateSessionSamlTokenByHwnd(string _stationId, string _userId, string _samlToken, string _hwnd)
        {
            int _retVal = 0;
            // Set before the database call, so the shared value changes even when the update fails
            // or matches nothing.
            _jsessionId = _samlToken;
            string _sSql = "";
            try
            {
                using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    _sSql = @"UPDATE active_stations
                                SET jsession_id = @jsession_id " +
                        "WHERE station_id = @station_id " +
                        "AND user_id = @user_id " +
                        "AND hwnd = @hwnd";
                    // user_id and hwnd are passed as strings and rely on the database converting
                    // them to the column types.
                    _retVal = qry.ExecuteNonQuery(_sSql,
                        new SmartParam("@jsession_id", _samlToken ?? "", ParameterDirection.Input),
                        new SmartParam("@station_id", _stationId ?? "", ParameterDirection.Input),
                        new SmartParam("@user_id", _userId, ParameterDirection.Input),
                        new SmartParam("@hwnd", _hwnd, ParameterDirection.Input));
                }
                // A result of 0 means no row matched; a thrown error also returns 0, so the two
                // cases cannot be told apart.
                return _retVal;
            }
            catch
            { return _retVal; }
        }
        #endregion

        #region UpdateAllProdcutsInSession
        /// <summary>
        /// Copies one session id to the row of every listed product window in this Windows session.
        /// Each matching process gets its own connection and UPDATE.
        /// </summary>
        public static bool UpdatedAllSessionsWithSamlToken(string _stationId, string _userId, string _jsessionId)
        {
            string _sSql = "";
            try
            {
                Process[] processlist = Process.GetProcesses();
                foreach (var process in processlist)
                {
                    // Restricting to the current session keeps the update from touching rows for
                    // windows of other users on the machine.
                    if (process.SessionId == Process.GetCurrentProcess().SessionId)
                    {
                        if (_productList.Contains(process.ProcessName))
                        {
                            // Processes without a main window have handle 0 and are skipped.
                            if (process.MainWindowHandle.ToInt32() != 0)
                            {
                                //--Copy SamlToken to all sessions
                                using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                                {
                                    // The handle is written into the SQL text, while the other
                                    // values are parameters. The user id is sent as "" when null.
                                    _sSql = @"UPDATE active_stations
                                SET jsession_id = @jsession_id" +
                                            "	WHERE station_id = @station_id" +
                                            "	AND user_id = @user_id" +
                                            "	AND hwnd = " + process.MainWindowHandle;
                                    qry.ExecuteNonQuery(_sSql,
                                        new SmartParam("@jsession_id", _jsessionId ?? "", ParameterDirection.Input),
                                        new SmartParam("@station_id", _stationId ?? "", ParameterDirection.Input),
                                        new SmartParam("@user_id", _userId ?? "", ParameterDirection.Input));
                                }
                            }
                        }
                    }
                }
                // Returns true once the loop ends. An exception returns false, but rows already
                // updated in earlier passes stay updated.
                return true;
            }
            catch (Exception ex)
            {
                return false;
            }
        }
        #endregion
        /// <summary>
        /// Returns the user, session, practice and enterprise ids of the first active_stations row
        /// found for a listed product window in this session on the given station. An empty
        /// dictionary means no such row exists.
        /// </summary>
        public static Dictionary<string, string> DoesSSOSessionExist(string StationId)
        {
            string _query = "";
            Dictionary<string, string> dicUserInfo = new Dictionary<string, string>();

            Process[] processlist = Process.GetProcesses();
            foreach (var process in processlist)
            {
                if (process.SessionId == Process.GetCurrentProcess().SessionId)
                {
                    if (_productList.Contains(process.ProcessName))
                    {
                        if (process.MainWindowHandle.ToInt32() != 0)
                        {
                            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                            {
                                // One query per qualifying window, each keyed by that window's
                                // handle plus the station id.
                                _query = "SELECT user_id, jsession_id, practice_id, enterprise_id FROM active_stations WITH(NOLOCK) WHERE hwnd = " + process.MainWindowHandle + " AND station_id = @station_id";
                                using (var dt = new SmartDataTable(_query, qry, new SmartParam("@station_id", StationId ?? "", ParameterDirection.Input)))
                                {
                                    if (dt.Count > 0)
                                    {
                                        dicUserInfo.Add("sessionUserId", ((NGValue)dt[0]["user_id"]).GetString());
                                        dicUserInfo.Add("jsessionId", ((NGValue)dt[0]["jsession_id"]).GetString());
                                        dicUserInfo.Add("practiceId", ((NGValue)dt[0]["practice_id"]).GetString());
                                        dicUserInfo.Add("enterpriseId", ((NGValue)dt[0]["enterprise_id"]).GetString());
                                        // Returns at the first window with a row, so the result
                                        // comes from whichever product is enumerated first. The
                                        // four keys used are sessionUserId, jsessionId, practiceId
                                        // and enterpriseId.
                                        return dicUserInfo;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // Reached only when no qualifying window has a row, so the dictionary is empty.
            return dicUserInfo;
        }
        #region GetSamlTokenFromDB

        /// <summary>
        /// Looks up the stored session id for this user and station through each listed product
        /// window in the session, and caches any value found in the shared _jsessionId.
        /// </summary>
        public static string GetSamlTokenFromDB(string _userId, string _stationId)
        {
            string _retVal = "";
            string _sSql = "";

            Process[] processlist = Process.GetProcesses();
            foreach (var process in processlist)
            {
                if (process.SessionId == Process.GetCurrentProcess().SessionId)
                {
                    if (_productList.Contains(process.ProcessName))
                    {
                        if (process.MainWindowHandle.ToInt32() != 0)
                        {
                            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                            {
                                _sSql = @"SELECT jsession_id                                
                                    FROM active_stations with(nolock)
	                                WHERE user_id = @user_id" +
                                                        "	AND station_id = @station_id" +
                                                        "   AND hwnd = " + process.MainWindowHandle;
                                using (var dt = new SmartDataTable(_sSql, qry,
                                    new SmartParam("@user_id", _userId, ParameterDirection.Input),
                                    new SmartParam("@station_id", _stationId ?? "", ParameterDirection.Input)))
                                {
                                    if (dt.Count > 0)
                                    {
                                        // The loop does not stop on a match, so if several windows
                                        // have rows, the value from the last one wins. The shared
                                        // field is only overwritten when a row exists.
                                        _retVal = ((NGValue)dt[0]["jsession_id"]).GetString();
                                        _jsessionId = _retVal;
                                    }
                                }
                            }
                        }
                    }
                }
            }

            // "" when no window matched; in that case the shared _jsessionId keeps its earlier
            // value.
            return _retVal;
        }
        #endregion
        #region ExecuteQuery

        /// <summary>
        /// Returns one row joining the user's active_stations entry for this station with its
        /// practice, enterprise and login name. The station comes from GetStationID, which opens a
        /// second connection.
        /// </summary>
        public static SmartDataTable GetExistingSSOSessionInformation(string _userid)
        {
            string _sSql = "";

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // Inner joins drop the row when the practice or enterprise is marked deleted or
                // the user is missing. TOP 1 has no ORDER BY, so with several rows the one
                // returned is not fixed.
                _sSql = @"SELECT TOP 1 S.user_id, U.login_id, P.practice_id,P.practice_name, S.enterprise_id, E.enterprise_name
                            FROM active_stations S WITH(NOLOCK)
                            INNER JOIN practice P WITH(NOLOCK)
	                            ON S.practice_id = P.practice_id
	                            AND S.enterprise_id = P.enterprise_id
	                            AND P.delete_ind = 'N'
                            INNER JOIN enterprise E WITH(NOLOCK)
	                            ON S.enterprise_id = E.enterprise_id
	                            AND E.delete_ind = 'N'
                            INNER JOIN user_mstr U WITH(NOLOCK)
	                            ON S.user_id = U.user_id
                            WHERE S.user_id = @user_id AND S.station_id = @station_id";

                // The table is built before the using block disposes the client.
                SmartDataTable _data = new SmartDataTable(_sSql, qry,
                    new SmartParam("@user_id", _userid, ParameterDirection.Input),
                    new SmartParam("@station_id", GetStationID() ?? "", ParameterDirection.Input));
                return _data;
            }
        }
        #endregion
        #region InitSession
        public static object InitSession(int UserId, int ExternalUserId, Guid SSOToken)
        {
            AppSessionInfo sessionInfo = new AppSessionInfo();

            return sessionInfo;
        }
        #endregion
        #region ValidateServerCertificate
        /// <summary>
        /// Matches the RemoteCertificateValidationCallback signature. A server certificate is
        /// accepted only when its issuer string equals the one given, whatever sslPolicyErrors
        /// reports, and any other certificate is rejected.
        /// </summary>
        public static bool ValidateServerCertificate(object sender, X509Certificate certificate, X509Chain chain, SslPolicyErrors sslPolicyErrors)
        {
            // This is an exact, case-sensitive string comparison of the issuer distinguished name.
            if (certificate.Issuer == "CN=NGIASRoot")
            {
                // On acceptance, the public key and a copy of the certificate are kept in shared
                // static fields, replacing any earlier ones.
                _PublicKey = certificate.GetPublicKeyString();
                myCert = new X509Certificate2(certificate);
                return true;
            }
            else
            {
                // The rejection reason goes to the console only; the caller sees false.
                Console.WriteLine("Certificate error: {0}", sslPolicyErrors);
                return false;
            }
        }
        #endregion

        #region Conversion Methods

        /// <summary>
        /// Copies an XDocument into an XmlDocument by loading the XmlDocument from a reader over
        /// the XDocument.
        /// </summary>
        public static XmlDocument ConvertXDocumentToXMLDocument(XDocument xDoc)
        {
            var xmlDoc = new XmlDocument();
            using (var xmlReader = xDoc.CreateReader())
            {
                xmlDoc.Load(xmlReader);
            }

            return xmlDoc;
        }

        /// <summary>
        /// Converts the other way by reading the XmlDocument through an XmlNodeReader.
        /// </summary>
        public static XDocument ConvertXMLDocumentToXDocument(XmlDocument xmlDoc)
        {
            using (var nodeReader = new XmlNodeReader(xmlDoc))
            {
                // Moves the reader past the XML declaration and leading nodes to the root element
                // before XDocument.Load reads it.
                nodeReader.MoveToContent();
                return XDocument.Load(nodeReader);
            }
        }
        #endregion
        /// <summary>
        /// Loads a certificate from a PFX file embedded as a manifest resource in this assembly.
        /// </summary>
        public static X509Certificate2 GetCC()
        {
            // GetManifestResourceStream returns null when no resource has this exact name, and the
            // Length read below then throws.
            System.IO.Stream s = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("Test_API_2.SPTcert.pfx");

            // The buffer is sized from the stream length, so the whole resource is expected to fit
            // in one array.
            byte[] fileBytes = new byte[s.Length];
            s.Read(fileBytes, 0, fileBytes.Length);
            X509Certificate2 certificate = new X509Certificate2(fileBytes);
            return certificate;
        }

        /// <summary>
        /// Reports whether any active_stations row exists for the user on any station. Null or
        /// empty ids return false without touching the database.
        /// </summary>
        public static bool IsValidUserSession(string UserId)
        {
            // This early return also keeps an empty id from being sent as a query parameter.
            if (UserId == "" || UserId == null)
            {
                return false;
            }
            else
            {
                string _sSql = "";
                int retVal = 0;

                using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    if (qry != null && qry.IsConnected)
                    {
                    }

                    // COUNT(*) always returns exactly one row, so indexing row 0 below is safe
                    // even when the user has no rows.
                    _sSql = "SELECT COUNT(*) AS total FROM active_stations WITH(NOLOCK) WHERE user_id = @user_id";

                    using (var dt = new SmartDataTable(_sSql, qry, new SmartParam("@user_id", UserId, ParameterDirection.Input)))
                    {
                        // The count is read as a 16-bit value; only zero or non-zero matters for
                        // the result.
                        retVal = ((NGValue)dt[0]["total"]).GetInt16();
                    }
                }

                if (retVal == 0)
                    return false;

                return true;
            }
        }

        /// <summary>
        /// Reads one preference_value from preference_list as a boolean, using the preference id
        /// fixed in the query. It opens a new connection on each call.
        /// </summary>
        public static bool IsSSOEnabled()
        {
            string _sSql = "";
            bool retVal = false;

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (qry != null && qry.IsConnected)
                {
                }

                // The preference id is part of the SQL text, not a parameter.
                _sSql = @"SELECT preference_value FROM preference_list WITH(NOLOCK) WHERE preference_id = 1754";

                using (var dt = new SmartDataTable(_sSql, qry))
                {
                    // Reads the first row only and expects the stored value to convert to a
                    // boolean.
                    retVal = ((NGValue)dt[0]["preference_value"]).GetBoolean();
                }
            }

            return retVal;
        }

        /// <summary>
        /// Checks whether the user already has an active_stations row on this station for a
        /// different product. The row must join to an enterprise and a practice to count.
        /// </summary>
        public static bool SessionAlreadyExist(string stationId, string productId, int userId, int hwndId, Guid token)
        {
            int retVal = 0;
            StringBuilder sql = null;

            sql = new StringBuilder();
            sql.Append(@"SELECT active_stations.station_id, active_stations.product_id, ");
            sql.Append(@"active_stations.enterprise_id, active_stations.practice_id, active_stations.user_id, ");
            sql.Append(@"enterprise.enterprise_name, practice.practice_name, active_stations.hwnd ");
            sql.Append(@"FROM active_stations, enterprise, practice ");
            sql.Append(@"WHERE active_stations.station_id = @station_id ");
            // Rows for the product being opened are excluded, so only other products' sessions
            // count.
            sql.Append(@"AND active_stations.product_id <> @product_id ");
            sql.Append(@"AND active_stations.user_id = @user_id ");
            sql.Append(@"AND active_stations.enterprise_id = enterprise.enterprise_id ");
            sql.Append(@"AND active_stations.practice_id = practice.practice_id ");
            // Only the row count is used, so the ordering does not change the result.
            sql.Append(@"ORDER BY active_stations.create_timestamp DESC ");

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (qry != null && qry.IsConnected)
                {
                }

                using (var dt = new SmartDataTable(sql.ToString(), qry,
                    new SmartParam("@station_id", stationId ?? "", ParameterDirection.Input),
                    new SmartParam("@product_id", productId ?? "", ParameterDirection.Input),
                    new SmartParam("@user_id", userId, ParameterDirection.Input)))
                {
                    retVal = dt.Count;
                }
            }

            // Any matching row, at any count, gives true.
            if (retVal >= 1)
                return true;

            return false;
        }
        /// <summary>
        /// Builds the extra SAML assertions for the dashboard product from the user's record. It
        /// returns an empty dictionary unless the query yields exactly one row.
        /// </summary>
        private static Dictionary<string, string> GetDashboardAssertions(string userID)
        {
            Dictionary<string, string> additionalAssertions = new Dictionary<string, string>();
            var args = new List<SmartParam>();

            // user_mstr is joined to sys_info without a join condition, so each user row repeats
            // once per sys_info row. With more than one sys_info row the count check below fails
            // and no assertions are added.
            string sSql = @"select login_id, dash_client_id, practice_id, user_id from user_mstr, sys_info where user_id = @user_id";
            args.Add(new SmartParam("@user_id", userID, ParameterDirection.Input));

            using (var qry = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (var dt = new SmartDataTable(sSql, qry, args.ToArray()))
                {
                    // Zero rows, or several after the join, leave the dictionary empty, and the
                    // post then carries no extra assertions.
                    if (dt.Count == 1)
                    {
                        additionalAssertions.Add("dash_username", ((NGValue)dt[0]["login_id"]).GetString());
                        additionalAssertions.Add("clientID", ((NGValue)dt[0]["dash_client_id"]).GetString());
                        additionalAssertions.Add("practiceid", ((NGValue)dt[0]["practice_id"]).GetString());
                        // The keys dash_username, clientID, practiceid and userid are fixed here.
                        // The user id is read as an integer and turned back into text.
                        additionalAssertions.Add("userid", ((NGValue)dt[0]["user_id"]).GetInt32().ToString());
                    }
                }
            }

            return additionalAssertions;
        }
    }
}
