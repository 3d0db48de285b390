/*
 * Starts external programs or URLs. For targets matching the SSO list it first tries to reuse or
 * obtain a session ID through AALayer, so the launched program can join the current sign-on.
 * LaunchApplication decides whether SSO applies, picks a product ID, checks that SSO is enabled
 * and online, and looks up the station's recorded session. When a user is recorded but no session
 * ID is, it requests a SAML token. It validates the ID and records it across sessions, then hands
 * off to launchEXE. launchEXE picks the start method from the target's form and reports failures
 * as returned strings rather than exceptions.
 */
using System;
using System.Diagnostics;
using System.Linq;

namespace GalraNo.Shared.AppAccess
{
    public static class AppLaunchLayer
    {
        public static readonly string[] _SSOEnabledApps = { "GalraNoEPM.exe", "GalraNoEMR.exe", "GalraNoICS.exe", "GalraNoDashboard.exe", "NGDashboardUtil.exe", "galranodash", "http://", "https://", "MeasureBuilder","DashboardEHR"};

        /// <summary>
        /// Static and shared by all calls. It is overwritten each time a token is requested in
        /// LaunchApplication.
        /// </summary>
        private static string _samlToken = "";

        /// <summary>
        /// Starts appExe with "-st " followed by samlObjectId, and mStationId plays no part.
        /// Returns "" on success or the full exception text on failure.
        /// </summary>
        public static string LaunchApplicationExternal(string appExe, string mStationId, string samlObjectId)
        {
            try
            {
                Process.Start(appExe, "-st " + samlObjectId);
                return "";
            }
            catch (Exception ex)
            {
                return ex.ToString();
            }
        }



        /// <summary>
        /// Returns launchEXE's result: "" on success, an error message, or, for DashboardEHR, the
        /// session ID itself. The gs parameters pass through unchanged.
        /// </summary>
        public static string LaunchApplication(string appExe, string mStationId = "", string gsLocalDirectory = "", string gsPopHealthAdminExeName = "", string gsPopHealthAdminPath = "", string gsPopHealthProfilerExeName = "", string gsPopHealthProfilerPath = "")
        {

            // Set before any check, so it is true even when the target turns out not to be
            // SSO-enabled.
            AALayer.SSOhop = true;

            // Takes the first list entry contained in appExe, ignoring case. Null means nothing
            // matched, and the program starts without a session ID.
            var exeFound = (from s in _SSOEnabledApps where appExe.ToUpper().Contains(s.ToUpper()) select s).FirstOrDefault();

            if (exeFound == null)
            {
                return launchEXE(appExe, string.Empty, mStationId, gsLocalDirectory, gsPopHealthAdminExeName, gsPopHealthAdminPath, gsPopHealthProfilerExeName, gsPopHealthProfilerPath);
            }

            string productId = "AppAccess";

            // Dashboard targets request assertions under the product ID "Dashboard"; everything
            // else uses "AppAccess".
            if (appExe.Equals("GalraNoDashboard.exe", StringComparison.InvariantCultureIgnoreCase) ||
                appExe.Equals("NGDashboardUtil.exe",StringComparison.InvariantCultureIgnoreCase) ||
                appExe.Contains("galranodash") ||
                appExe.Equals("DashboardEHR", StringComparison.InvariantCultureIgnoreCase))
            {
                productId = "Dashboard";
            }

            // assuming sso enabled exe, go to dashboard and see if there is an outstanding SSO session
            bool isSsoEnabled = AALayer.IsSSOEnabled();
            // Both flags are read up front. If either is false, control falls through to the final
            // launch with no session ID.
            Boolean isOnline = AALayer.IsSSOOnline();

            if (isSsoEnabled)
            {
                if (isOnline)
                {
                    string stationGuid = AALayer.GetStationID();
                    // The returned dictionary may hold "sessionUserId" and "jsessionId". A missing
                    // key leaves the matching local empty.
                    var sessionUserAndJsessionId = AALayer.DoesSSOSessionExist(stationGuid);
                    string sessionUserId = "";
                    if (sessionUserAndJsessionId.ContainsKey("sessionUserId"))
                        sessionUserId = sessionUserAndJsessionId["sessionUserId"];

                    string sessionJsessionId = "";
                    if (sessionUserAndJsessionId.ContainsKey("jsessionId"))
                        sessionJsessionId = sessionUserAndJsessionId["jsessionId"];

                    // A recorded user with no session ID is the one case that triggers a token
                    // request below.
                    bool isRecordedSSOsessionPresent = (sessionUserId != "");
                    bool isValidSSOsessionIdPresent = (sessionJsessionId != "");

                    if (isRecordedSSOsessionPresent && !isValidSSOsessionIdPresent)
                    {
                        // attempt to get a jsessionId
                        _samlToken = AALayer.RequestSamlToken("GalraNo Legacy", sessionUserId, "", "", "", "", productId);
                        char[] delimiterChars = { ';', '=' };
                        // Splits the token at ';' or '=' into at most three parts and takes the
                        // second as the session ID. For example "name=value;rest" gives "value". A
                        // token with no delimiter yields "".
                        string[] words = _samlToken.Split(delimiterChars, 3);
                        sessionJsessionId = (words.Length > 1) ? words[1] : "";

                        var jsessionValid = AALayer.JSessionIdIsValid(sessionJsessionId);

                        // The new ID is stored for all sessions only when the check reports "OK",
                        // ignoring case. If the key is absent the ID is cleared. If the key is
                        // present but not OK, the ID is kept and still passed to the launched
                        // program.
                        if (jsessionValid.ContainsKey("HttpResponseCode"))
                        {
                            if (jsessionValid["HttpResponseCode"].ToUpper() == "OK")
                            {
                                AALayer.UpdatedAllSessionsWithSamlToken(stationGuid, sessionUserId, sessionJsessionId);
                            }
                        }
                        else
                        {
                            sessionJsessionId = "";
                            // can't continue sessions with this user
                        }
                    }

                    // isValidSSOsessionIdPresent still reflects the original lookup. So this block
                    // runs only when the station already had both a user and an ID, and an ID
                    // obtained just above is not checked twice.
                    if (isRecordedSSOsessionPresent)
                    {
                        // get updated assertions 
                        if (isValidSSOsessionIdPresent)
                        {
                            // On "OK", assertions for the chosen product are refreshed before the
                            // ID is recorded for every session on the station. An absent response
                            // code clears the ID.
                            var jsessionValid = AALayer.JSessionIdIsValid(sessionJsessionId);
                            if (jsessionValid.ContainsKey("HttpResponseCode"))
                            {
                                if (jsessionValid["HttpResponseCode"].ToUpper() == "OK")
                                {

                                    // before launching verify we have the latest assertions
                                    AALayer.UpdateAssertions(sessionUserId, productId, sessionJsessionId);
                                    AALayer.UpdatedAllSessionsWithSamlToken(stationGuid, sessionUserId, sessionJsessionId);
                                }
                            }
                            else
                            {
                                sessionJsessionId = "";
                                // can't continue sessions with this user
                            }


                        }
                    }

                    // launch chosen application with sessionJsessionId
                    return launchEXE(appExe, sessionJsessionId, mStationId, gsLocalDirectory, gsPopHealthAdminExeName, gsPopHealthAdminPath, gsPopHealthProfilerExeName, gsPopHealthProfilerPath,sessionUserId);
                }
            }

            // Reached when SSO is disabled or offline.
            return launchEXE(appExe, string.Empty, mStationId, gsLocalDirectory, gsPopHealthAdminExeName, gsPopHealthAdminPath, gsPopHealthProfilerExeName, gsPopHealthProfilerPath);
        }


        /// <summary>
        /// Branches are tried in order: URL, PopHealth admin, PopHealth profiler, NGDashboardUtil,
        /// then everything else. An empty admin or profiler name disables its branch, since
        /// Contains("") would match any appExe.
        /// </summary>
        private static string launchEXE(string appExe, string jSessionId, string mStationId, string gsLocalDirectory, string gsPopHealthAdminExeName, string gsPopHealthAdminPath, string gsPopHealthProfilerExeName, string gsPopHealthProfilerPath, string userId = "")
        {
            try
            {
                if (appExe.Contains("http://") || appExe.Contains("https://")) //Updates Launch for URL
                {
                    // URLs open through the shell's default handler, and no session ID is passed.
                    Process.Start(appExe);
                }
                else if (gsPopHealthAdminExeName != "" && appExe.Contains(gsPopHealthAdminExeName))
                {
                    // The configured path is what gets started; appExe only selects this branch.
                    ProcessStartInfo processStartInfo = new ProcessStartInfo(gsPopHealthAdminPath);
                    processStartInfo.UseShellExecute = true;
                    // Arguments are "-st <id>" only when a session ID exists; otherwise the
                    // program starts with none.
                    processStartInfo.Arguments = (jSessionId == string.Empty) ? "" : "-st " + jSessionId;

                    Process process = Process.Start(processStartInfo);
                }
                else if (gsPopHealthProfilerExeName != "" && appExe.Contains(gsPopHealthProfilerExeName))
                {
                    ProcessStartInfo processStartInfo = new ProcessStartInfo(gsPopHealthProfilerPath);
                    processStartInfo.UseShellExecute = true;
                    processStartInfo.Arguments = (jSessionId == string.Empty) ? "" : "-st " + jSessionId;

                    Process process = Process.Start(processStartInfo);
                }

                else if (string.Equals(appExe, "ngDashboardUtil.exe",StringComparison.InvariantCultureIgnoreCase))
                {
                    // Prefixed with the NGDashboard folder. The working directory below is the
                    // application base directory.
                    appExe = "NGDashboard\\" + appExe;

                    ProcessStartInfo processStartInfo = new ProcessStartInfo(appExe);
                    processStartInfo.UseShellExecute = true;
                    processStartInfo.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory;
                    // This target takes the session ID and the user ID as two space-separated
                    // arguments instead of the "-st" form.
                    processStartInfo.Arguments = (jSessionId == string.Empty) ? "" : jSessionId + " " + userId;

                    Process process = Process.Start(processStartInfo);
                }
                else
                {
                    // DashboardEHR is never started. The session ID, possibly empty, is returned
                    // for the caller to use.
                    if (appExe.Equals("DashboardEHR", StringComparison.InvariantCultureIgnoreCase)) {
                        return jSessionId;
                    }

                    ProcessStartInfo processStartInfo = new ProcessStartInfo(appExe);
                    processStartInfo.UseShellExecute = true;
                    processStartInfo.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory;
                    processStartInfo.Arguments = (jSessionId == string.Empty) ? "" : "-st " + jSessionId;

                    Process process = Process.Start(processStartInfo);
                }

                return "";
            }
            catch (Exception ex)
            {
                // The message joins the base directory with appExe, which reads as a full path
                // only when appExe is relative.
                return "Unable to start " + AppDomain.CurrentDomain.BaseDirectory + appExe + Environment.NewLine + ex.Message;
            }
        }
    }
}
