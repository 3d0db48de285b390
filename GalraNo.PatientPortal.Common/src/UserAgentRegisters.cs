/*
 * Checks a single user-agent string against a fixed set of static regular expressions, and exposes
 * the results as independent flags and version strings. Nothing is cached, so every property read
 * runs its regex again on the stored string. The flag properties are IsMatch tests, the version
 * properties go through GroupValue to pull out the named "version" group, and IOSVersion instead
 * slices the text between two markers. The flags are not exclusive, so one agent can set several
 * of them. A null agent is accepted by the constructor, but the first regex-based property read
 * then throws ArgumentNullException.
 */
using System;
using System.ComponentModel;
using System.Text.RegularExpressions;
using GalraNo.Core.Logging;

namespace GalraNo.PatientPortal.Common
{

    /// <summary>
    /// Represents a set of output registers that are accessed as properties
    /// after a user agent string has been evaluated.
    /// </summary>
    [ImmutableObject(true)]
    public sealed class UserAgentRegisters
    {

        #region Fields

        //
        // Content inside this class was taken from the external source:
        //      http://detectmobilebrowsers.com/mobile
        //      http://detectmobilebrowsers.com/download/net
        //

        /// <summary>
        /// Common expression options to be used in evaluating regular expressions.
        /// </summary>
        private static readonly RegexOptions ExprOptions
            = RegexOptions.IgnoreCase
            | RegexOptions.ExplicitCapture
            | RegexOptions.Compiled
            | RegexOptions.Singleline;

        /// <summary>
        /// This regex is static, compiled once and shared by every instance. It is true when any
        /// alternative matches, and the \b boundaries stop words such as "automobile" from
        /// counting. Any agent containing the word Android or Touch counts as mobile. With
        /// ExplicitCapture, the unnamed groups only group and capture nothing.
        /// </summary>
        private static readonly Regex MobileExpr = new Regex(
            "((\\bmobile\\b)|(\\btablet\\b))|(blackberry)|(\\bOpera\\s*Mini\\b)"
            + "|(\\bOpera\\s*Mobi)|(\\bIEMobile\\b)|(\\bwindows\\b(phone|CE)\\b)"
            + "|(\\bi(Phone|Pad|Pod)\\b)"
            + "|(\\bAndroid\\b)|(\\bTouch\\b)",
            ExprOptions
        );

        private static readonly Regex AndroidExpr = new Regex(
            "Android",
            ExprOptions
        );

        /// <summary>
        /// The version runs from after "Android" and an optional space or hyphen up to the next
        /// semicolon, which must follow it directly. So "Linux; Android 4.4.2; Nexus 5" gives
        /// "4.4.2", while "(Android 10) …" gives null unless a later "Android…;" appears.
        /// </summary>
        private static readonly Regex AndroidVersionExpr = new Regex(
            "Android(\\s+|\\-)?(?<version>[^;\\)]+)?;",
            ExprOptions
        );

        private static readonly Regex ChromeOsExpr = new Regex(
            "\\bCrOS\\b",
            ExprOptions
        );

        /// <summary>
        /// The \b boundaries mean "iPad" must stand as its own word, and case is ignored through
        /// ExprOptions.
        /// </summary>
        private static readonly Regex IPadExpr = new Regex(
            "\\biPad\\b",
            ExprOptions
        );

        private static readonly Regex IPhoneExpr = new Regex(
            "\\biPhone\\b",
            ExprOptions
        );

        private static readonly Regex IPodExpr = new Regex(
            "\\biPod\\b",
            ExprOptions
        );

        private static readonly Regex LinuxExpr = new Regex(
            "Linux",
            ExprOptions
        );

        private static readonly Regex MacintoshExpr = new Regex(
            "\\bMacintosh\\b",
            ExprOptions
        );

        private static readonly Regex WindowsExpr = new Regex(
            "Windows",
            ExprOptions
        );

        /// <summary>
        /// The greedy .* makes the match use the last "Windows" in the string, and the version is
        /// whatever follows it up to ';' or ')'. So "(Windows NT 10.0; Win64; x64)" gives "NT 10.0"
        /// after trimming. Inside the character class, $ is a literal dollar sign.
        /// </summary>
        private static readonly Regex WindowsVersionExpr = new Regex(
            "(Windows;)?.*Windows(?<version>[^;\\)$]*)",
            ExprOptions
        );

        private static readonly Regex WindowsMobileExpr = new Regex(
            "Windows\\s+(Phone|Mobile|CE)",
            ExprOptions
        );

        private static readonly Regex X11Expr = new Regex(
            "\\bX11\\b",
            ExprOptions
        );

        /// <summary>
        /// The lookahead rejects "Chrome" when it is directly followed by f, as in "chromeframe".
        /// </summary>
        private static readonly Regex ChromeExpr = new Regex(
            "Chrome(?!f)",
            ExprOptions
        );

        private static readonly Regex ChromeVersionExpr = new Regex(
            "Chrome(?!f)(/(?<version>[^\\s;\\)]+))?",
            ExprOptions
        );

        private static readonly Regex ChromeMobileExpr = new Regex(
            "\\bCrMo\\b",
            ExprOptions
        );

        private static readonly Regex ChromeMobileVersionExpr = new Regex(
            "CrMo(/(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        private static readonly Regex FirefoxExpr = new Regex(
            "Firefox",
            ExprOptions
        );

        /// <summary>
        /// "Firefox/115.0" gives "115.0".
        /// </summary>
        private static readonly Regex FirefoxVersionExpr = new Regex(
            "Firefox(/(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        /// <summary>
        /// Trident is accepted as well as MSIE, so an agent carrying only a Trident token still
        /// sets the flag.
        /// </summary>
        private static readonly Regex InternetExplorerExpr = new Regex(
            "MSIE|Trident",
            ExprOptions
        );

        // Internet Explorer detection by version deserves a little help due
        // to the version string limitation introduced by version 11.
        private static readonly Regex InternetExplorerVersionExpr = new Regex(
            "\\bMSIE\\s+(?<version>[0-9a-zA-Z\\.\\-]+)(?!.*\\bIEMobile\\b)",
            ExprOptions
        );

        /// <summary>
        /// Reads the rv: number that follows a Trident token. For example, "Trident/7.0; rv:11.0"
        /// gives "11.0", and only a major.minor pair of digits is accepted.
        /// </summary>
        private static readonly Regex InternetExplorerVersion11orHiExpr = new Regex(
            "\\bTrident/[\\d]+\\.[\\d]+\\;\\s+rv\\:(?<version>[\\d]+\\.[\\d]+)\\b",
            ExprOptions
        );

        private static readonly Regex InternetExplorerMobileExpr = new Regex(
            "IEMobile",
            ExprOptions
        );

        /// <summary>
        /// The version may follow a slash or whitespace, so "IEMobile/10.0" and "IEMobile 9.0" both
        /// give the number.
        /// </summary>
        private static readonly Regex InternetExplorerMobileVersionExpr = new Regex(
            "IEMobile((/|\\s)(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        /// <summary>
        /// This also accepts the OPR token, but OperaVersionExpr keys only on "Opera". So an agent
        /// carrying just an "OPR/…" token has Opera true and OperaVersion null.
        /// </summary>
        private static readonly Regex OperaExpr = new Regex(
            "(\\bOpera\\b)|(\\bOPR\\b)",
            ExprOptions
        );

        private static readonly Regex OperaVersionExpr = new Regex(
            "Opera((/|\\s)(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        private static readonly Regex OperaMiniExpr = new Regex(
            "Opera\\s+Mini",
            ExprOptions
        );

        /// <summary>
        /// "Opera Mini/7.1.32052" gives "7.1.32052".
        /// </summary>
        private static readonly Regex OperaMiniVersionExpr = new Regex(
            "Opera\\s+Mini(/(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        private static readonly Regex OperaMobileExpr = new Regex(
            "Opera\\s+Mobi",
            ExprOptions
        );

        private static readonly Regex OperaMobileVersionExpr = new Regex(
            "Opera\\s+Mobi(/(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        private static readonly Regex SafariExpr = new Regex(
            "Safari"
        );

        /// <summary>
        /// This gives the token after "Safari/", so "Safari/604.1" gives "604.1". A separate
        /// "Version/…" token is not read.
        /// </summary>
        private static readonly Regex SafariVersionExpr = new Regex(
            "Safari(/(?<version>[^\\s;\\)$]+))?",
            ExprOptions
        );

        #endregion

        #region .ctor

        /// <summary>
        /// This is the only instance state. It is set once in the constructor and read by every
        /// property.
        /// </summary>
        private readonly string m_UserAgent;

        public UserAgentRegisters(string userAgent)
        {
            m_UserAgent = userAgent;
            // Logs the full agent string at Info level on every construction.
            Logger.Info("In UserAgentRegisters Constructs: " + userAgent);
        }

        #endregion

        #region Properties

        public bool Android
        {
            get { return AndroidExpr.IsMatch(m_UserAgent); }
        }

        public string AndroidVersion
        {
            get {

                // This is null when the agent has no "Android…;" match.
                string value = GroupValue(AndroidVersionExpr, "version");
                
                return value; 
            }
        }

        public bool Chrome
        {
            get { return ChromeExpr.IsMatch(m_UserAgent); }
        }

        public bool ChromeMobile
        {
            get { return ChromeMobileExpr.IsMatch(m_UserAgent); }
        }

        public string ChromeMobileVersion
        {
            get { return GroupValue(ChromeMobileVersionExpr, "version"); }
        }

        public bool ChromeOS
        {
            get { return ChromeOsExpr.IsMatch(m_UserAgent); }
        }

        public string ChromeVersion
        {
            get { return GroupValue(ChromeVersionExpr, "version"); }
        }

        public bool Firefox
        {
            get { return FirefoxExpr.IsMatch(m_UserAgent); }
        }

        public string FirefoxVersion
        {
            get { return GroupValue(FirefoxVersionExpr, "version"); }
        }

        public bool InternetExplorer
        {
            get { return InternetExplorerExpr.IsMatch(m_UserAgent); }
        }

        public string InternetExplorerVersion
        {
            get { return GroupValue(InternetExplorerVersionExpr, "version"); }
        }

        /// <summary>
        /// This is kept separate from InternetExplorerVersion. An agent with only a Trident rv:
        /// token gives null there and a value here, so callers that want any IE version must check
        /// both.
        /// </summary>
        public string InternetExplorer11orHiVersion
        {
            get { return GroupValue(InternetExplorerVersion11orHiExpr, "version"); }
        }

        public bool InternetExplorerMobile
        {
            get { return InternetExplorerMobileExpr.IsMatch(m_UserAgent); }
        }

        public string InternetExplorerMobileVersion
        {
            get { return GroupValue(InternetExplorerMobileVersionExpr, "version"); }
        }

        public bool iPad
        {
            get { return IPadExpr.IsMatch(m_UserAgent); }
        }

        public bool iPhone
        {
            get { return IPhoneExpr.IsMatch(m_UserAgent); }

        }

        public bool iPod
        {
            get { return IPodExpr.IsMatch(m_UserAgent); }
        }

        public string IOSVersion
        {
            get
            {
                return GetIOSVersion(m_UserAgent);
            }
        }

        public bool Linux
        {
            get { return LinuxExpr.IsMatch(m_UserAgent); }
        }

        public bool Macintosh
        {
            get { return MacintoshExpr.IsMatch(m_UserAgent); }
        }

        public bool Mobile
        {
            get { return MobileExpr.IsMatch(m_UserAgent); }
        }

        public bool Opera
        {
            get { return OperaExpr.IsMatch(m_UserAgent); }
        }

        public string OperaVersion
        {
            get { return GroupValue(OperaVersionExpr, "version"); }
        }

        public bool OperaMini
        {
            get { return OperaMiniExpr.IsMatch(m_UserAgent); }
        }

        public string OperaMiniVersion
        {
            get { return GroupValue(OperaMiniVersionExpr, "version"); }
        }

        public bool OperaMobile
        {
            get { return OperaMobileExpr.IsMatch(m_UserAgent); }
        }

        public string OperaMobileVersion
        {
            get { return GroupValue(OperaMobileVersionExpr, "version"); }
        }

        public bool Safari
        {
            get { return SafariExpr.IsMatch(m_UserAgent); }
        }

        public string SafariVersion
        {
            get { return GroupValue(SafariVersionExpr, "version"); }
        }

        /// <summary>
        /// Any "Windows" substring counts, so Windows Phone agents set both Windows and
        /// WindowsMobile.
        /// </summary>
        public bool Windows
        {
            get { return WindowsExpr.IsMatch(m_UserAgent); }
        }

        public bool WindowsMobile
        {
            get { return WindowsMobileExpr.IsMatch(m_UserAgent); }
        }

        public string WindowsVersion
        {
            get { return GroupValue(WindowsVersionExpr, "version"); }
        }

        public bool X11
        {
            get { return X11Expr.IsMatch(m_UserAgent); }
        }

        #endregion

        #region Methods

        /// <summary>
        /// There are three outcomes. The result is null when the regex does not match, an empty
        /// string when it matches with no text in the group (as with a bare "Chrome"), and
        /// otherwise the group text with surrounding whitespace trimmed.
        /// </summary>
        private string GroupValue(Regex expr, string groupName)
        {
            string value = null;

            Match match = expr.Match(m_UserAgent);
            if (match.Success)
            {
                if (match.Groups[groupName] != null)
                {
                    value = match.Groups[groupName].Value;
                    if (!string.IsNullOrEmpty(value))
                        value = value.Trim();
                }
            }

            return value;
        }

        /// <summary>
        /// Only iPhone and iPad agents are examined, so an iPod agent returns null. The text
        /// between the first "OS" and the first "LIKE" is taken, trimmed, and has its underscores
        /// turned into dots.
        /// </summary>
        private string GetIOSVersion(string sAgent)
        {
            Logger.Info("In UserAgentRegisters -> GetIOSVersion(): ");
            string ios = null;
            const string sStartingRegEx = "OS"; //to get "OS "Starting Point.
            const string sEndingRegEx = "LIKE"; //to get "LIKE"Ending Point.

            Logger.Info("In UserAgentRegisters -> sAgent: " + sAgent);

            if (IPhoneExpr.IsMatch(sAgent) || IPadExpr.IsMatch(sAgent))
            {
                //This condition to verify whether the status is true or false.
                Logger.Info("In UserAgentRegisters : Yes the request is from Iphone or Ipad..");
                // Uppercasing makes both markers match regardless of case, so "like" becomes
                // "LIKE".
                sAgent = sAgent.ToUpper();
                Logger.Info("In UserAgentRegisters : sAgent " + sAgent);

                // The first "OS" in the string is used; if it lies after "LIKE", or either marker
                // is missing, no version is returned.
                int iStart = sAgent.IndexOf(sStartingRegEx);
                int iEnd = sAgent.IndexOf(sEndingRegEx);
                // For "Mozilla/5.0 (iPhone; CPU iPhone OS 14_4 like Mac OS X)", the first OS comes
                // before " 14_4 LIKE", so the slice " 14_4 " becomes "14.4".
                if (iStart >= 0 && iEnd >= iStart + sStartingRegEx.Length)
                    ios = (sAgent.ToUpper().Substring(sAgent.IndexOf(sStartingRegEx) + sStartingRegEx.Length,
                       sAgent.IndexOf(sEndingRegEx) - (sAgent.IndexOf(sStartingRegEx) + sStartingRegEx.Length)).Trim()).Replace('_', '.');

                Logger.Info("In UserAgentRegisters : ios " + ios);

                if (!string.IsNullOrEmpty(ios))
                    ios = ios.Trim();
            }
            
            Logger.Info("In UserAgentRegisters : Request is not from Iphone or Ipad..");
            Logger.Info("Returning from UserAgentRegisters -> GetIOSVersion(): ");
            return ios;

        }

        #endregion
    }

}
