using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Ccow.Basic
{
    /// <summary>
    /// Defines the methods and properties that CCOW enables, subclassed version, where <see cref="CcowContextSubject.Active"/> and <see cref="CcowContextSubject.Enabled"/> are true for all the subjects.
    /// </summary>
    public class CcowManagerInterfaceBasic : CcowManagerInterface
    {
        /// <summary>
        /// The cast holds because CreateSubjects below always stores the Basic subject types.
        /// </summary>
        public CcowContextSubject_PatientBasic Patient
        {
            get { return (CcowContextSubject_PatientBasic)PatientInternal; }
        }

        public CcowContextSubject_UserBasic User
        {
            get { return (CcowContextSubject_UserBasic)UserInternal; }
        }

        public CcowManagerInterfaceBasic(string applicationName) : base(applicationName)
        { }

        protected CcowManagerInterfaceBasic()
        { }

        /// <summary>
        /// Create the patient and user context subject classes
        /// </summary>
        /// <remarks>    
        /// <para>Patient and User context subjects are both required.</para></remarks>
        protected override void CreateSubjects()
        {
            PatientInternal = new CcowContextSubject_PatientBasic(this);
            UserInternal = new CcowContextSubject_UserBasic(this);
        }
    }
}
