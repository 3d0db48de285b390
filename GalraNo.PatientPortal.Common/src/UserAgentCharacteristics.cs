using System;
using GalraNo.Core.Logging;
using System.ComponentModel;

namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Encapsulates a user agent string
    /// </summary>
    [ImmutableObject(true)]
    public sealed class UserAgentCharacteristics
    {
        private UserAgentBrowser? m_Browser;
        private UserAgentVersion m_BrowserVersion;
        private bool m_IsDownlevelBrowser;
        private bool m_IsMobileDevice;
        private UserAgentPlatform? m_Platform;
        private string m_PlatformVersion;

        #region ctor()
        /// <summary>
        /// Create an instance of <see cref="UserAgentCharacteristics"/>
        /// </summary>
        /// <param name="registers">The parsed user agent registers.</param>
        public UserAgentCharacteristics(UserAgentRegisters registers)
        {
            // The mobile flag is set before the try block, so it is kept even when platform or
            // browser parsing throws.
            m_IsMobileDevice = registers.Mobile;

            // Platform
            // 
            // Always do the Android check first, because we are getting
            // the Android version, we need to do it here.  If we do
            // not, then we may get X11, Linux and Android together, the
            // Android regex parsing will bail because there is no
            // version defined for Android (wild assumption here)
            try
            {
                if (registers.Android)
                {
                    m_Platform = UserAgentPlatform.Android;
                    m_PlatformVersion = registers.AndroidVersion;
                }
                else if (registers.ChromeOS)
                {
                    m_Platform = UserAgentPlatform.Chrome;
                }
                else if (registers.iPhone)
                {
                    m_Platform = UserAgentPlatform.iPhone;
                    m_PlatformVersion = registers.IOSVersion;
                }
                else if (registers.iPad)
                {
                    m_Platform = UserAgentPlatform.iPad;
                    m_PlatformVersion = registers.IOSVersion;
                }
                else if (registers.iPod)
                {
                    m_Platform = UserAgentPlatform.iPod;
                }
                else if (registers.Linux && registers.X11)
                {
                    m_Platform = UserAgentPlatform.Linux;
                }
                else if (registers.Macintosh)
                {
                    m_Platform = UserAgentPlatform.Macintosh;
                }
                else if (registers.Windows)
                {
                    // Windows Mobile agents also set the Windows flag, so the mobile case is
                    // refined inside this branch, and both variants share WindowsVersion.
                    if (registers.WindowsMobile)
                    {
                        m_Platform = UserAgentPlatform.WindowsMobile;
                    }
                    else
                    {
                        m_Platform = UserAgentPlatform.Windows;
                    }
                    m_PlatformVersion = registers.WindowsVersion;
                }

                // Browser
                if (registers.Opera)
                {
                    if (registers.OperaMini)
                    {
                        m_Browser = UserAgentBrowser.OperaMiniOrMobile;
                        m_BrowserVersion = new UserAgentVersion(registers.OperaMiniVersion);
                    }
                    else if (registers.OperaMobile)
                    {
                        m_Browser = UserAgentBrowser.OperaMiniOrMobile;
                        m_BrowserVersion = new UserAgentVersion(registers.OperaMobileVersion);
                    }
                    else
                    {
                        m_Browser = UserAgentBrowser.Opera;
                        m_BrowserVersion = new UserAgentVersion(registers.OperaVersion);
                    }
                }
                else if (registers.Chrome)
                {
                    m_Browser = UserAgentBrowser.Chrome;
                    m_BrowserVersion = new UserAgentVersion(registers.ChromeVersion);
                }
                else if (registers.ChromeMobile)
                {
                    m_Browser = UserAgentBrowser.ChromeMobile;
                    m_BrowserVersion = new UserAgentVersion(registers.ChromeMobileVersion);
                }
                else if (registers.Firefox)
                {
                    m_Browser = UserAgentBrowser.Firefox;
                    m_BrowserVersion = new UserAgentVersion(registers.FirefoxVersion);
                }
                else if (registers.InternetExplorer && !registers.InternetExplorerMobile)
                {
                    m_Browser = UserAgentBrowser.InternetExplorer;
                    // An empty classic IE version falls back to the IE11-or-higher version token.
                    if (!string.IsNullOrEmpty(registers.InternetExplorerVersion))
                        m_BrowserVersion = new UserAgentVersion(registers.InternetExplorerVersion);
                    else
                        m_BrowserVersion = new UserAgentVersion(registers.InternetExplorer11orHiVersion);
                }
                else if (registers.InternetExplorerMobile)
                {
                    m_Browser = UserAgentBrowser.InternetExplorerMobile;
                    m_BrowserVersion = new UserAgentVersion(registers.InternetExplorerMobileVersion);
                }
                else if (registers.Safari)
                {
                    m_Browser = UserAgentBrowser.Safari;
                    m_BrowserVersion = new UserAgentVersion(registers.SafariVersion);
                }
            }
            catch (Exception e)
            {
                Logger.Info("UserAgentCharacteristics-> Error occured: " + e.ToString());
            }

            // IsDownlevelBrowser
            m_IsDownlevelBrowser = false;
            if (m_Browser.HasValue)
            {
                if (m_Browser.Value == UserAgentBrowser.InternetExplorer)
                {
                    bool ok;
                    // A missing or zero major version is not treated as downlevel. Only IE below 7
                    // is downlevel, so IE 6 gives true.
                    if ((m_BrowserVersion.MajorVersion.HasValue) && (m_BrowserVersion.MajorVersion.Value > 0))
                        ok = m_BrowserVersion.MajorVersion.Value >= 7;
                    else
                        ok = true;
                    if (!ok) m_IsDownlevelBrowser = true;
                }
            }
        }
        #endregion

        /// <summary>
        /// Gets the browser.
        /// </summary>
        /// <value>The browser.</value>
        public UserAgentBrowser? Browser
        {
            get { return m_Browser; }
        }

        /// <summary>
        /// Gets the browser version.
        /// </summary>
        /// <value>The browser version.</value>
        public UserAgentVersion BrowserVersion
        {
            get { return m_BrowserVersion; }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is downlevel browser.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance is downlevel browser; otherwise, <c>false</c>.
        /// </value>
        public bool IsDownlevelBrowser
        {
            get { return m_IsDownlevelBrowser; }
        }

        /// <summary>
        /// Gets a value indicating whether this instance is mobile device.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance is mobile device; otherwise, <c>false</c>.
        /// </value>
        public bool IsMobileDevice
        {
            get { return m_IsMobileDevice; }
        }

        /// <summary>
        /// Gets the platform.
        /// </summary>
        /// <value>The platform.</value>
        public UserAgentPlatform? Platform
        {
            get { return m_Platform; }
        }

        /// <summary>
        /// Gets the platform version.
        /// </summary>
        /// <value>The platform version.</value>
        public string PlatformVersion
        {
            get { return m_PlatformVersion; }
        }
    }
}
