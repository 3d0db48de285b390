using System.Reflection;
using GalraNo.NextMD.Practice;

namespace GalraNo.GaldaRel.Practice
{
    // The host's person lookup gives the portal's patients (NextMDPatient); the GaldaRel screens take them as
    // GaldaRelPatient: a copy of each, its values as the lookup read them.
    public partial class GaldaRelPatient
    {
        public GaldaRelPatient(NextMDPatient patient)
            : this()
        {
            foreach (PropertyInfo property in typeof(NextMDPatient).GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (property.CanRead && property.CanWrite && property.GetIndexParameters().Length == 0)
                    property.SetValue(this, property.GetValue(patient, null), null);
            }
        }
    }

    public partial class GaldaRelPatientCollection
    {
        public GaldaRelPatientCollection()
        { }

        public static implicit operator GaldaRelPatientCollection(NextMDPatientCollection patients)
        {
            if (patients == null)
                return null;
            GaldaRelPatientCollection copies = new GaldaRelPatientCollection();
            foreach (NextMDPatient patient in patients)
                copies.Add(patient as GaldaRelPatient ?? new GaldaRelPatient(patient));
            return copies;
        }
    }
}

namespace GalraNo.GaldaRel.Templates
{
    using GalraNo.GaldaRel.Practice;

    public partial class GaldaRelTemplateAssignment
    {
        /// <summary>The set assigned to a patient of the portal at the practice.</summary>
        public GaldaRelTemplateAssignment(GaldaRelTemplateSet templateSet, NextMDPatient patient, GaldaRelPractice practice)
            : this()
        {
            TemplateSetId = templateSet.Id;
            TemplateSetName = templateSet.Name;
            PersonId = patient.Id;
            PatientFirstName = patient.FirstName;
            PatientLastName = patient.LastName;
            NxPracticeId = practice.Id;
            EMRPracticeId = practice.PracticeId;
        }
    }
}
