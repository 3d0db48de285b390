/*
 * Holds two on/off settings that belong to the "Global Options" group of one named instance, on
 * top of a queue-processor configuration base class. Stored settings arrive as name/value strings
 * through SetValue. SetValue matches the two known names and hands any other name to the base
 * class. Save writes both values back inside one transactional block. The same name constants are
 * used for reading and for writing, so a value saved here is matched again when the settings are
 * next read.
 */
namespace GalraNo.GaldaRel
{
    using System;

    using GalraNo.Core.ExceptionHandling;
    using GalraNo.GaldaRel.Data;
    using GalraNo.GaldaRel.Messages;

    [Serializable()]
    public class GlobalOptionsConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Incoming names are trimmed and upper-cased before they are compared, so these constants
        /// must stay upper case or they will never match.
        /// </summary>
        private const string IncludePatientDiagnosisName = "INCLUDE PATIENT DIAGNOSIS IN PROBLEMS SECTION";
        private const string IncludeCareGuideLinesName = "INCLUDE CARE GUIDELINES";
        
        #region Fields

        private bool m_IncludePatientDiagnosis;
        private bool m_IncludeCareGuideLines;

        #endregion

        /// <summary>
        /// Basic constructor.
        /// </summary>
        public GlobalOptionsConfig()
        {
        }

        /// <summary>
        /// Constructor for the "Global Options" settings of the given instance.
        /// </summary>
        public GlobalOptionsConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, "Global Options", instanceName)
        {
        }

        /// <summary>
        /// See base class for description.
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Both switches start off and change only when a stored setting says otherwise.
            this.IncludePatientDiagnosis = false;
            this.IncludeCareGuideLines = false;
        }

        /// <summary>
        /// Safe way to set field values by name.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool retVal = true;

            try
            {
                // Example: a stored name of " include care guidelines " becomes "INCLUDE CARE
                // GUIDELINES" and sets m_IncludeCareGuideLines from the trimmed value.
                switch (FldName.Trim().ToUpper())
                {
                    case GlobalOptionsConfig.IncludePatientDiagnosisName: m_IncludePatientDiagnosis = UtilityFunctions.ConvertToBool(val.Trim()); break;
                    case GlobalOptionsConfig.IncludeCareGuideLinesName: m_IncludeCareGuideLines = UtilityFunctions.ConvertToBool(val.Trim()); break;

                    // For an unrecognised name, the base class's result becomes this method's
                    // return value.
                    default: retVal = base.SetValue(FldName, val); break;
                }
            }
            catch (Exception e)
            {
                // A null name or a failing conversion ends up here. The exception is logged and
                // written to the console and is not rethrown. The field keeps its previous value,
                // because its assignment never ran.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, LogTargetName);

                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
            }

            return retVal;
        }

        /// <summary>
        /// See base class for description.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool result = true;

            try
            {
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // Each write runs only if the one before it succeeded, so the first failure
                    // skips the rest.
                    if (result)
                    {
                        // The value is stored with bool.ToString(), which gives "True" or "False".
                        result = SaveSetting(ref cdb, GlobalOptionsConfig.IncludePatientDiagnosisName, m_IncludePatientDiagnosis.ToString());
                    }

                    if (result)
                    {
                        result = SaveSetting(ref cdb, GlobalOptionsConfig.IncludeCareGuideLinesName, m_IncludeCareGuideLines.ToString());
                    }

                    // The block is completed only when both writes succeeded; any failure aborts
                    // it.
                    if (result)
                    {
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);

                // An exception from either write or from the block itself is logged and reported
                // to the caller as false.
                result = false;
            }

            return result;
        }

        #region Public Properties

        public bool IncludePatientDiagnosis
        {
            get { return m_IncludePatientDiagnosis; }
            set { m_IncludePatientDiagnosis = value; }
        }

        public bool IncludeCareGuideLines
        {
            get { return m_IncludeCareGuideLines; }
            set { m_IncludeCareGuideLines = value; }
        }
        
        #endregion
    }
}
