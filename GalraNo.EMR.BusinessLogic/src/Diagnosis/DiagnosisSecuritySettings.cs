/*
 * Plain holder of five permission flags for diagnosis and problem-list actions. Each flag is false
 * until it is set.
 */
namespace GalraNo.EMR.BusinessLogic.Diagnosis
{
    public class DiagnosisSecuritySettings
    {
        public bool ViewPermission { get; set; }
        public bool AddPermission { get; set; }
        public bool UpdatePermission { get; set; }
        public bool DeletePermission { get; set; }
        public bool ProblemListPermission { get; set; }
    }
}
