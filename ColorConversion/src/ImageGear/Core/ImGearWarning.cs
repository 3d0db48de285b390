/*
 * Carries an error code and description and reports them through one static callback. No report is
 * made when the callback is null, and Throw only reports without raising an exception.
 */
namespace ImageGear.Core {
    public sealed class ImGearWarning {
        ImGearErrorCodes m_errCode;    // errorcode of the warning/error
        string m_desc;              // description of the error/warning
        /// <summary>
        /// Static, so a single callback receives warnings from every caller.
        /// </summary>
        static ImGearAddWarning m_addWarn;      // callback for warnings/errors

        public ImGearErrorCodes ErrorCode {
            get { return m_errCode; }
            set { m_errCode = value; }
        }

        public string Description {
            get { return m_desc; }
            set { m_desc = value; }
        }

        public static ImGearAddWarning AddWarning {
            get { return m_addWarn; }
            set { m_addWarn = value; }
        }

        internal ImGearWarning(ImGearErrorCodes errCode, string desc) {
            m_errCode = errCode;
            m_desc = desc;
        }

        internal static void Warning(ImGearErrorCodes errCode, string desc) {
            if (m_addWarn != null) {
                m_addWarn(new ImGearWarning(errCode, desc));
            }
        }

        /// <summary>
        /// Same as Warning; no exception is raised.
        /// </summary>
        internal static void Throw(ImGearErrorCodes errCode, string desc) {
            Warning(errCode, desc);
        }
    }
}
