/*
 * Loads a patient picture by id from the database as binary data. The database object is set up
 * once per helper with the configured INI file, the current user and silent mode. GetImage returns
 * false when there is no id or no stream, and it wraps any failure in a new exception.
 */
namespace GalraNo.EMR.PatientInfoControl
{
    using System;
    using System.Drawing;

    using GalraNo.Epm.Components.Misc;
    using GalraNo.Epm.Components.Odbc;

    using GalraNo.Core.Configuration;

    using GalraNo.EMR.Cache;

    public class PatientImageHelper
    {
        private MITAREXMisc m_epmMisc;
        private NGEPMCDB m_epmODBC;

        public PatientImageHelper()
        {
            this.m_epmMisc = new MITAREXMisc
            {
                IniFileName = AppConfig.Instance.INI_FileName,
                User = CurrentEnv.user_id,
                SilentMode = true
            };

            this.m_epmODBC = new NGEPMCDB();
            this.m_epmODBC.MMMisc = this.m_epmMisc;
            this.m_epmODBC.DBInitEnvironment(null, true);
        }

        public bool GetImage(string imageId, ref Image patientImage)
        {
            try
            {
                if (string.IsNullOrEmpty(imageId))
                {
                    return false;
                }

                // Reset on every call, so each read uses the current CurrentEnv.user_id and not
                // the value taken in the constructor.
                this.m_epmMisc.User = CurrentEnv.user_id;

                System.IO.MemoryStream imageStream = new System.IO.MemoryStream();
                this.m_epmODBC.DBReadBinary(imageId, ref imageStream);
                if (imageStream == null)
                {
                    return false;
                }

                // The stream is left open because Image.FromStream needs it for the image's
                // lifetime. If the result is not a Bitmap, the cast throws and ends in the catch.
                System.Drawing.Bitmap image = (System.Drawing.Bitmap)System.Drawing.Image.FromStream(imageStream);
                patientImage = image;
                return true;
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to get the patient's image", ex);
            }
        }
    }
}
